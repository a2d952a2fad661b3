' Declares WebService.dll entry points such as WS_Qualify, WS_Approval, WS_Cancel, WS_AddParam and
' WS_GetValue, which take URL or key strings, along with kernel32 calls for INI files and process
' snapshots. Msg2Record, Msg4Record and Msg6Record are the record layouts for message data, and
' m2RecordClear resets a Msg2Record so it can be reused. disNumberSeek and disInNumberSeek read
' the highest stored number for a date from MySQL tables and build the next one, while
' windowsVersionCheck looks up a computer row. GetWsValue wraps WS_GetValue so a value comes back
' as a trimmed string, and module fields such as CurrentUserRecord are shared by every caller.
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient


Imports pelnodexModCommon.modCommon
Imports pelnodexVarSetup
Imports pelnodexModComSpread
Imports System.Runtime.InteropServices
Public Module modCareSupply
    Public clsCareObject As Object
    ''' <summary>
    ''' With Ansi, each String argument to these WebService.dll functions is marshalled as
    ''' single-byte ANSI text rather than Unicode.
    ''' </summary>
    Public Declare Ansi Function WS_Qualify Lib "WebService.dll" (ByVal sURL As String) As Short
    Public Declare Ansi Function WS_Approval Lib "WebService.dll" (ByVal sURL As String) As Short
    Public Declare Ansi Function WS_Cancel Lib "WebService.dll" (ByVal sURL As String) As Short
    Public Declare Ansi Function WS_AddParam Lib "WebService.dll" (<MarshalAs(UnmanagedType.LPStr)> ByVal sKey As String, <MarshalAs(UnmanagedType.LPStr)> ByVal sValue As String) As Short
    ''' <summary>
    ''' GetWsValue passes sValue as a 1024-space buffer and reads the text back from it after this
    ''' call returns.
    ''' </summary>
    Public Declare Ansi Function WS_GetValue Lib "WebService.dll" (ByVal nSeq As Integer, ByVal sKey As String, ByVal sValue As String) As Integer
    Public Declare Ansi Function WS_Close Lib "WebService.dll" () As Short
    Public Declare Ansi Function WS_Ping Lib "WebService.dll" (ByVal sURL As String) As Integer

    ''' <summary>
    ''' The Alias picks the ANSI "A" export of the kernel32 INI reader, and the writer below does
    ''' the same, matching the Ansi string marshalling declared on both.
    ''' </summary>
    Public Declare Ansi Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" _
        (ByVal lpApplicationName As String, _
        ByVal lpKeyName As String, _
        ByVal lpDefault As String, _
        ByVal lpReturnedString As String, _
        ByVal nSize As Long, _
        ByVal lpFileName As String) As Long

    Public Declare Ansi Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" ( _
        ByVal lpApplicationName As String, _
        ByVal lpKeyName As String, _
        ByVal lpString As String, _
        ByVal lpFileName As String) As Long

    ' 윈도우 함수를 이용한 프로세스 제거
    Public Const PROCESS_TERMINATE As Integer = &H1
    ''' <summary>
    ''' This snapshot flag tells CreateToolhelp32Snapshot to include running processes, which
    ''' Process32First and Process32Next then walk one entry at a time.
    ''' </summary>
    Public Const TH32CS_SNAPPROCESS As Long = &H2

    Public Declare Function TerminateProcess Lib "kernel32" (ByVal hProcess As Long, ByVal uExitCode As Long) As Long
    Public Declare Function CreateToolhelp32Snapshot Lib "kernel32" (ByVal dwFlags As Long, ByVal th32ProcessID As Long) As Long
    Public Declare Function Process32First Lib "kernel32" (ByVal hSnapShot As Long, lppe As PROCESSENTRY32) As Long
    Public Declare Function Process32Next Lib "kernel32" (ByVal hSnapShot As Long, lppe As PROCESSENTRY32) As Long

    Public Declare Function CloseHandle Lib "Kernel32.dll" (ByVal Handle As Long) As Long
    Public Declare Function GetComputerName Lib "kernel32" Alias "GetComputerNameA" (ByVal lpBuffer As String, ByVal nSize As Long) As Long

    ''' <summary>
    ''' Every field here is a String, including the dates and amounts. m2RecordClear resets each
    ''' field by name, so a field added here must also be added there, or it keeps its old value
    ''' between uses.
    ''' </summary>
    Public Structure Msg2Record
        Public sujinjaJuminNo As String
        Public sujinjaJuminNm As String
        Public ykiho As String
        Public qlfType As String
        Public qlfChwidukDt As String
        Public sedaejuNm As String
        Public protAdminSym As String
        Public asylmSym As String
        Public payRestricDt As String
        Public sbrdnType As String
        Public cfhcRem As String

        Public ykiho1 As String
        Public ykiho2 As String
        Public ykiho3 As String
        Public ykiho4 As String
        Public yoyangNm1 As String
        Public yoyangNm2 As String
        Public yoyangNm3 As String
        Public yoyangNm4 As String
        Public dprtYn As String
        Public obstRegDt As String
        Public disRegPrson1 As String
        Public disRegPrson2 As String
        Public disRegPrson3 As String
        Public disRegPrson4 As String
        Public disRegPrson5 As String
        Public disRegPrson6 As String
        Public disRegPrson7 As String
        Public disRegPrson8 As String
        Public disRegPrson9 As String
        Public dentTop As String
        Public dentBottom As String
        Public dentImpl1 As String
        Public dentImpl2 As String
        Public diabetesCd As String
        Public disRegPrson10 As String
        Public disRegPrson11 As String
        Public disRegPrson12 As String
        Public disRegPrson13 As String
        Public disRegPrson14 As String
        Public disRegPrson15 As String
        Public disRegPrson16 As String
        Public disRegPrson17 As String
        Public disRegPrson18 As String
        Public disRegPrson19 As String
        Public disRegPrson20 As String
        Public preInfant As String
        Public pregYn As String
        Public pregRemAmt As String
        Public aDate As String
        Public Yuhyung As String
        Public Jongbl As String
        Public errorCode As String
        Public errorMessage As String
        Public sangsilProcDt As String
        Public qlfRestrictCd As String
        Public obstYn As String
        Public ntntType As String
        Public mdcareHsptHsptzYn As String
        Public nftfDiagTgtInfo As String
        Public slfPreprPrson As String
        Public idCfrExcepYn As String
        Public sbdnDifcYn As String
        Public visMcareTgtInfo As String

    End Structure
    Public CurrentUserRecord As pelnodexVarSetup.clsVarSetup.userRecord
    ''' <summary>
    ''' Unlike Msg2Record, the amount fields here are Double, so in a new record they start at 0
    ''' rather than Nothing.
    ''' </summary>
    Public Structure Msg4Record
        Public sujinjaJuminNo As String
        Public sujinjaJuminNm As String
        Public ykiho As String
        Public admType As String
        Public cfhcCfrNo As String
        Public selfPartBrdnAmt As Double
        Public cfhcDmdAmt As Double
        Public cfhcRem As Double

        Public pregYn As String
        Public pregSumAmt As Double
        Public pregDmndAmt As Double
        Public pregRemAmt As Double
    End Structure

    Public Structure Msg6Record
        Public sujinjaJuminNo As String
        Public ykiho As String
        Public cnclType As String
        Public cfhcCfrNo As String
        Public cfhcRem As Double

        Public pregRemAmt As Double
    End Structure

    ''' <summary>
    ''' Process32First and Process32Next fill this layout for each process in a snapshot, and
    ''' szExeFile receives the executable name.
    ''' </summary>
    Public Structure PROCESSENTRY32
        Public dwSize As Long
        Public cntUsage As Long
        Public th32ProcessID As Long
        Public th32DefaultHeapID As Long
        Public th32ModuleID As Long
        Public cntThreads As Long
        Public th32ParentProcessID As Long
        Public pcPriClassBase As Long
        Public dwFlags As Long
        Public szExeFile As String
    End Structure

    Public SETUP237 As String
    ''' <summary>
    ''' Builds YoyangKiho &amp; Ymd &amp; "9" &amp; a six-digit sequence. The sequence comes from
    ''' characters 18 to 23 of the highest stored msg4_disnumber for that msg4_ymd. That offset
    ''' lines up only when YoyangKiho and Ymd together are 16 characters long, so that the "9" sits
    ''' at position 17.
    ''' </summary>
    Public Function disNumberSeek(tCon As MySqlConnection, Saup As String, Ymd As String, YoyangKiho As String) As String
        Dim SQL, rtn As String
        Dim dRec As DataTable

        ' MAX over the rows returns a single row even when none match, and IFNULL turns an empty
        ' day into 0. The first number of a day therefore comes out as sequence 000001 either way.
        SQL = " SELECT IFNULL(MAX(MID(msg4_disnumber, 18, 6)), 0) AS maxdisnumber FROM nmessage4 "
        SQL = SQL & " WHERE msg4_ymd = '" & MySqlHelper.EscapeString(If(Ymd, "")) & "' "

        dRec = My_SELECT(myCon, SQL, WSREC.DBDir)
        If dRec.Rows.Count = 0 Then
            rtn = YoyangKiho & Ymd & "9000001"

        Else
            With dRec.Select()
                If IsDBNull(.GetValue(0)("maxdisnumber")) Or Trim(.GetValue(0)("maxdisnumber") & "") = "" Then
                    rtn = YoyangKiho & Ymd & "9000001"
                Else
                    ' Example: if the largest stored sequence is "000041", it is converted to 41,
                    ' incremented to 42 and padded by Format to "000042", giving YoyangKiho & Ymd
                    ' & "9000042".
                    rtn = YoyangKiho & Ymd & "9" & Format(.GetValue(0)("maxdisnumber") + 1, "000000")
                End If
            End With
        End If

        dRec = Nothing
        Return rtn
    End Function
    ''' <summary>
    ''' Produces the next number for a date from nmessage4in, a series separate from the one
    ''' disNumberSeek builds. An empty day starts at YoyangKiho &amp; Ymd &amp; "9100001"; otherwise
    ''' the whole highest msg4_disnumber for that msg4_chymd is incremented.
    ''' </summary>
    Public Function disInNumberSeek(tCon As MySqlConnection, Saup As String, Ymd As String, YoyangKiho As String) As String
        Dim SQL, rtn As String
        Dim dRec As DataTable

        ' IFNULL turns a day with no rows into '', which the blank check below sends to the
        ' 9100001 start.
        SQL = " SELECT IFNULL(MAX(msg4_disnumber), '') AS maxdisnumber FROM nmessage4in "
        SQL = SQL & " WHERE msg4_chymd = '" & MySqlHelper.EscapeString(If(Ymd, "")) & "' "

        dRec = My_SELECT(myCon, SQL, WSREC.DBDir)
        If dRec.Rows.Count = 0 Then
            rtn = YoyangKiho & Ymd & "9100001"

        Else
            With dRec.Select()
                If IsDBNull(.GetValue(0)("maxdisnumber")) Or Trim(.GetValue(0)("maxdisnumber") & "") = "" Then
                    rtn = YoyangKiho & Ymd & "9100001"
                Else
                    ' The full stored number is incremented as a Decimal, which holds all its 23
                    ' digits, so its leading YoyangKiho and Ymd come from the stored value, not from
                    ' the arguments.
                    rtn = CStr(CDec(.GetValue(0)("maxdisnumber")) + 1)
                End If
            End With
        End If

        dRec = Nothing
        Return rtn
    End Function

    ''' <summary>
    ''' Returns True only when the computer table has at least one row for this computer_name whose
    ''' computer_winversion is '10' and whose computer_buildversion is at least '10.0.15063'. An
    ''' unknown name or an older build gives False, and a Nothing name is sent as ''.
    ''' </summary>
    Public Function windowsVersionCheck(tCon As MySqlConnection, computerName As String) As Boolean
        Dim SQL As String
        SQL = " SELECT * FROM computer "
        SQL = SQL & " WHERE computer_name = '" & MySqlHelper.EscapeString(If(computerName, "")) & "' "
        SQL = SQL & " AND computer_winversion = '10' "
        SQL = SQL & " AND computer_buildversion >= '10.0.15063' "

        Dim dRec As DataTable = My_SELECT(tCon, SQL, WSREC.DBDir)
        If dRec.Rows.Count = 0 Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' ByRef is required because Msg2Record is a structure. Passed ByVal, only a copy would be
    ''' cleared and the caller's record would keep its old values. Fields are set to "" rather than
    ''' left as Nothing.
    ''' </summary>
    Public Sub m2RecordClear(ByRef m2R As Msg2Record)
        m2R.sujinjaJuminNo = ""
        m2R.sujinjaJuminNm = ""
        m2R.ykiho = ""
        m2R.qlfType = ""
        m2R.qlfChwidukDt = ""
        m2R.sedaejuNm = ""
        m2R.protAdminSym = ""
        m2R.asylmSym = ""
        m2R.payRestricDt = ""
        m2R.sbrdnType = ""
        m2R.cfhcRem = ""
        m2R.ykiho1 = ""
        m2R.ykiho2 = ""
        m2R.ykiho3 = ""
        m2R.ykiho4 = ""
        m2R.yoyangNm1 = ""
        m2R.yoyangNm2 = ""
        m2R.yoyangNm3 = ""
        m2R.yoyangNm4 = ""
        m2R.dprtYn = ""
        m2R.obstRegDt = ""
        m2R.disRegPrson1 = ""
        m2R.disRegPrson2 = ""
        m2R.disRegPrson3 = ""
        m2R.disRegPrson4 = ""
        m2R.disRegPrson5 = ""
        m2R.disRegPrson6 = ""
        m2R.disRegPrson7 = ""
        m2R.disRegPrson8 = ""
        m2R.disRegPrson9 = ""
        m2R.dentTop = ""
        m2R.dentBottom = ""
        m2R.dentImpl1 = ""
        m2R.dentImpl2 = ""
        m2R.diabetesCd = ""
        m2R.disRegPrson10 = ""
        m2R.disRegPrson11 = ""
        m2R.disRegPrson12 = ""
        m2R.disRegPrson13 = ""
        m2R.disRegPrson14 = ""
        m2R.disRegPrson15 = ""
        m2R.disRegPrson16 = ""
        m2R.disRegPrson17 = ""
        m2R.disRegPrson18 = ""
        m2R.disRegPrson19 = ""
        m2R.disRegPrson20 = ""
        m2R.preInfant = ""
        m2R.pregYn = ""
        m2R.pregRemAmt = ""
        m2R.aDate = ""
        m2R.Yuhyung = ""
        m2R.Jongbl = ""
        m2R.errorCode = ""
        m2R.errorMessage = ""
        m2R.sangsilProcDt = ""
        m2R.qlfRestrictCd = ""
        m2R.obstYn = ""
        m2R.ntntType = ""
        m2R.mdcareHsptHsptzYn = ""
        m2R.nftfDiagTgtInfo = ""
        m2R.slfPreprPrson = ""
        m2R.idCfrExcepYn = ""
        m2R.sbdnDifcYn = ""
        m2R.visMcareTgtInfo = ""
    End Sub

    ''' <summary>
    ''' Reads the value for msgKey at position mInx from WebService.dll as a String. On any
    ''' exception the message is shown in a box and "" is returned, so callers cannot tell a failure
    ''' from an empty value.
    ''' </summary>
    Public Function GetWsValue(ByVal mInx As Integer, ByVal msgKey As String) As String
        Dim lResult As String
        Dim msgVal As String

        lResult = ""
        ' Pre-filling with 1024 spaces gives the DLL a buffer to write into. RTrim then strips the
        ' unused trailing spaces, so a value "A1" comes back as "A1" rather than as 1024
        ' characters.
        msgVal = Space$(1024)
        Try
            WS_GetValue(mInx, msgKey, msgVal)
            lResult = RTrim(GetStr(msgVal, msgVal.Length))
        Catch ee As Exception
            MsgBox(ee.Message)
        End Try

        Return lResult
    End Function

End Module
