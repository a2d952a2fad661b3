' Builds a JSON-style parameter string for a chosen service code from the shared CurrentMessage
' record, and separately runs one encrypted send over a socket provided by the native NHISLib.dll
' library, with replies delivered to a registered callback. A caller fills CurrentMessage, after
' calling its Initialize so that colValue has slots 0 to 20, and then calls nhicMessageMaking.
' nhicMessageMaking picks the fields for that code, wraps each one with paramOneSetting and hands
' the array to paramMessageMaking for serialisation. nhicInterface takes a string, encrypts it
' through the library, sends it, and tears the connection down before returning. Inbound data goes
' to getCallback, which decrypts it; CurrentMessage and the kept delegate nhicCallback are the
' module-level state shared across these calls.
Option Explicit On
Imports System.Runtime.InteropServices

Module modNhicInterface
    ''' <summary>
    ''' Module-wide record read by nhicMessageMaking. Because it is a Structure field, calling
    ''' CurrentMessage.Initialize() resets it in place. It must be initialised before any service
    ''' code that reads colValue, since indexing a Nothing colValue throws.
    ''' </summary>
    Public CurrentMessage As nhicMessageRecord ' 중계서버에 주고받을 메시지 구조

    ''' <summary>
    ''' Inputs for one request. The key and the service code are copied into every message. tabFlag
    ''' picks the variant for the codes that have tabs and is also sent as a field there. colValue
    ''' holds the per-service values from index 1 upward; nhicMessageMaking never reads index 0.
    ''' </summary>
    Public Structure nhicMessageRecord
        Public auth_Key As String    'authKey
        Public service_Code As String   '업무구분코드
        Public tabFlag As String    'tab구분
        Public colValue() As String '날짜
        ''' <summary>
        ''' Clears the strings and gives colValue 21 slots, indices 0 to 20. The slots hold Nothing,
        ''' which the &amp; operator in paramMessageMaking turns into an empty value, so an unfilled
        ''' column is sent as "".
        ''' </summary>
        Public Sub Initialize()
            Me.auth_Key = ""
            Me.service_Code = ""
            Me.tabFlag = ""
            Me.colValue = Nothing
            ' Setting colValue to Nothing first leaves Preserve nothing to keep, so the array
            ' comes back fresh at the same size instead of carrying over old column values.
            ReDim Preserve Me.colValue(20)
        End Sub
    End Structure

    ''' <summary>
    ''' One name/value pair of the outgoing message; paramMessageMaking writes paramName as the key
    ''' and paramValue as the quoted string value.
    ''' </summary>
    Public Structure messageParamRecord
        Public paramName As String
        Public paramValue As String
        Public Sub Initialize()
            paramName = ""
            paramValue = ""
        End Sub
    End Structure

    '건강보험심사평가원    2019.06.20.    EMR CDSS 연동을 위하여
    Public Declare Function Initialize Lib "NHISLib.dll" () As Integer

    ''' <summary>
    ''' Library shutdown counterpart of Initialize; nhicInterface calls it last, after SocketStop.
    ''' </summary>
    Public Declare Sub unInitialize Lib "NHISLib.dll" ()

    ''' <summary>
    ''' Takes the address, the port, three timeouts in milliseconds, a reconnect setting and a
    ''' string argument. nhicInterface stores the Integer result in a Boolean, so any nonzero value
    ''' counts as True. Strings in these Declare statements are marshalled as ANSI by default.
    ''' </summary>
    Private Declare Function SocketStart Lib "NHISLib.dll" (ByVal ip As String, ByVal port As Integer, ByVal connTimeoutMsec As Integer, ByVal recvTimeoutMsec As Integer, ByVal sendTimeoutMsec As Integer, ByVal autoReconnectSec As Integer, ByVal callbackArg As String) As Integer

    Private Declare Function SocketStop Lib "NHISLib.dll" () As Boolean

    ''' <summary>
    ''' Sends an already encrypted string. nhicInterface stores the Boolean result in an Integer,
    ''' giving -1 for True and 0 for False.
    ''' </summary>
    Private Declare Function sendHData Lib "NHISLib.dll" (ByVal pMsg As String) As Boolean
    ''' <summary>
    ''' Parameterless overload. The one-argument call in nhicInterface binds to the DllImport
    ''' SetCallback below, which takes a CallbackDelegate.
    ''' </summary>
    Private Declare Function SetCallback Lib "NHISLib.dll" () As Boolean

    ''' <summary>
    ''' Encrypt and Decrypt both return a pointer to native text, which the callers read with
    ''' Marshal.PtrToStringAnsi.
    ''' </summary>
    Private Declare Function Encrypt Lib "NHISLib.dll" (<MarshalAs(UnmanagedType.LPStr)> ByVal plainText As String) As System.IntPtr '암호화 함수
    Private Declare Function Decrypt Lib "NHISLib.dll" (ByVal cipherText As String) As System.IntPtr '복호화 함수


    ''' <summary>
    ''' Mirrors the block the library passes to the callback by value. Sequential layout keeps the
    ''' fields in their declared order (pointer, two integers, pointer), so reordering or retyping
    ''' them would misread the native data.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential)>
    Public Structure LP_NHIS_SOCKET_CLIENT_CALLBACK_FUNC
        ''' <summary>
        ''' getCallback reads this pointer as an ANSI string.
        ''' </summary>
        Public arg As IntPtr
        Public kind As Integer
        Public param1 As Integer
        ''' <summary>
        ''' Pointer to the received bytes; getCallback skips the first 11 bytes before reading text.
        ''' </summary>
        Public pMsg As IntPtr
    End Structure

    ''' <summary>
    ''' Signature the native library invokes; getCallback matches it, which is what allows AddressOf
    ''' getCallback.
    ''' </summary>
    Public Delegate Sub CallbackDelegate(ByVal Prm_Msg As LP_NHIS_SOCKET_CLIENT_CALLBACK_FUNC)
    ''' <summary>
    ''' Registers the delegate with the library. The empty body never runs, because DllImport routes
    ''' the call to the native export of the same name.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("NHISLib.dll")>
    Public Sub SetCallback(ByVal p5Msg As CallbackDelegate)
    End Sub

    ''' <summary>
    ''' The delegate handed to SetCallback, kept so that it is not collected while the native
    ''' library holds its pointer.
    ''' </summary>
    Private nhicCallback As CallbackDelegate

    ''' <summary>
    ''' This runs a full cycle on each call: library init, callback registration, socket start,
    ''' encrypted send, socket stop, and library shutdown.
    ''' </summary>
    Public Function nhicInterface(ByVal sendMessage As String) As Boolean
        ' Resolves to the NHISLib.dll Initialize declared above, not to the structures' Initialize
        ' methods, since those are instance members.
        Initialize()
        Dim encMessage As String ' 암호화 된 메시지

        Dim ip As String = ""
        ' Connection settings: port 9812, 60000 ms (60 s) to connect, 5000 ms each for receive and
        ' send, and 10000 passed as the reconnect setting. These are locals, so they are changed
        ' here.
        Dim port As Integer = 9812
        Dim connTimeoutMsec As Integer = 60000
        Dim recvTimeoutMsec As Integer = 5000
        Dim sendTimeoutMsec As Integer = 5000
        Dim autoReconnectSec As Integer = 10000
        Dim sendStatus As Integer
        Dim startResult As Boolean
        ' Passed as SocketStart's callback argument; it is the same value on every call.
        Dim message As String = ""

        ' The callback is registered before the socket starts, so a reply that arrives while the
        ' socket is open reaches getCallback.
        nhicCallback = New CallbackDelegate(AddressOf getCallback)
        ' The one-argument call binds to the DllImport overload. Storing the delegate in the
        ' module field first keeps it reachable after this method returns.
        SetCallback(nhicCallback)

        ' The Integer result converts implicitly to Boolean: 0 gives False and any other value
        ' gives True. The encryption and send below run whether or not the start succeeded.
        startResult = SocketStart(ip, port, connTimeoutMsec, recvTimeoutMsec, sendTimeoutMsec, autoReconnectSec, message)

        ' Encrypt returns a native string pointer. It is read as ANSI text, so encMessage holds
        ' the cipher text as the library produced it, and that string is what sendHData receives.
        encMessage = Marshal.PtrToStringAnsi(Encrypt(sendMessage))
        sendStatus = sendHData(encMessage)

        ' The socket is closed straight after the send. The results of SocketStop and unInitialize
        ' are not used.
        SocketStop()
        unInitialize()

        ' The result says whether the socket started and the message went out.
        nhicInterface = startResult And (sendStatus <> 0)
    End Function

    ''' <summary>
    ''' Handler the library calls through nhicCallback. It reads arg as an ANSI string, reads the
    ''' message text starting 11 bytes past pMsg, and runs that text through Decrypt. Any failure in
    ''' marshalling or decrypting is shown in a message box instead of propagating back into the
    ''' native caller.
    ''' </summary>
    Public Sub getCallback(ByVal Prm_Msg As LP_NHIS_SOCKET_CLIENT_CALLBACK_FUNC)
        Dim strArg As String
        Dim strMsg As String

        Try
            strArg = Marshal.PtrToStringAnsi(Prm_Msg.arg)
            ' ToInt64 keeps the pointer arithmetic right in both 32- and 64-bit processes. For
            ' example, a pMsg of 1000 gives a read starting at address 1011.
            strMsg = Marshal.PtrToStringAnsi(New IntPtr(Prm_Msg.pMsg.ToInt64() + 11))

            ' The decrypted text replaces strMsg and stays local to this method.
            strMsg = Marshal.PtrToStringAnsi(Decrypt(strMsg))

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Packs one name and value into a messageParamRecord. Returning the Structure gives each array
    ''' slot its own copy.
    ''' </summary>
    Private Function paramOneSetting(ByVal paramName As String, ByVal paramValue As String) As messageParamRecord
        Dim paramOne As messageParamRecord
        paramOne.paramName = paramName
        paramOne.paramValue = paramValue
        paramOneSetting = paramOne
    End Function

    ''' <summary>
    ''' Maps CurrentMessage.service_Code to an ordered list of fields and returns them serialised by
    ''' paramMessageMaking. It returns an empty string when the code, or the tabFlag of a tabbed
    ''' code, is not recognised. Slot 0 of mpR stays unused, and each case grows the array to
    ''' exactly the number of fields it fills, so the upper bound equals the field count.
    ''' </summary>
    Public Function nhicMessageMaking() As String
        Dim mpR() As messageParamRecord = Nothing
        ' Starts with a single slot so that UBound is 0 when no case fills anything, which
        ' paramMessageMaking turns into "". ReDim Preserve on a Nothing array simply allocates it.
        ReDim Preserve mpR(0)

        ' Matching is case-insensitive through UCase, but the service_code field sends
        ' service_Code exactly as stored. For example, "bcb110m01" selects the first case and is
        ' sent in lower case.
        Select Case UCase(CurrentMessage.service_Code)

            ' Each case lists its fields in output order. colValue indices are positional per
            ' service, so one index means different fields in different cases: colValue(1) is
            ' chart_num here, jumin1 in BDB110M01 and bzYear in ABA700M01.
            Case "BCB110M01"
                ReDim Preserve mpR(6)

                '  auth_key   service_code   chart_num jumin1 jumin2 name
                mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)
                mpR(3) = paramOneSetting("chart_num", CurrentMessage.colValue(1))
                mpR(4) = paramOneSetting("jumin1", CurrentMessage.colValue(2))
                mpR(5) = paramOneSetting("jumin2", CurrentMessage.colValue(3))
                mpR(6) = paramOneSetting("name", CurrentMessage.colValue(4))


            Case "BDB110M01"
                ReDim Preserve mpR(5)

                'auth_key   service_code   jumin1   jumin2  name
                mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)
                mpR(3) = paramOneSetting("jumin1", CurrentMessage.colValue(1))
                mpR(4) = paramOneSetting("jumin2", CurrentMessage.colValue(2))
                mpR(5) = paramOneSetting("name", CurrentMessage.colValue(3))

            Case "BAB310M01"
                ReDim Preserve mpR(6)

                ' auth_key   service_code  jumin1   jumin2   name   chart_num
                mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)
                mpR(3) = paramOneSetting("jumin1", CurrentMessage.colValue(1))
                mpR(4) = paramOneSetting("jumin2", CurrentMessage.colValue(2))
                mpR(5) = paramOneSetting("name", CurrentMessage.colValue(3))
                mpR(6) = paramOneSetting("chart_num", CurrentMessage.colValue(4))

            ' The largest flat message: nine fields, reading colValue(1) to colValue(7), the
            ' highest column any case uses and well inside the 0 to 20 range that Initialize sets
            ' up.
            Case "BAB620M01"
                ReDim Preserve mpR(9)

                'auth_key   service_code   jumin1 jumin2 name gbn sickCd aply_start aply_end
                mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)
                mpR(3) = paramOneSetting("jumin1", CurrentMessage.colValue(1))
                mpR(4) = paramOneSetting("jumin2", CurrentMessage.colValue(2))
                mpR(5) = paramOneSetting("name", CurrentMessage.colValue(3))
                mpR(6) = paramOneSetting("gbn", CurrentMessage.colValue(4))
                mpR(7) = paramOneSetting("sickCd", CurrentMessage.colValue(5))
                mpR(8) = paramOneSetting("aply_start", CurrentMessage.colValue(6))
                mpR(9) = paramOneSetting("aply_end", CurrentMessage.colValue(7))


            ' Codes with only two fields send just the key and the service code. No colValue entry
            ' is read, so these cases work even if colValue was never sized.
            Case "BAB630M01"
                ReDim Preserve mpR(2)

                'auth_key   service_code
                mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)

            Case "BTB120M01"
                ReDim Preserve mpR(5)

                'auth_key   service_code   jumin1 jumin2  name
                mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)
                mpR(3) = paramOneSetting("jumin1", CurrentMessage.colValue(1))
                mpR(4) = paramOneSetting("jumin2", CurrentMessage.colValue(2))
                mpR(5) = paramOneSetting("name", CurrentMessage.colValue(3))

            Case "BUB110M01"
                ReDim Preserve mpR(8)

                'auth_key   service_code   jumin1  jumin2  name  fp_jumin1  fp_jumin2  fp_name
                mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)
                mpR(3) = paramOneSetting("jumin1", CurrentMessage.colValue(1))
                mpR(4) = paramOneSetting("jumin2", CurrentMessage.colValue(2))
                mpR(5) = paramOneSetting("name", CurrentMessage.colValue(3))
                mpR(6) = paramOneSetting("fp_jumin1", CurrentMessage.colValue(4))
                mpR(7) = paramOneSetting("fp_jumin2", CurrentMessage.colValue(5))
                mpR(8) = paramOneSetting("fp_name", CurrentMessage.colValue(6))

            Case "ABA700M01"
                ReDim Preserve mpR(6)

                'auth_key   service_code   bzYear  jumin1 jumin2 name
                mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)
                mpR(3) = paramOneSetting("bzYear", CurrentMessage.colValue(1))
                mpR(4) = paramOneSetting("jumin1", CurrentMessage.colValue(2))
                mpR(5) = paramOneSetting("jumin2", CurrentMessage.colValue(3))
                mpR(6) = paramOneSetting("name", CurrentMessage.colValue(4))

            Case "BCB340M01"
                ReDim Preserve mpR(3)

                'auth_key   service_code   regSeqNo
                mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)
                mpR(3) = paramOneSetting("regSeqNo", CurrentMessage.colValue(1))


            Case "BCB350M01"
                ReDim Preserve mpR(2)

                'auth_key   service_code
                mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)

            Case "BFV110M01"
                ReDim Preserve mpR(3)

                'auth_key   service_code   docLicNo
                mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)
                mpR(3) = paramOneSetting("docLicNo", CurrentMessage.colValue(1))

            Case "BVB110M01"
                ReDim Preserve mpR(6)

                'auth_key   service_code   chart_num jumin1 jumin2 name
                mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)
                mpR(3) = paramOneSetting("chart_num", CurrentMessage.colValue(1))
                mpR(4) = paramOneSetting("jumin1", CurrentMessage.colValue(2))
                mpR(5) = paramOneSetting("jumin2", CurrentMessage.colValue(3))
                mpR(6) = paramOneSetting("name", CurrentMessage.colValue(4))

            Case "BVB120M01"
                ReDim Preserve mpR(3)

                'auth_key   service_code   ingYn '가입/탈퇴구분
                mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)
                mpR(3) = paramOneSetting("ingYn", CurrentMessage.colValue(1))

            Case "BVB130M01"
                ReDim Preserve mpR(6)

                'auth_key   service_code   chart_num   jumin1 jumin2 name
                mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)
                mpR(3) = paramOneSetting("chart_num", CurrentMessage.colValue(1))
                mpR(4) = paramOneSetting("jumin1", CurrentMessage.colValue(2))
                mpR(5) = paramOneSetting("jumin2", CurrentMessage.colValue(3))
                mpR(6) = paramOneSetting("name", CurrentMessage.colValue(4))


            Case "BID220M01"
                ReDim Preserve mpR(6)

                'auth_key   service_code   chart_num jumin1 jumin2 name
                mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)
                mpR(3) = paramOneSetting("chart_num", CurrentMessage.colValue(1))
                mpR(4) = paramOneSetting("jumin1", CurrentMessage.colValue(2))
                mpR(5) = paramOneSetting("jumin2", CurrentMessage.colValue(3))
                mpR(6) = paramOneSetting("name", CurrentMessage.colValue(4))


            Case "BID810M01"
                ReDim Preserve mpR(2)

                'auth_key   service_code
                mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)

            Case "BID210M01"
                ReDim Preserve mpR(2)

                'auth_key   service_code
                mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)

            Case "BID250M01"

                ' The tab is matched after Trim, but the type field sends tabFlag untrimmed. A
                ' tabFlag other than "1" or "2" leaves mpR at one slot, so the result is an empty
                ' string.
                Select Case Trim(CurrentMessage.tabFlag)
                    Case "1"
                        ReDim Preserve mpR(7)

                        'auth_key   service_code   chart_num   type  jumin1 jumin2 name
                        mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                        mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)
                        mpR(3) = paramOneSetting("chart_num", CurrentMessage.colValue(1))
                        mpR(4) = paramOneSetting("type", CurrentMessage.tabFlag)
                        mpR(5) = paramOneSetting("jumin1", CurrentMessage.colValue(2))
                        mpR(6) = paramOneSetting("jumin2", CurrentMessage.colValue(3))
                        mpR(7) = paramOneSetting("name", CurrentMessage.colValue(4))

                    Case "2"
                        ReDim Preserve mpR(3)

                        'auth_key   service_code   type
                        mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                        mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)
                        mpR(3) = paramOneSetting("type", CurrentMessage.tabFlag)
                End Select


            Case "BID310M01"
                ReDim Preserve mpR(6)

                'auth_key   service_code   chart_num jumin1 jumin2 name
                mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)
                mpR(3) = paramOneSetting("chart_num", CurrentMessage.colValue(1))
                mpR(4) = paramOneSetting("jumin1", CurrentMessage.colValue(2))
                mpR(5) = paramOneSetting("jumin2", CurrentMessage.colValue(3))
                mpR(6) = paramOneSetting("name", CurrentMessage.colValue(4))

            Case "BID410M01"
                ReDim Preserve mpR(6)

                'auth_key   service_code   chart_num jumin1 jumin2 name
                mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)
                mpR(3) = paramOneSetting("chart_num", CurrentMessage.colValue(1))
                mpR(4) = paramOneSetting("jumin1", CurrentMessage.colValue(2))
                mpR(5) = paramOneSetting("jumin2", CurrentMessage.colValue(3))
                mpR(6) = paramOneSetting("name", CurrentMessage.colValue(4))

            Case "BID360M01"
                ReDim Preserve mpR(2)

                'auth_key   service_code
                mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)

            Case "BID230M01"
                ReDim Preserve mpR(6)

                'auth_key   service_code   chart_num jumin1 jumin2 name
                mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)
                mpR(3) = paramOneSetting("chart_num", CurrentMessage.colValue(1))
                mpR(4) = paramOneSetting("jumin1", CurrentMessage.colValue(2))
                mpR(5) = paramOneSetting("jumin2", CurrentMessage.colValue(3))
                mpR(6) = paramOneSetting("name", CurrentMessage.colValue(4))

            Case "BID520M01"

                ' Tabs 1 to 5 build the same seven fields. The tab value is sent under the name
                ' tabFlag, not type as in BID250M01. Any other tab yields an empty string in the
                ' same way.
                Select Case Trim(CurrentMessage.tabFlag)
                    Case "1"
                        ReDim Preserve mpR(7)

                        '     auth_key   service_code   chart_num   tabFlag  jumin1 jumin2 name
                        mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                        mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)
                        mpR(3) = paramOneSetting("chart_num", CurrentMessage.colValue(1))
                        mpR(4) = paramOneSetting("tabFlag", CurrentMessage.tabFlag)
                        mpR(5) = paramOneSetting("jumin1", CurrentMessage.colValue(2))
                        mpR(6) = paramOneSetting("jumin2", CurrentMessage.colValue(3))
                        mpR(7) = paramOneSetting("name", CurrentMessage.colValue(4))

                    Case "2"
                        ReDim Preserve mpR(7)

                        'auth_key   service_code   chart_num  tabFlag  jumin1 jumin2 name
                        mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                        mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)
                        mpR(3) = paramOneSetting("chart_num", CurrentMessage.colValue(1))
                        mpR(4) = paramOneSetting("tabFlag", CurrentMessage.tabFlag)
                        mpR(5) = paramOneSetting("jumin1", CurrentMessage.colValue(2))
                        mpR(6) = paramOneSetting("jumin2", CurrentMessage.colValue(3))
                        mpR(7) = paramOneSetting("name", CurrentMessage.colValue(4))

                    Case "3"
                        ReDim Preserve mpR(7)

                        'auth_key   service_code   chart_num  tabFlag  jumin1 jumin2 name
                        mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                        mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)
                        mpR(3) = paramOneSetting("chart_num", CurrentMessage.colValue(1))
                        mpR(4) = paramOneSetting("tabFlag", CurrentMessage.tabFlag)
                        mpR(5) = paramOneSetting("jumin1", CurrentMessage.colValue(2))
                        mpR(6) = paramOneSetting("jumin2", CurrentMessage.colValue(3))
                        mpR(7) = paramOneSetting("name", CurrentMessage.colValue(4))

                    Case "4"
                        ReDim Preserve mpR(7)

                        'auth_key   service_code   chart_num  tabFlag  jumin1 jumin2 name
                        mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                        mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)
                        mpR(3) = paramOneSetting("chart_num", CurrentMessage.colValue(1))
                        mpR(4) = paramOneSetting("tabFlag", CurrentMessage.tabFlag)
                        mpR(5) = paramOneSetting("jumin1", CurrentMessage.colValue(2))
                        mpR(6) = paramOneSetting("jumin2", CurrentMessage.colValue(3))
                        mpR(7) = paramOneSetting("name", CurrentMessage.colValue(4))

                    Case "5"
                        ReDim Preserve mpR(7)

                        'auth_key   service_code   chart_num  tabFlag  jumin1 jumin2 name
                        mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                        mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)
                        mpR(3) = paramOneSetting("chart_num", CurrentMessage.colValue(1))
                        mpR(4) = paramOneSetting("tabFlag", CurrentMessage.tabFlag)
                        mpR(5) = paramOneSetting("jumin1", CurrentMessage.colValue(2))
                        mpR(6) = paramOneSetting("jumin2", CurrentMessage.colValue(3))
                        mpR(7) = paramOneSetting("name", CurrentMessage.colValue(4))
                End Select


            Case "BID240M01"
                ReDim Preserve mpR(6)

                'auth_key   service_code   chart_num jumin1 jumin2 name
                mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)
                mpR(3) = paramOneSetting("chart_num", CurrentMessage.colValue(1))
                mpR(4) = paramOneSetting("jumin1", CurrentMessage.colValue(2))
                mpR(5) = paramOneSetting("jumin2", CurrentMessage.colValue(3))
                mpR(6) = paramOneSetting("name", CurrentMessage.colValue(4))

            Case "BID710M01"
                ReDim Preserve mpR(2)

                'auth_key   service_code
                mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)

            ' Here jumin1 and jumin2 come from colValue(2) and colValue(3), and colValue(1) is not
            ' sent.
            Case "AAA010M01" '본인확인서비스 1단계
                ReDim Preserve mpR(4)

                'auth_key   service_code  jumin1 jumin2
                mpR(1) = paramOneSetting("auth_key", CurrentMessage.auth_Key)
                mpR(2) = paramOneSetting("service_code", CurrentMessage.service_Code)
                mpR(3) = paramOneSetting("jumin1", CurrentMessage.colValue(2))
                mpR(4) = paramOneSetting("jumin2", CurrentMessage.colValue(3))

            ' Unknown codes return an empty string directly, without reaching paramMessageMaking.
            Case Else
                nhicMessageMaking = ""
                Exit Function
        End Select

        nhicMessageMaking = paramMessageMaking(mpR) ' 함수 반환값

    End Function

    ''' <summary>
    ''' Serialises slots 1 to UBound into a JSON-style object of string pairs, skipping slot 0.
    ''' Names and values are placed between double quotes as they stand. For BCB340M01 with key k
    ''' and regSeqNo 7, the result is {"auth_key":"k","service_code":"BCB340M01","regSeqNo":"7"}.
    ''' </summary>
    Private Function paramMessageMaking(ByVal mpR() As messageParamRecord) As String
        Dim nCnt As Integer
        Dim rm As String = ""

        ' A one-slot array (UBound 0) means no field was filled. Returning an empty string lets
        ' callers treat it like an unknown code.
        If UBound(mpR) < 1 Then Return ""

        For nCnt = 1 To UBound(mpR)
            ' A comma goes before every pair except the first, because rm is empty only before the
            ' first pair is appended.
            If Trim(rm) <> "" Then rm = rm & ","
            rm = rm & """" & mpR(nCnt).paramName & """" & ":" & """" & mpR(nCnt).paramValue & """"
        Next

        ' The braces are added once at the end; by this point rm holds at least one pair.
        rm = "{" & rm & "}"

        paramMessageMaking = rm

    End Function

End Module
