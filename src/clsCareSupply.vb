' Runs the patient eligibility (M1), approval (M3) and cancellation (M5) exchanges with a remote
' web service and mirrors the answers into the MySQL tables nmessage2, nmsgdis, nmessage4 and
' nmessage4in. The exchanges share one request state: parameters are added with WS_AddParam, the
' request is sent through CertificationLogin, results are read with GetWsValue (index 0 for the
' overall error, 1 up to the returned count for records), and WS_Close ends the exchange.
' SendMessage is the core eligibility path, and the Fetch and SendMessage1 wrappers reach it
' through a SendMessageDto. It saves one chosen record, splits that record's registration strings
' into nmsgdis through nMsgDisSave, then refills blank ones through getDisRegPrson.
Option Strict Off
Option Explicit On
Imports MySql.Data.MySqlClient
Imports pelnodexVarSetup.clsVarSetup
Imports pelnodexModCommon
Public Class clsCareSupply

    ''' <summary>
    ''' Escapes a value for a single-quoted MySQL literal with MySqlHelper.EscapeString and turns
    ''' Nothing into an empty string, so a missing field is written as ''. Numeric fields and
    ''' Encryptsql results in this class are concatenated without it.
    ''' </summary>
    Private Shared Function SqlEsc(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return MySqlHelper.EscapeString(value)
    End Function

    ''' <summary>
    ''' Opens a CertificationLoginManager for one call, tries its login, then sends the pending
    ''' request. Kind 1 goes to WS_Approval (SendMessage3, SendMessage3In), 2 goes to WS_Cancel
    ''' (SendMessage5, SendMessage5In), and 0 or any other value goes to WS_Qualify (the M1
    ''' queries). The integer from that call is returned unchanged. Every caller in this class
    ''' treats a value below 1 as failure and any other value as the number of response records. The
    ''' manager is disposed when the Using block ends, after the service call has returned.
    ''' </summary>
    Private Function CertificationLogin(ByVal url As String, Optional ByVal kind As Integer = 0) As Integer
        Using loginManager = New pelnodexModCommon.CertificationLoginManager()
            Call loginManager.TryLogin()
            Select Case kind
                Case 1
                    CertificationLogin = WS_Approval(url)
                Case 2
                    CertificationLogin = WS_Cancel(url)
                Case Else
                    CertificationLogin = WS_Qualify(url)
            End Select
        End Using
    End Function

    ''' <summary>
    ''' Pings the service at sURL and reports whether it answered. Only a negative WS_Ping result
    ''' counts as down, so zero or more returns True. On failure the code and text are read from
    ''' response index 0 and shown in a message box; both Select branches show the same text.
    ''' WS_Close runs on both paths.
    ''' </summary>
    Function ServerStatus(ByVal sURL As String) As Boolean
        
        ' Moves the process working directory to BasePath before the service call, as most service
        ' methods here do; SendMessage uses the startup folder instead.
        ChDir(BasePath)
        Dim vRet As Integer

        vRet = WS_Ping(sURL)

        If vRet < 0 Then
            Dim errCod As String
            Dim errDsc As String
            errCod = GetWsValue(0, "messageCode")
            errDsc = GetWsValue(0, "message")
            Select Case Trim(errCod)
                Case "ECS2002", "ECS2004", "ECS4001", "ECS4002"
                    MsgBox("에러코드:" & errCod & " 에러내용:" & errDsc & vbCrLf & "공단문의전화:1577-1000", MsgBoxStyle.Information, "샘 플 시 스 템 (주)")
                Case Else
                    MsgBox("에러코드:" & errCod & " 에러내용:" & errDsc & vbCrLf & "공단문의전화:1577-1000", MsgBoxStyle.Information, "샘 플 시 스 템 (주)")
            End Select

            ServerStatus = False
        Else
            ServerStatus = True
        End If

        WS_Close()
    End Function

    ''' <summary>
    ''' Returns "1" when clsCalcModule.pclExist accepts the patient's id, the date, the chart and
    ''' the QR flag, and returns an empty string otherwise. SendMessage turns "1" into idYN Y and
    ''' anything else into N.
    ''' </summary>
    Private Function GetPatCheck(ByVal dto As PatInfoCertDto, ByVal ymd As String) As String
        Dim ret = clsCalcModule.pclExist(dto.Jumin, ymd, dto.Chart, dto.IsQRScanned, "[clickdesk]")
        If Not ret Then
            Return ""
        End If
        Return "1"
    End Function

    ''' <summary>
    ''' Looks up a patient for the desk screen by QR code alone. The DTO carries no Jumin or Suname,
    ''' so SendMessage fills both from response record 1, and its name check then matches and
    ''' selects that same record. IsDeskCalled keeps the selection dialog closed, and PatCheck "1"
    ''' sends idYN Y.
    ''' </summary>
    Public Function FetchPatInfoByQrCode(ByVal qrCode As String) As Msg2Record
        Dim dto As New SendMessageDto
        Dim message As String = ""

        ' Today's date as yyyyMMdd is both the query date and part of the cached nmessage2 key.
        ' Site "01" and the care number of WKSREC(1) are fixed for this path.
        dto.Ymd = Now.ToString("yyyyMMdd")
        dto.Saup = "01"
        dto.YoyangKiho = WKSREC(1).Yoyangno
        dto.Jinchal = ""
        dto.PatCheck = "1"
        dto.QRCode = qrCode
        dto.IsDeskCalled = True
        ' SendMessage's Boolean result is not used here. A non-empty message is the only failure
        ' signal, and it is raised as an exception so the desk caller gets the service error text.
        Me.SendMessage(dto, message)
        If String.IsNullOrEmpty(message) = False Then
            Throw New Exception(message)
        End If
        ' Msg2Data is the record SendMessage selected, or record 1 when the selection step did not
        ' replace it.
        Return dto.Msg2Data
    End Function

    ''' <summary>
    ''' Desk eligibility check for a known patient. It returns the record whose name matches (else
    ''' record 1) together with whether the patient check passed. Throws on a service error, and
    ''' throws the walk-in message when carePatientCheck rejects the result.
    ''' </summary>
    Public Function FetchPatInfoCert(ByVal dto As PatInfoCertDto) As (Msg2Record, Boolean)
        ' The date, site and care number are worked out here, not by the caller. With no Jinchal
        ' the site is "01"; otherwise DoctorData.GetSaup maps the Jinchal to its site. WKSREC for
        ' that site supplies the care number that is sent as ykiho.
        Dim ymd As String = Now.ToString("yyyyMMdd")
        Dim saup As String = If(dto.Jinchal = "", "01", DoctorData.GetSaup(dto.Jinchal, Nothing))
        Dim yoyangno As String = WKSREC(saup).Yoyangno
        ' The local pclExist check runs before the query. Its outcome is sent as idYN and is also
        ' returned to the caller as patChecked.
        Dim patCheck = GetPatCheck(dto, ymd)
        Dim patChecked = (patCheck = "1")

        Dim message As String = Nothing
        Dim dto1 As New SendMessageDto
        dto1.Ymd = ymd
        dto1.Saup = saup
        dto1.YoyangKiho = yoyangno
        dto1.Jinchal = dto.Jinchal
        dto1.Jumin = dto.Jumin
        dto1.Suname = dto.Suname
        dto1.PatCheck = patCheck
        dto1.IsDeskCalled = True
        ' With IsDeskCalled set, a response with several records never opens the selection dialog.
        Me.SendMessage(dto1, message)
        Dim msg2 = dto1.Msg2Data
        ' Before this throw, SendMessage has already closed the service session. When it
        ' succeeded, it has also written nmessage2 and nmsgdis, and the carePatientCheck rejection
        ' below does not undo those writes.
        If String.IsNullOrEmpty(message) = False Then
            Throw New Exception(message)
        End If

        ' 노인 케어로는 처리할 수 없는 환자에 대한 조치 요청
        If clsCalcModule.carePatientCheck(msg2.Yuhyung, msg2.sbrdnType, msg2.dprtYn, msg2.qlfRestrictCd, msg2.mdcareHsptHsptzYn) Then
            Throw New Exception("클릭데스크에서 접수할 수 없습니다." & vbCrLf & "접수 창구로 와주시면 도와드리겠습니다. 감사합니다.")
        End If

        ' dto1.Msg2Data is the same record already held in msg2.
        Return (dto1.Msg2Data, patChecked)
    End Function

    ''' <summary>
    ''' Runs one M1 eligibility query. It returns True only when a record is chosen and that
    ''' record's errorCode, compared upper-cased, is IWS10001. It deletes today's cached nmessage2
    ''' row, copies the response into M1R and derives Yuhyung and Jongbl for each record. It then
    ''' chooses one record, saves it, spreads its registration strings into nmsgdis and refills
    ''' blank ones. On failure the text goes into message. dto is also an output: Msg2Data receives
    ''' the chosen record and idCfrExcepYn receives the last value read.
    ''' </summary>
    Public Function SendMessage(ByVal dto As SendMessageDto, ByRef message As String) As Boolean

        Dim Ymd, Saup, Jinchal, YoyangKiho, Jumin, Suname, Baby As String
        Dim motherJumin, motherName, patCheck, QRCode As String
        Ymd = dto.Ymd
        Saup = dto.Saup
        Jinchal = dto.Jinchal
        YoyangKiho = dto.YoyangKiho
        Jumin = dto.Jumin
        Suname = dto.Suname
        Baby = dto.Baby
        motherJumin = dto.MotherJumin
        motherName = dto.MotherName
        patCheck = dto.PatCheck
        QRCode = dto.QRCode


        Dim vRet As Integer
        Dim errCod, errDsc As String
        Dim i As Integer

        Dim ndisSymd As String

        ' sURL and clientinfo come from WSREC setup fields 158 and 159. clientJumin stays empty
        ' throughout this method and is only stored.
        Dim sURL As String = Trim(WSREC.Setup158)
        ' SETUP237 is reloaded from server setup before any write. Each nmessage2 and nmsgdis row
        ' written from here stores it in its enctype column, beside a jumin produced by
        ' Encryptsql.
        SETUP237 = ServerSetupRead("00", "171")
        Dim clientJumin As String = ""
        Dim clientinfo As String = Trim(WSREC.Setup159)

        ' nhicID and nhicPassWD come from WSREC setup fields 62 and 63 and are only passed on to
        ' getDisRegPrson.
        Dim nhicID As String = Trim(WSREC.Setup62)
        Dim nhicPassWD As String = Trim(WSREC.Setup63)

        ' The site's kSetup10 value is read once here for getDisRegPrson's wLocal argument. The
        ' DELETE below reads the same field again to decide whether Jinchal joins its filter.
        Dim msgKind As String = WKSREC(Saup).kSetup10

        ' The other service methods switch to BasePath; this one runs its service call from the
        ' application's startup folder.
        ChDir(Application.StartupPath)

        ' Response records are stored from index 1, so each slot lines up with GetWsValue's record
        ' numbering; slot 0 stays empty.
        Dim M1R() As Msg2Record

        'M1
        WS_AddParam("msgType", "M1")
        WS_AddParam("ykiho", YoyangKiho)

        ' The patient is identified in priority order. A non-blank QR code comes first; it is
        ' upper-cased and sent without a name. Next, when Baby is "1", the mother's id and name
        ' are sent. Otherwise the caller's own id and name are sent.
        If Trim(QRCode) <> "" Then
            WS_AddParam("sujinjaJuminNo", UCase(QRCode))
        ElseIf Trim(Baby) = "1" Then
            WS_AddParam("sujinjaJuminNo", motherJumin)
            WS_AddParam("sujinjaJuminNm", motherName)
        Else
            WS_AddParam("sujinjaJuminNo", Jumin)
            WS_AddParam("sujinjaJuminNm", Suname)
        End If
        WS_AddParam("diagDt", Ymd)
        ' idYN is Y only when patCheck trims to "1"; a blank or any other value sends N.
        WS_AddParam("idYN", IIf(Trim(patCheck) = "1", "Y", "N"))

        WS_AddParam("clientInfo", clientinfo)
        WS_AddParam("operatorJuminNo", "")

        ' Gives M1R one element so the array exists before the service call; it is resized once
        ' the record count is known.
        ReDim Preserve M1R(0)
        Dim vSql As String

        ' Deletes today's cached row for this care number, patient and site before the query runs,
        ' so a failed query leaves no row from an earlier run that day. The filter uses Jumin and
        ' Suname as the caller passed them, before the response can fill them in.
        vSql = " DELETE FROM nmessage2 "
        vSql = vSql & " WHERE msg2_yoyangkiho = '" & SqlEsc(YoyangKiho) & "' "
        vSql = vSql & " AND msg2_ymd = '" & SqlEsc(Ymd) & "' "
        vSql = vSql & " AND msg2_jumin = " & Encryptsql(Jumin) & " "
        vSql = vSql & " AND msg2_saup = '" & SqlEsc(Saup) & "' "
        vSql = vSql & " AND msg2_suname = '" & SqlEsc(Suname) & "' "

        ' When the site's kSetup10 is "M", only the row with the same Jinchal is deleted;
        ' otherwise rows for every Jinchal of this patient, date and site are removed.
        If Trim(WKSREC(Saup).kSetup10) = "M" Then
            vSql = vSql & " AND msg2_jinchal = '" & SqlEsc(Jinchal) & "' "
        End If

        My_EXECUTE(myCon, vSql, "")

        ' No kind is passed, so this is a WS_Qualify call, and its result is the number of
        ' response records.
        vRet = CertificationLogin(sURL)

        ' A count below 1 means the service refused the query, and the overall code and text come
        ' from index 0. The jump skips all record handling. At closeSession the session is closed,
        ' and the method exits because SelectedIndex is still 0.
        If vRet < 1 Then
            errCod = GetWsValue(0, "messageCode")
            errDsc = GetWsValue(0, "message")
            message = $"에러코드:{errCod} 에러내용:{errDsc}{vbCrLf}대상환자:{Suname}{vbCrLf}공단문의전화:1577-1000"
            SendMessage = False
            GoTo closeSession
        End If

        ' Resizing to vRet gives slots 1 to vRet, one per response record. For example, three
        ' records make M1R hold four elements, with slot 0 unused.
        ReDim Preserve M1R(vRet)
        Dim SelectedIndex As Integer = 0

        ' Records are read in order until one matches the name, and later records are left unread.
        ' The selection dialog below opens only when no name matched, so in that case every slot
        ' has been filled.
        For i = 1 To vRet
            With M1R(i)
                .sujinjaJuminNo = GetWsValue(i, "sujinjaJuminNo")

                ' For a baby, the response name is replaced with the caller's Suname. The name
                ' check at the end of the loop therefore matches record 1 and selects it.
                If Trim(Baby) = "1" Then
                    .sujinjaJuminNm = Trim(Suname)
                Else
                    .sujinjaJuminNm = GetWsValue(i, "sujinjaJuminNm")
                End If

                ' When the caller gave no id, as on the QR path, Jumin and Suname are taken from
                ' the first record. Suname then equals that record's name, so the check below
                ' selects record 1. The REPLACE and refill steps later use these filled-in values.
                If Trim(Jumin) = "" Then
                    Jumin = .sujinjaJuminNo
                    Suname = .sujinjaJuminNm
                End If
                .ykiho = GetWsValue(i, "ykiho")
                .qlfType = GetWsValue(i, "qlfType")
                .qlfChwidukDt = GetWsValue(i, "qlfChwidukDt")
                .sedaejuNm = GetWsValue(i, "sedaejuNm")
                .protAdminSym = GetWsValue(i, "protAdminSym")
                .asylmSym = GetWsValue(i, "asylmSym")
                .payRestricDt = GetWsValue(i, "payRestricDt")
                .sbrdnType = GetWsValue(i, "sbrdnType")
                .cfhcRem = GetWsValue(i, "cfhcRem")
                .ykiho1 = GetWsValue(i, "ykiho1")
                .ykiho2 = GetWsValue(i, "ykiho2")
                .ykiho3 = GetWsValue(i, "ykiho3")
                .ykiho4 = GetWsValue(i, "ykiho4")
                .yoyangNm1 = GetWsValue(i, "yoyangNm1")
                .yoyangNm2 = GetWsValue(i, "yoyangNm2")
                .yoyangNm3 = GetWsValue(i, "yoyangNm3")
                .yoyangNm4 = GetWsValue(i, "yoyangNm4")
                .dprtYn = GetWsValue(i, "dprtYn")
                .obstRegDt = GetWsValue(i, "obstRegDt")
                .disRegPrson1 = GetWsValue(i, "disRegPrson1")
                .disRegPrson2 = GetWsValue(i, "disRegPrson2")
                .disRegPrson3 = GetWsValue(i, "disRegPrson3")
                .disRegPrson4 = GetWsValue(i, "disRegPrson4")
                .disRegPrson5 = GetWsValue(i, "disRegPrson5")
                .disRegPrson6 = GetWsValue(i, "disRegPrson6")
                .disRegPrson7 = GetWsValue(i, "disRegPrson7")
                .disRegPrson8 = GetWsValue(i, "disRegPrson8")
                .disRegPrson9 = GetWsValue(i, "disRegPrson9")
                .dentTop = GetWsValue(i, "dentTop")
                .dentBottom = GetWsValue(i, "dentBottom")
                .dentImpl1 = GetWsValue(i, "dentImpl1")
                .dentImpl2 = GetWsValue(i, "dentImpl2")
                .diabetesCd = GetWsValue(i, "diabetesCd")
                .disRegPrson10 = GetWsValue(i, "disRegPrson10")
                .disRegPrson11 = GetWsValue(i, "disRegPrson11")
                .disRegPrson12 = GetWsValue(i, "disRegPrson12")
                .disRegPrson13 = GetWsValue(i, "disRegPrson13")
                .disRegPrson14 = GetWsValue(i, "disRegPrson14")
                .disRegPrson15 = GetWsValue(i, "disRegPrson15")
                .disRegPrson16 = GetWsValue(i, "disRegPrson16")
                .disRegPrson17 = GetWsValue(i, "disRegPrson17")
                .disRegPrson18 = GetWsValue(i, "disRegPrson18")
                .disRegPrson19 = GetWsValue(i, "disRegPrson19")
                .disRegPrson20 = GetWsValue(i, "disRegPrson20")
                .preInfant = GetWsValue(i, "preInfant")
                .sangsilProcDt = GetWsValue(i, "sangsilProcDt")
                .qlfRestrictCd = GetWsValue(i, "qlfRestrictCd")
                .obstYn = GetWsValue(i, "obstYn")

                ' An empty date compares lower than the run of spaces, so it is replaced with
                ' today's date. Date.Today carries no time, so the replacement ends in six zeros.
                .aDate = GetWsValue(i, "date")
                If String.Compare(Trim(.aDate), Space(1024)) = -1 Then
                    .aDate = Format(Date.Today(), "yyyyMMddHHmmss")
                End If

                ' Each record carries its own code and text. The IWS10001 test below reads the
                ' chosen record's code, not the overall one at index 0.
                .errorCode = GetWsValue(i, "messageCode")
                .errorMessage = GetWsValue(i, "message")

                ' pregYn becomes 1 when pregRemAmt is above zero and 0 otherwise; for instance, an
                ' amount of 150000 gives 1 and an amount of 0 gives 0.
                .pregRemAmt = GetWsValue(i, "pregRemAmt")
                .pregYn = 0
                If .pregRemAmt > 0 Then .pregYn = 1

                .ntntType = GetWsValue(i, "ntntType")
                .mdcareHsptHsptzYn = GetWsValue(i, "mdcareHsptHsptzYn")
                .nftfDiagTgtInfo = GetWsValue(i, "nftfDiagTgtInfo")
                .slfPreprPrson = GetWsValue(i, "slfPreprPrson")

                ' idCfrExcepYn is copied to the dto for every record read. The dto therefore ends
                ' with the matched record's value, or with the last record's value when no name
                ' matched, which need not be the record picked in the dialog.
                .idCfrExcepYn = GetWsValue(i, "idCfrExcepYn")
                dto.idCfrExcepYn = .idCfrExcepYn

                .sbdnDifcYn = GetWsValue(i, "sbdnDifcYn")
                .visMcareTgtInfo = GetWsValue(i, "visMcareTgtInfo")

                ' Jongbl is cleared first because only qlfType 7 and 8 set it.
                .Jongbl = ""

                ' Maps qlfType to Yuhyung. Types 1, 2, 4, 5 and 6 give "04"; 7 and 8 give "05";
                ' any other value, blank included, gives "06". Type 7 sets Jongbl "1", or "4" when
                ' sbrdnType is M011 in any letter case. Type 8 sets Jongbl "2", which may be
                ' raised to "7" below.
                Select Case Trim(.qlfType)
                    Case "1", "2", "4", "5", "6"
                        .Yuhyung = "04"
                    Case "7"
                        .Yuhyung = "05"
                        .Jongbl = "1"

                        If UCase(.sbrdnType) = "M011" Then
                            .Jongbl = "4"
                        End If
                    Case "8"
                        .Yuhyung = "05"
                        .Jongbl = "2"

                        ' When a registration date is present, type 8 becomes Jongbl "7" only if
                        ' that date is on or before Ymd; a text comparison works because both
                        ' values are eight-digit yyyyMMdd strings. Without a date, obstYn Y
                        ' decides. For example, a registration date one day after Ymd leaves
                        ' Jongbl at "2".
                        If Trim(.obstRegDt) <> "" Then
                            If Trim(.obstRegDt) <= Trim(Ymd) Then
                                .Jongbl = "7"
                            End If
                        Else
                            If UCase(.obstYn) = "Y" Then
                                .Jongbl = "7"
                            End If
                        End If
                    Case Else
                        .Yuhyung = "06"
                End Select

                ' A baby's type 7 record with Jongbl "1" gets sbrdnType M003. An M011 record has
                ' already moved to Jongbl "4" above, so it keeps M011.
                If Trim(.Yuhyung) = "05" And Trim(Baby) = "1" And Trim(.Jongbl) = "1" Then
                    .sbrdnType = "M003"
                End If

                ' The match is an exact, case-sensitive comparison of the trimmed names, and the
                ' first match ends the loop.
                If Trim(Suname) = Trim(.sujinjaJuminNm) Then
                    SelectedIndex = i
                    Exit For
                End If
            End With
        Next i

        ' Msg2Data is record 1 of the response until a record is selected below, which then takes
        ' its place. FetchPatInfoByQrCode, FetchPatInfoCert and SendMessage1 read this record.
        dto.Msg2Data = M1R(1)

        ' IsOnlyCheckFromDesk == TRUE, 환자 확인 모드
        If dto.IsOnlyCheckFromDesk Then
            ' Check-only mode closes the session and returns at once: nothing is selected, saved
            ' or refilled, and only record 1 is judged. Its success test compares the code without
            ' upper-casing it, unlike the test further down.
            WS_Close()
            Dim isSuccess = dto.Msg2Data.errorCode = "IWS10001"
            If isSuccess = False Then
                message = dto.Msg2Data.errorMessage
            End If
            Return isSuccess
        End If

        ' Select Entry Record
        If SelectedIndex = 0 Then
            ' 클릭 데스크에서 호출, QR코드, 정상 단일 환자, 이름 검색으로 단일 결과 환자
            If dto.IsDeskCalled = False AndAlso vRet > 1 Then
                ' The dialog opens only for non-desk callers when there is more than one record.
                ' It receives the whole array and the count, and its sInx after ShowDialog becomes
                ' the choice. sInx starts at 0, so a dialog closed without a choice leads to the
                ' no-patient message below.
                Dim frmCareSelect1 As New frmCareSelect
                frmCareSelect1.sInx = 0
                With frmCareSelect1
                    frmCareSelect1.CaresLoad(M1R, vRet)
                    Call .ShowDialog()

                    SelectedIndex = .sInx
                End With
                frmCareSelect1 = Nothing
            Else
                ' Desk calls and single-record answers take record 1.
                SelectedIndex = 1
            End If
        End If

        If SelectedIndex > 0 Then
            ' Msg2Data now holds the chosen record, replacing record 1 set above.
            dto.Msg2Data = M1R(SelectedIndex)
            With M1R(SelectedIndex)
                ' Only a chosen record whose code is IWS10001 is saved. Any other code builds the
                ' error message instead, but the refill after closeSession still runs for that
                ' record.
                If UCase(.errorCode) = "IWS10001" Then
                    ' When obstYn is Y, a disRegPrson3 that starts with E is rewritten to start
                    ' with F before saving. nMsgDisSave index 3 and getDisRegPrson apply the same
                    ' rewrite, so the nmessage2 column and the nmsgdis row agree.
                    If UCase(.obstYn) = "Y" And UCase(Mid(.disRegPrson3, 1, 1)) = "E" Then
                        .disRegPrson3 = "F" & Mid(.disRegPrson3, 2)
                    End If

                    ' REPLACE INTO overwrites any row with the same unique key, so rerunning the
                    ' query on the same day refreshes the cached row. Values are matched to
                    ' columns by position, and many columns hold fields with different names.
                    ' Adding a field therefore means adding it at the same place in both lists.
                    vSql = " REPLACE INTO nmessage2 "
                    vSql = vSql & " ( msg2_yoyangkiho, msg2_ymd, msg2_jumin, msg2_suname, msg2_saup, msg2_jinchal, msg2_yuhyung, msg2_jongbl, msg2_type, msg2_chymd, msg2_piboname, msg2_saupkiho, msg2_sisulkiho, "
                    vSql = vSql & " msg2_resymd, msg2_specialcode, msg2_dmdrest, msg2_ykiho1, msg2_ykiho2, msg2_ykiho3, msg2_ykiho4, msg2_ymyung1, msg2_ymyung2, msg2_ymyung3, msg2_ymyung4, msg2_dprtyn, msg2_obstymd, "
                    vSql = vSql & " msg2_requestyn, msg2_clientinfo, msg2_clientjumin, msg2_date, msg2_etc1, msg2_etc2, msg2_etc3, msg2_etc4, msg2_etc5, msg2_baby, msg2_motherjumin, msg2_etc6, msg2_etc7, msg2_etc8, "
                    vSql = vSql & " msg2_etc9, msg2_etc10, msg2_pregyn, msg2_pregrest, msg2_etc11, msg2_etc12, msg2_etc13, msg2_etc14, msg2_etc15, msg2_resdate, msg2_etc16, msg2_etc17, msg2_etc18, msg2_etc19, "
                    vSql = vSql & " msg2_etc20, msg2_etc21, msg2_etc22, msg2_etc23, msg2_etc24, msg2_etc25, msg2_etc26, msg2_enctype, msg2_etc27, msg2_etc29, msg2_etc30, msg2_etc31, msg2_etc32, msg2_etc33, msg2_etc34,  "
                    vSql = vSql & " msg2_etc35, msg2_etc36, msg2_etc37, msg2_etc38, msg2_etc39, msg2_etc41, msg2_etc42, msg2_etc43, msg2_etc44, msg2_etc45 ) "
                    vSql = vSql & " VALUES ( "
                    ' msg2_suname takes the response name rather than the caller's Suname, and
                    ' msg2_jumin is the unquoted Encryptsql expression.
                    vSql = vSql & " '" & SqlEsc(YoyangKiho) & "', '" & SqlEsc(Ymd) & "', " & Encryptsql(Jumin) & ", '" & SqlEsc(.sujinjaJuminNm) & "', '" & SqlEsc(Saup) & "', '" & SqlEsc(Jinchal) & "', '" & SqlEsc(.Yuhyung) & "', '" & SqlEsc(.Jongbl) & "', "
                    ' msg2_type gets qlfType and msg2_chymd gets qlfChwidukDt. msg2_piboname,
                    ' msg2_saupkiho and msg2_sisulkiho get sedaejuNm, protAdminSym and asylmSym.
                    ' msg2_resymd gets payRestricDt, msg2_specialcode gets sbrdnType, and
                    ' msg2_dmdrest gets the unquoted cfhcRem number.
                    vSql = vSql & " '" & SqlEsc(.qlfType) & "', '" & SqlEsc(.qlfChwidukDt) & "', '" & SqlEsc(.sedaejuNm) & "', '" & SqlEsc(.protAdminSym) & "', '" & SqlEsc(.asylmSym) & "', '" & SqlEsc(.payRestricDt) & "', '" & SqlEsc(.sbrdnType) & "', " & .cfhcRem & ", "
                    vSql = vSql & " '" & SqlEsc(.ykiho1) & "', '" & SqlEsc(.ykiho2) & "', '" & SqlEsc(.ykiho3) & "', '" & SqlEsc(.ykiho4) & "', '" & SqlEsc(.yoyangNm1) & "', '" & SqlEsc(.yoyangNm2) & "', '" & SqlEsc(.yoyangNm3) & "', '" & SqlEsc(.yoyangNm4) & "', '" & SqlEsc(.dprtYn) & "', "
                    ' msg2_requestyn is always N, and msg2_date is the database server's current
                    ' time as yyyyMMddHHmmss. msg2_etc1 and etc2 hold the record's code and
                    ' message, and etc3 to etc5 stay empty.
                    vSql = vSql & " '" & SqlEsc(.obstRegDt) & "', 'N', '" & SqlEsc(clientinfo) & "', '" & SqlEsc(clientJumin) & "', DATE_FORMAT(now(),'%Y%m%d%H%i%s'), '" & SqlEsc(.errorCode) & "', '" & SqlEsc(.errorMessage) & "', '', '', '', '" & SqlEsc(Baby) & "', "
                    ' motherName goes to msg2_etc6, and disRegPrson1 to 4 go to etc7 to etc10.
                    ' pregYn passes through SqlEsc as text, while pregRemAmt is written unquoted
                    ' into msg2_pregrest.
                    vSql = vSql & " '" & SqlEsc(motherJumin) & "', '" & SqlEsc(motherName) & "', '" & SqlEsc(.disRegPrson1) & "', '" & SqlEsc(.disRegPrson2) & "', '" & SqlEsc(.disRegPrson3) & "', '" & SqlEsc(.disRegPrson4) & "', '" & SqlEsc(.pregYn) & "', " & .pregRemAmt & ", "
                    ' etc11 and etc12 stay empty, and disRegPrson5 to 7 fill etc13 to etc15.
                    ' sangsilProcDt goes to msg2_resdate. disRegPrson8, qlfRestrictCd and
                    ' disRegPrson9 fill etc16 to etc18.
                    vSql = vSql & " '', '', '" & SqlEsc(.disRegPrson5) & "', '" & SqlEsc(.disRegPrson6) & "', '" & SqlEsc(.disRegPrson7) & "', '" & SqlEsc(.sangsilProcDt) & "', '" & SqlEsc(.disRegPrson8) & "', '" & SqlEsc(.qlfRestrictCd) & "', '" & SqlEsc(.disRegPrson9) & "', "
                    vSql = vSql & " '" & SqlEsc(.dentTop) & "', '" & SqlEsc(.dentBottom) & "', '" & SqlEsc(.dentImpl1) & "', '" & SqlEsc(.dentImpl2) & "', '" & SqlEsc(.obstYn) & "', '" & SqlEsc(.diabetesCd) & "', '" & SqlEsc(.disRegPrson10) & "', '" & SqlEsc(.disRegPrson11) & "', "
                    ' SETUP237 lands in msg2_enctype. disRegPrson13 to 16 fill etc29 to etc32, and
                    ' disRegPrson12 comes after them, in etc33. There is no etc28 or etc40 column.
                    vSql = vSql & " '" & SqlEsc(SETUP237) & "', '" & SqlEsc(.preInfant) & "', '" & SqlEsc(.disRegPrson13) & "', '" & SqlEsc(.disRegPrson14) & "', '" & SqlEsc(.disRegPrson15) & "', '" & SqlEsc(.disRegPrson16) & "', '" & SqlEsc(.disRegPrson12) & "', "
                    vSql = vSql & " '" & SqlEsc(.disRegPrson17) & "',  '" & SqlEsc(.disRegPrson18) & "', '" & SqlEsc(.disRegPrson19) & "', '" & SqlEsc(.ntntType) & "', '" & SqlEsc(.mdcareHsptHsptzYn) & "', '" & SqlEsc(.disRegPrson20) & "', '" & SqlEsc(.nftfDiagTgtInfo) & "', "
                    vSql = vSql & " '" & SqlEsc(.slfPreprPrson) & "', '" & SqlEsc(.idCfrExcepYn) & "', '" & SqlEsc(.sbdnDifcYn) & "', '" & SqlEsc(.visMcareTgtInfo) & "' ) "

                    My_EXECUTE(myCon, vSql, "")

                    nMsgDisSave(myCon, "1", .sujinjaJuminNo, .sujinjaJuminNm, .disRegPrson1, .qlfChwidukDt, Ymd, .Yuhyung)
                    nMsgDisSave(myCon, "2", .sujinjaJuminNo, .sujinjaJuminNm, .disRegPrson2, .qlfChwidukDt, Ymd)
                    ' Index 3 also gets obstYn, so nMsgDisSave can repeat the E-to-F rewrite.
                    ' nMsgDisSave reads Yuhyung only for indexes 1 and 3, and only when the field
                    ' is blank.
                    nMsgDisSave(myCon, "3", .sujinjaJuminNo, .sujinjaJuminNm, .disRegPrson3, .qlfChwidukDt, Ymd, .Yuhyung, .obstYn)
                    nMsgDisSave(myCon, "4", .sujinjaJuminNo, .sujinjaJuminNm, .disRegPrson4, .qlfChwidukDt, Ymd, .Yuhyung)
                    nMsgDisSave(myCon, "5", .sujinjaJuminNo, .sujinjaJuminNm, .disRegPrson5, .qlfChwidukDt, Ymd)
                    ' Index 6 passes diabetesCd in the disRegPrson2 slot, and nMsgDisSave keeps
                    ' its first two characters as ndis_specialkiho.
                    nMsgDisSave(myCon, "6", .sujinjaJuminNo, .sujinjaJuminNm, .disRegPrson6, .qlfChwidukDt, Ymd, "", "", .diabetesCd)
                    nMsgDisSave(myCon, "7", .sujinjaJuminNo, .sujinjaJuminNm, .disRegPrson7, .qlfChwidukDt, Ymd)
                    nMsgDisSave(myCon, "8", .sujinjaJuminNo, .sujinjaJuminNm, .disRegPrson8, .qlfChwidukDt, Ymd)
                    nMsgDisSave(myCon, "9", .sujinjaJuminNo, .sujinjaJuminNm, .disRegPrson9, .qlfChwidukDt, Ymd)
                    nMsgDisSave(myCon, "A", .sujinjaJuminNo, .sujinjaJuminNm, .dentTop, .qlfChwidukDt, Ymd)
                    nMsgDisSave(myCon, "B", .sujinjaJuminNo, .sujinjaJuminNm, .dentBottom, .qlfChwidukDt, Ymd)
                    nMsgDisSave(myCon, "C", .sujinjaJuminNo, .sujinjaJuminNm, .dentImpl1, .qlfChwidukDt, Ymd)
                    nMsgDisSave(myCon, "D", .sujinjaJuminNo, .sujinjaJuminNm, .dentImpl2, .qlfChwidukDt, Ymd)
                    nMsgDisSave(myCon, "E", .sujinjaJuminNo, .sujinjaJuminNm, .disRegPrson10, .qlfChwidukDt, Ymd)
                    nMsgDisSave(myCon, "F", .sujinjaJuminNo, .sujinjaJuminNm, .disRegPrson11, .qlfChwidukDt, Ymd)
                    nMsgDisSave(myCon, "H", .sujinjaJuminNo, .sujinjaJuminNm, .preInfant, .qlfChwidukDt, Ymd)
                    nMsgDisSave(myCon, "I", .sujinjaJuminNo, .sujinjaJuminNm, .disRegPrson13, .qlfChwidukDt, Ymd)
                    nMsgDisSave(myCon, "J", .sujinjaJuminNo, .sujinjaJuminNm, .disRegPrson14, .qlfChwidukDt, Ymd)
                    nMsgDisSave(myCon, "K", .sujinjaJuminNo, .sujinjaJuminNm, .disRegPrson15, .qlfChwidukDt, Ymd)
                    nMsgDisSave(myCon, "L", .sujinjaJuminNo, .sujinjaJuminNm, .disRegPrson16, .qlfChwidukDt, Ymd)
                    nMsgDisSave(myCon, "M", .sujinjaJuminNo, .sujinjaJuminNm, .disRegPrson12, .qlfChwidukDt, Ymd)
                    nMsgDisSave(myCon, "N", .sujinjaJuminNo, .sujinjaJuminNm, .disRegPrson17, .qlfChwidukDt, Ymd)
                    nMsgDisSave(myCon, "O", .sujinjaJuminNo, .sujinjaJuminNm, .disRegPrson18, .qlfChwidukDt, Ymd)
                    nMsgDisSave(myCon, "P", .sujinjaJuminNo, .sujinjaJuminNm, .disRegPrson19, .qlfChwidukDt, Ymd)
                    nMsgDisSave(myCon, "Q", .sujinjaJuminNo, .sujinjaJuminNm, .disRegPrson20, .qlfChwidukDt, Ymd)
                    nMsgDisSave(myCon, "R", .sujinjaJuminNo, .sujinjaJuminNm, .slfPreprPrson, .qlfChwidukDt, Ymd)

                    SendMessage = True
                Else
                    message = "에러코드:" & .errorCode & " 에러내용:" & .errorMessage & vbCrLf & "대상환자:" & Suname & vbCrLf & "공단문의전화:1577-1000"
                    SendMessage = False
                End If
            End With
        Else
            ' Reached only when the dialog left sInx at 0 or below.
            message = "선택된 환자가 없습니다.!!"
            SendMessage = False
            GoTo closeSession
        End If

closeSession:

        ' The session is closed before the refill because each getDisRegPrson call builds and
        ' closes its own request through the same shared WS_* state.
        WS_Close()

        ' Without a chosen record there is nothing to refill, and the result is whatever was set
        ' before the jump.
        If SelectedIndex <= 0 Then
            Exit Function
        End If

        ' Refill step: a field that came back blank, but has a stored nmsgdis row active on Ymd,
        ' is queried again at that row's start date. Indexes 6, 7 and 8 are not in this list. The
        ' step runs for any chosen record, including one whose code was not IWS10001.
        With M1R(SelectedIndex)
            ' nMsgDisSeek filters by jumin and date across all indexes and returns Nothing when no
            ' row is active. The index for each field is then picked with DataTable.Select.
            Dim nMsgDmyTb = nMsgDisSeek(myCon, "", .sujinjaJuminNo, .sujinjaJuminNm, Ymd)

            If nMsgDmyTb IsNot Nothing Then
                Dim SelRows() As DataRow

                If Trim(.disRegPrson1) = "" Then
                    SelRows = nMsgDmyTb.Select("ndis_index = '1'")

                    If SelRows.Length > 0 Then
                        ' Only the first matching row's start date is used, and it becomes
                        ' getDisRegPrson's query date.
                        ndisSymd = CStr(SelRows(0).Item("ndis_symd"))

                        ' Argument order matters here. ndisSymd is passed as getDisRegPrson's Ymd,
                        ' the query date; today's Ymd is passed as its originYmd; msgKind fills
                        ' wLocal. For example, if index 1 was stored as starting on day S and
                        ' today's answer is blank, the service is asked about day S and its answer
                        ' for that day is saved again.
                        getDisRegPrson(myCon, sURL, ndisSymd, Saup, Jinchal, YoyangKiho, Jumin, Suname, clientinfo, clientJumin, nhicID, nhicPassWD, Baby, motherJumin, msgKind, motherName, "1", Ymd)
                    End If
                End If
                If Trim(.disRegPrson2) = "" Then
                    SelRows = nMsgDmyTb.Select("ndis_index = '2'")

                    If SelRows.Length > 0 Then
                        ndisSymd = CStr(SelRows(0).Item("ndis_symd"))

                        getDisRegPrson(myCon, sURL, ndisSymd, Saup, Jinchal, YoyangKiho, Jumin, Suname, clientinfo, clientJumin, nhicID, nhicPassWD, Baby, motherJumin, msgKind, motherName, "2", Ymd)
                    End If
                End If
                If Trim(.disRegPrson3) = "" Then
                    SelRows = nMsgDmyTb.Select("ndis_index = '3'")

                    If SelRows.Length > 0 Then
                        ndisSymd = CStr(SelRows(0).Item("ndis_symd"))

                        ' For index 3, if the answer for day S is blank as well, nMsgDisSave ends
                        ' the row that starts on S at today's date through originYmd.
                        getDisRegPrson(myCon, sURL, ndisSymd, Saup, Jinchal, YoyangKiho, Jumin, Suname, clientinfo, clientJumin, nhicID, nhicPassWD, Baby, motherJumin, msgKind, motherName, "3", Ymd)
                    End If
                End If
                If Trim(.disRegPrson4) = "" Then
                    SelRows = nMsgDmyTb.Select("ndis_index = '4'")

                    If SelRows.Length > 0 Then
                        ndisSymd = CStr(SelRows(0).Item("ndis_symd"))

                        getDisRegPrson(myCon, sURL, ndisSymd, Saup, Jinchal, YoyangKiho, Jumin, Suname, clientinfo, clientJumin, nhicID, nhicPassWD, Baby, motherJumin, msgKind, motherName, "4", Ymd)
                    End If
                End If
                If Trim(.disRegPrson5) = "" Then
                    SelRows = nMsgDmyTb.Select("ndis_index = '5'")

                    If SelRows.Length > 0 Then
                        ndisSymd = CStr(SelRows(0).Item("ndis_symd"))

                        getDisRegPrson(myCon, sURL, ndisSymd, Saup, Jinchal, YoyangKiho, Jumin, Suname, clientinfo, clientJumin, nhicID, nhicPassWD, Baby, motherJumin, msgKind, motherName, "5", Ymd)
                    End If
                End If

                If Trim(.disRegPrson9) = "" Then
                    SelRows = nMsgDmyTb.Select("ndis_index = '9'")

                    If SelRows.Length > 0 Then
                        ndisSymd = CStr(SelRows(0).Item("ndis_symd"))

                        getDisRegPrson(myCon, sURL, ndisSymd, Saup, Jinchal, YoyangKiho, Jumin, Suname, clientinfo, clientJumin, nhicID, nhicPassWD, Baby, motherJumin, msgKind, motherName, "9", Ymd)
                    End If
                End If

                ' The dental fields and the rest repeat the same pattern with letter indexes. Each
                ' field tested must stay paired with the same letter used in the nMsgDisSave calls
                ' above.
                If Trim(.dentTop) = "" Then
                    SelRows = nMsgDmyTb.Select("ndis_index = 'A'")

                    If SelRows.Length > 0 Then
                        ndisSymd = CStr(SelRows(0).Item("ndis_symd"))

                        getDisRegPrson(myCon, sURL, ndisSymd, Saup, Jinchal, YoyangKiho, Jumin, Suname, clientinfo, clientJumin, nhicID, nhicPassWD, Baby, motherJumin, msgKind, motherName, "A", Ymd)
                    End If
                End If

                If Trim(.dentBottom) = "" Then
                    SelRows = nMsgDmyTb.Select("ndis_index = 'B'")

                    If SelRows.Length > 0 Then
                        ndisSymd = CStr(SelRows(0).Item("ndis_symd"))
                        getDisRegPrson(myCon, sURL, ndisSymd, Saup, Jinchal, YoyangKiho, Jumin, Suname, clientinfo, clientJumin, nhicID, nhicPassWD, Baby, motherJumin, msgKind, motherName, "B", Ymd)
                    End If
                End If
                If Trim(.dentImpl1) = "" Then
                    SelRows = nMsgDmyTb.Select("ndis_index = 'C'")

                    If SelRows.Length > 0 Then
                        ndisSymd = CStr(SelRows(0).Item("ndis_symd"))
                        getDisRegPrson(myCon, sURL, ndisSymd, Saup, Jinchal, YoyangKiho, Jumin, Suname, clientinfo, clientJumin, nhicID, nhicPassWD, Baby, motherJumin, msgKind, motherName, "C", Ymd)
                    End If
                End If
                If Trim(.dentImpl2) = "" Then
                    SelRows = nMsgDmyTb.Select("ndis_index = 'D'")

                    If SelRows.Length > 0 Then
                        ndisSymd = CStr(SelRows(0).Item("ndis_symd"))
                        getDisRegPrson(myCon, sURL, ndisSymd, Saup, Jinchal, YoyangKiho, Jumin, Suname, clientinfo, clientJumin, nhicID, nhicPassWD, Baby, motherJumin, msgKind, motherName, "D", Ymd)
                    End If
                End If

                If Trim(.disRegPrson10) = "" Then
                    SelRows = nMsgDmyTb.Select("ndis_index = 'E'")

                    If SelRows.Length > 0 Then
                        ndisSymd = CStr(SelRows(0).Item("ndis_symd"))
                        getDisRegPrson(myCon, sURL, ndisSymd, Saup, Jinchal, YoyangKiho, Jumin, Suname, clientinfo, clientJumin, nhicID, nhicPassWD, Baby, motherJumin, msgKind, motherName, "E", Ymd)
                    End If
                End If
                If Trim(.disRegPrson11) = "" Then
                    SelRows = nMsgDmyTb.Select("ndis_index = 'F'")

                    If SelRows.Length > 0 Then
                        ndisSymd = CStr(SelRows(0).Item("ndis_symd"))
                        getDisRegPrson(myCon, sURL, ndisSymd, Saup, Jinchal, YoyangKiho, Jumin, Suname, clientinfo, clientJumin, nhicID, nhicPassWD, Baby, motherJumin, msgKind, motherName, "F", Ymd)
                    End If
                End If

                If Trim(.preInfant) = "" Then
                    SelRows = nMsgDmyTb.Select("ndis_index = 'H'")

                    If SelRows.Length > 0 Then
                        ndisSymd = CStr(SelRows(0).Item("ndis_symd"))
                        getDisRegPrson(myCon, sURL, ndisSymd, Saup, Jinchal, YoyangKiho, Jumin, Suname, clientinfo, clientJumin, nhicID, nhicPassWD, Baby, motherJumin, msgKind, motherName, "H", Ymd)
                    End If
                End If

                If Trim(.disRegPrson13) = "" Then
                    SelRows = nMsgDmyTb.Select("ndis_index = 'I'")

                    If SelRows.Length > 0 Then
                        ndisSymd = CStr(SelRows(0).Item("ndis_symd"))
                        getDisRegPrson(myCon, sURL, ndisSymd, Saup, Jinchal, YoyangKiho, Jumin, Suname, clientinfo, clientJumin, nhicID, nhicPassWD, Baby, motherJumin, msgKind, motherName, "I", Ymd)
                    End If
                End If
                If Trim(.disRegPrson14) = "" Then
                    SelRows = nMsgDmyTb.Select("ndis_index = 'J'")

                    If SelRows.Length > 0 Then
                        ndisSymd = CStr(SelRows(0).Item("ndis_symd"))
                        getDisRegPrson(myCon, sURL, ndisSymd, Saup, Jinchal, YoyangKiho, Jumin, Suname, clientinfo, clientJumin, nhicID, nhicPassWD, Baby, motherJumin, msgKind, motherName, "J", Ymd)
                    End If
                End If
                If Trim(.disRegPrson15) = "" Then
                    SelRows = nMsgDmyTb.Select("ndis_index = 'K'")

                    If SelRows.Length > 0 Then
                        ndisSymd = CStr(SelRows(0).Item("ndis_symd"))
                        getDisRegPrson(myCon, sURL, ndisSymd, Saup, Jinchal, YoyangKiho, Jumin, Suname, clientinfo, clientJumin, nhicID, nhicPassWD, Baby, motherJumin, msgKind, motherName, "K", Ymd)
                    End If
                End If
                If Trim(.disRegPrson16) = "" Then
                    SelRows = nMsgDmyTb.Select("ndis_index = 'L'")

                    If SelRows.Length > 0 Then
                        ndisSymd = CStr(SelRows(0).Item("ndis_symd"))
                        getDisRegPrson(myCon, sURL, ndisSymd, Saup, Jinchal, YoyangKiho, Jumin, Suname, clientinfo, clientJumin, nhicID, nhicPassWD, Baby, motherJumin, msgKind, motherName, "L", Ymd)
                    End If
                End If
                If Trim(.disRegPrson12) = "" Then
                    SelRows = nMsgDmyTb.Select("ndis_index = 'M'")

                    If SelRows.Length > 0 Then
                        ndisSymd = CStr(SelRows(0).Item("ndis_symd"))
                        getDisRegPrson(myCon, sURL, ndisSymd, Saup, Jinchal, YoyangKiho, Jumin, Suname, clientinfo, clientJumin, nhicID, nhicPassWD, Baby, motherJumin, msgKind, motherName, "M", Ymd)
                    End If
                End If
                If Trim(.disRegPrson17) = "" Then
                    SelRows = nMsgDmyTb.Select("ndis_index = 'N'")

                    If SelRows.Length > 0 Then
                        ndisSymd = CStr(SelRows(0).Item("ndis_symd"))
                        getDisRegPrson(myCon, sURL, ndisSymd, Saup, Jinchal, YoyangKiho, Jumin, Suname, clientinfo, clientJumin, nhicID, nhicPassWD, Baby, motherJumin, msgKind, motherName, "N", Ymd)
                    End If
                End If
                If Trim(.disRegPrson18) = "" Then
                    SelRows = nMsgDmyTb.Select("ndis_index = 'O'")

                    If SelRows.Length > 0 Then
                        ndisSymd = CStr(SelRows(0).Item("ndis_symd"))
                        getDisRegPrson(myCon, sURL, ndisSymd, Saup, Jinchal, YoyangKiho, Jumin, Suname, clientinfo, clientJumin, nhicID, nhicPassWD, Baby, motherJumin, msgKind, motherName, "O", Ymd)
                    End If
                End If
                If Trim(.disRegPrson19) = "" Then
                    SelRows = nMsgDmyTb.Select("ndis_index = 'P'")

                    If SelRows.Length > 0 Then
                        ndisSymd = CStr(SelRows(0).Item("ndis_symd"))
                        getDisRegPrson(myCon, sURL, ndisSymd, Saup, Jinchal, YoyangKiho, Jumin, Suname, clientinfo, clientJumin, nhicID, nhicPassWD, Baby, motherJumin, msgKind, motherName, "P", Ymd)
                    End If
                End If
                If Trim(.disRegPrson20) = "" Then
                    SelRows = nMsgDmyTb.Select("ndis_index = 'Q'")

                    If SelRows.Length > 0 Then
                        ndisSymd = CStr(SelRows(0).Item("ndis_symd"))
                        getDisRegPrson(myCon, sURL, ndisSymd, Saup, Jinchal, YoyangKiho, Jumin, Suname, clientinfo, clientJumin, nhicID, nhicPassWD, Baby, motherJumin, msgKind, motherName, "Q", Ymd)
                    End If
                End If
                ' The final pair is slfPreprPrson with index R.
                If Trim(.slfPreprPrson) = "" Then
                    SelRows = nMsgDmyTb.Select("ndis_index = 'R'")

                    If SelRows.Length > 0 Then
                        ndisSymd = CStr(SelRows(0).Item("ndis_symd"))
                        getDisRegPrson(myCon, sURL, ndisSymd, Saup, Jinchal, YoyangKiho, Jumin, Suname, clientinfo, clientJumin, nhicID, nhicPassWD, Baby, motherJumin, msgKind, motherName, "R", Ymd)
                    End If
                End If

            End If
        End With
    End Function

    ''' <summary>
    ''' Wrapper for callers that pass separate arguments. It runs SendMessage and, when that
    ''' succeeded, copies the id and name of the selected record (Msg2Data) back unless Baby is 1.
    ''' Any error text is shown in a message box.
    ''' </summary>
    Public Function SendMessage1(ByVal tCon As MySqlConnection,
                                 ByVal tWsrec As SuRec,
                                 ByVal tWksrec() As KwaSuRec,
                                 ByVal Ymd As String,
                                 ByVal Saup As String,
                                 ByVal Jinchal As String,
                                 ByVal YoyangKiho As String,
                                 ByRef Jumin As String,
                                 ByRef Suname As String,
                                 Optional ByVal Baby As String = "",
                                 Optional ByVal motherJumin As String = "",
                                 Optional ByVal motherName As String = "",
                                 Optional ByVal bPath As String = "",
                                 Optional ByVal patCheck As String = "",
                                 Optional ByVal QRCode As String = "",
                                 Optional ByRef idCfrExcepYn As String = "N") As Boolean

        ' Copies every argument into a fresh dto. IsDeskCalled and IsOnlyCheckFromDesk are not set
        ' here, so the dto's own defaults decide whether the dialog can open and whether
        ' check-only mode applies.
        Dim dto As New SendMessageDto
        Dim message As String = Nothing
        dto.Ymd = Ymd
        dto.Saup = Saup
        dto.Jinchal = Jinchal
        dto.YoyangKiho = YoyangKiho
        dto.Jumin = Jumin
        dto.Suname = Suname
        dto.Baby = Baby
        dto.MotherJumin = motherJumin
        dto.MotherName = motherName
        dto.PatCheck = patCheck
        dto.QRCode = QRCode
        dto.idCfrExcepYn = idCfrExcepYn
        Dim ret = Me.SendMessage(dto, message)
        ' Jumin and Suname are written back only on success and only when Baby is not "1", so for
        ' a baby the caller keeps its own values.
        If Baby <> "1" And ret Then
            Jumin = dto.Msg2Data.sujinjaJuminNo
            Suname = dto.Msg2Data.sujinjaJuminNm
        End If
        ' idCfrExcepYn is written back on every path. If the query failed before any record was
        ' read, it still holds the value passed in.
        idCfrExcepYn = dto.idCfrExcepYn
        If String.IsNullOrEmpty(message) = False Then
            MsgBox(message)
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Returns the patient's nmsgdis rows, for every index, whose range covers Ymd, or Nothing when
    ''' there are none. The end date is exclusive, so a row ending exactly on Ymd is left out.
    ''' </summary>
    Private Function nMsgDisSeek(ByVal tCon As MySqlConnection, ByVal ndisIndex As String, ByVal ndisJumin As String, ByVal ndisSuname As String, ByVal Ymd As String) As DataTable
        Dim vSql As String
        Dim nMsgDmyTb As DataTable

        nMsgDisSeek = Nothing

        vSql = " SELECT * FROM nmsgdis "
        ' 주민번호로만 검색
        vSql = vSql & " WHERE ndis_jumin = " & Encryptsql(ndisJumin) & " "
        vSql = vSql & " AND ndis_symd <= '" & SqlEsc(Ymd) & "' "
        vSql = vSql & " AND ndis_eymd > '" & SqlEsc(Ymd) & "' "

        nMsgDmyTb = My_SELECT(myCon, vSql, WSREC.DBDir)

        ' An empty table becomes Nothing, which SendMessage tests for before filtering by index.
        If nMsgDmyTb.Rows.Count = 0 Then
            nMsgDisSeek = Nothing
        Else
            nMsgDisSeek = nMsgDmyTb
        End If

        Return nMsgDisSeek
    End Function

    ''' <summary>
    ''' Keeps nmsgdis in step with one registration string. A blank string can close an open row for
    ''' indexes 1 and 3. A filled string is cut into fixed-width parts by index. The parts then
    ''' update the row with the same start date, or shorten an overlapping row and insert a new one,
    ''' or are simply inserted. Rows are keyed by index, jumin and start date, and end dates are
    ''' exclusive. Database errors inside the Try blocks are caught and ignored, so callers get no
    ''' result.
    ''' </summary>
    Private Sub nMsgDisSave(
        ByVal tCon As MySqlConnection,
        ByVal ndisIndex As String,
        ByVal ndisJumin As String,
        ByVal ndisSuname As String,
        ByVal disRegPrson As String,
        ByVal Inymd As String,
        ByVal Ymd As String,
        Optional ByVal Yuhyung As String = "",
        Optional ByVal obstYn As String = "",
        Optional ByVal disRegPrson2 As String = "",
        Optional ByVal originYmd As String = ""
        )

        Dim ndisSymd As String = ""
        Dim ndisEymd As String = ""
        Dim ndisSpecial As String
        Dim ndisGongsang As String
        Dim ndisJongbl As String
        Dim ndisNumber As String

        ' Slots 1 to 5 and 1 to 14 are used, and slot 0 of each array stays empty.
        Dim ndisSkCode(5) As String
        Dim ndisJymd(14) As String

        Dim vSql As String

        Dim nMsgDmyTb As DataTable

        Dim SymdSeek As String
        Dim i As Integer

        ReDim ndisSkCode(5)
        ReDim ndisJymd(14)

        ' For a blank field, Inymd must first form a valid date when its digits are shown as
        ' 0000-00-00. An empty Inymd gives 0000-00-00 and 12345678 gives 1234-56-78; neither is a
        ' date, so the method returns without changes.
        If Trim(disRegPrson) = "" Then
            If Not IsDate(Format(Val(Inymd), "0000-00-00")) Then
                Exit Sub
            End If

            Try
                Select Case UCase(ndisIndex)
                    Case "1", "3"
                        ' For indexes 1 and 3, unless Yuhyung is "04", the row active on Inymd
                        ' gets Inymd as its end and no longer covers later dates. Other indexes
                        ' make no change for a blank field.
                        If Trim(Yuhyung) <> "04" Then
                            vSql = " UPDATE nmsgdis SET "
                            vSql = vSql & " ndis_eymd = '" & SqlEsc(Inymd) & "' "
                            vSql = vSql & " WHERE ndis_index = '" & SqlEsc(ndisIndex) & "' "
                            vSql = vSql & " AND ndis_jumin = " & Encryptsql(ndisJumin) & " "
                            vSql = vSql & " AND ndis_symd <= '" & SqlEsc(Inymd) & "' "
                            vSql = vSql & " AND ndis_eymd > '" & SqlEsc(Inymd) & "' "

                            My_EXECUTE(tCon, vSql, "")
                        End If

                        Select Case UCase(ndisIndex)
                            Case "3"
                                ' For index 3, when originYmd is given (the refill path), the row
                                ' starting exactly on Ymd, the refill's query date, is also ended
                                ' at originYmd if it still ran past that date. An invalid
                                ' originYmd stops the method here.
                                If Trim(originYmd) <> "" Then
                                    If IsDate(Format(Val(originYmd), "0000-00-00")) = False Then
                                        Exit Sub
                                    End If
                                    vSql = " UPDATE nmsgdis SET "
                                    vSql = vSql & " ndis_eymd = '" & SqlEsc(originYmd) & "' "
                                    vSql = vSql & " WHERE ndis_index = '" & SqlEsc(ndisIndex) & "' "
                                    vSql = vSql & " AND ndis_jumin = " & Encryptsql(ndisJumin) & " "
                                    vSql = vSql & " AND ndis_symd = '" & SqlEsc(Ymd) & "' "
                                    vSql = vSql & " AND ndis_eymd > '" & SqlEsc(originYmd) & "' "

                                    My_EXECUTE(tCon, vSql, "")
                                End If
                        End Select
                End Select
            Catch ex As Exception
            End Try
        Else
            ' For a filled field, all parts start empty and ndisGongsang starts at "0", so indexes
            ' that do not set a part store these defaults.
            For i = 1 To 5
                ndisSkCode(i) = ""
            Next i
            For i = 1 To 14
                ndisJymd(i) = ""
            Next i

            ndisSpecial = ""
            ndisGongsang = "0"
            ndisJongbl = ""
            ndisNumber = ""

            ndisJongbl = ""

            Select Case UCase(ndisIndex)
                Case "1"
                    ' Index 1: character 1 is ndis_gongsang, upper-cased; 5 to 12 is the start and
                    ' 13 to 20 the end. Then come five 5-character codes from position 21. Code i
                    ' starts at 21 + (i - 1) * 5, so code 3 covers 31 to 35.
                    ndisGongsang = UCase(Mid(disRegPrson, 1, 1))
                    ndisSymd = Mid(disRegPrson, 5, 8)
                    ndisEymd = Mid(disRegPrson, 13, 8)
                    If Trim(ndisEymd) = "" Then
                        ndisEymd = "99991231"
                    End If
                    For i = 1 To 5
                        ndisSkCode(i) = Mid(disRegPrson, 21 + (i - 1) * 5, 5)
                    Next
                Case "2", "9", "F"
                    ' Indexes 2, 9 and F: 1 to 4 is the special code, 5 to 19 the number, 20 to 27
                    ' the start and 28 to 35 the end. 36 to 45 is the first code and 46 to 47 the
                    ' second.
                    ndisSpecial = Mid(disRegPrson, 1, 4)
                    ndisNumber = Mid(disRegPrson, 5, 15)
                    ndisSymd = Mid(disRegPrson, 20, 8)
                    ndisEymd = Mid(disRegPrson, 28, 8)
                    ndisSkCode(1) = Mid(disRegPrson, 36, 10)
                    ndisSkCode(2) = Mid(disRegPrson, 46, 2)
                Case "3"
                    ' Index 3 repeats the E-to-F rewrite when obstYn is Y and rebuilds
                    ' disRegPrson. It then reads the start from 5, the end from 13 and a
                    ' one-character Jongbl at 21.
                    ndisGongsang = UCase(Mid(disRegPrson, 1, 1))
                    Select Case UCase(ndisGongsang)
                        Case "E"
                            If UCase(obstYn) = "Y" Then
                                ndisGongsang = "F"
                                disRegPrson = ndisGongsang & Mid(disRegPrson, 2)
                            End If
                    End Select

                    ndisSymd = Mid(disRegPrson, 5, 8)
                    ndisEymd = Mid(disRegPrson, 13, 8)
                    If Trim(ndisEymd) = "" Then
                        ndisEymd = "99991231"
                    End If
                    ndisJongbl = Mid(disRegPrson, 21, 1)
                Case "4", "I", "J", "K", "L"
                    ndisSpecial = Mid(disRegPrson, 1, 4)
                    ndisNumber = Mid(disRegPrson, 5, 15)
                    ndisSymd = Mid(disRegPrson, 20, 8)
                    ndisEymd = Mid(disRegPrson, 28, 8)
                    If Trim(ndisEymd) = "" Then
                        ndisEymd = "99991231"
                    End If
                    ndisSkCode(1) = Mid(disRegPrson, 36, 10)
                    ndisSkCode(2) = Mid(disRegPrson, 46, 2)
                    ndisSkCode(3) = Mid(disRegPrson, 48, 1)
                Case "5"
                    ' Index 5 follows index 2 up to the end date, then has five 5-character codes
                    ' from 36, the last at 56 to 60.
                    ndisSpecial = Mid(disRegPrson, 1, 4)
                    ndisNumber = Mid(disRegPrson, 5, 15)
                    ndisSymd = Mid(disRegPrson, 20, 8)
                    ndisEymd = Mid(disRegPrson, 28, 8)
                    If Trim(ndisEymd) = "" Then
                        ndisEymd = "99991231"
                    End If
                    For i = 1 To 5
                        ndisSkCode(i) = Mid(disRegPrson, 36 + (i - 1) * 5, 5)
                    Next
                Case "6"
                    ' Index 6 takes its special code from the first two characters of
                    ' disRegPrson2, which callers fill with diabetesCd, and its start from the
                    ' first eight characters of disRegPrson.
                    ndisSpecial = Mid(disRegPrson2, 1, 2)
                    ndisSymd = Mid(disRegPrson, 1, 8)
                    ndisEymd = "99991231"
                Case "7"
                    ndisSymd = Mid(disRegPrson, 1, 8)
                    ndisEymd = Mid(disRegPrson, 9, 8)
                Case "8"
                    ndisSymd = Mid(disRegPrson, 1, 8)
                    ndisEymd = "99991231"
                Case "A", "B"
                    ' A and B: a 15-character number, an 8-character special code, two extra dates
                    ' at 24 and 32, the start at 40 and the end at 48. C and D shift the same
                    ' fields by three because their number has 18 characters.
                    ndisNumber = Mid(disRegPrson, 1, 15)
                    ndisSpecial = Mid(disRegPrson, 16, 8)
                    ndisJymd(1) = Mid(disRegPrson, 24, 8)
                    ndisJymd(2) = Mid(disRegPrson, 32, 8)
                    ndisSymd = Mid(disRegPrson, 40, 8)
                    ndisEymd = Mid(disRegPrson, 48, 8)
                Case "C", "D"
                    ndisNumber = Mid(disRegPrson, 1, 18)
                    ndisSpecial = Mid(disRegPrson, 19, 8)
                    ndisJymd(1) = Mid(disRegPrson, 27, 8)
                    ndisJymd(2) = Mid(disRegPrson, 35, 8)
                    ndisSymd = Mid(disRegPrson, 43, 8)
                    ndisEymd = Mid(disRegPrson, 51, 8)
                Case "E", "O", "P", "Q"
                    ' E, O, P and Q follow the index 2 layout, but their second code has 3
                    ' characters, at 46 to 48.
                    ndisSpecial = Mid(disRegPrson, 1, 4)
                    ndisNumber = Mid(disRegPrson, 5, 15)
                    ndisSymd = Mid(disRegPrson, 20, 8)
                    ndisEymd = Mid(disRegPrson, 28, 8)
                    ndisSkCode(1) = Mid(disRegPrson, 36, 10)
                    ndisSkCode(2) = Mid(disRegPrson, 46, 3)
                Case "H"
                    ' H: a 10-character number, the start at 11 and the end at 19.
                    ndisNumber = Mid(disRegPrson, 1, 10)
                    ndisSymd = Mid(disRegPrson, 11, 8)
                    ndisEymd = Mid(disRegPrson, 19, 8)
                Case "M"
                    ' M is cut with HMid, not Mid: special code 1 to 4, number 5 to 14, start at
                    ' 15 and end at 23. Codes of 10, 40 and 8 characters follow at 31, 41 and 81.
                    ndisSpecial = HMid(disRegPrson, 1, 4, False)
                    ndisNumber = HMid(disRegPrson, 5, 10, False)
                    ndisSymd = HMid(disRegPrson, 15, 8, False)
                    ndisEymd = HMid(disRegPrson, 23, 8, False)
                    If Trim(ndisEymd) = "" Then
                        ndisEymd = "99991231"
                    End If
                    ndisSkCode(1) = HMid(disRegPrson, 31, 10, False)
                    ndisSkCode(2) = HMid(disRegPrson, 41, 40, False)
                    ndisSkCode(3) = HMid(disRegPrson, 81, 8, False)
                Case "N"
                    ' N mixes Mid and HMid: special code 1 to 4, first code 5 to 14, a 2-character
                    ' code at 15 and the number at 17 to 31. The start is at 32 and the end at 40.
                    ' Two 8-character codes follow at 48 and 56, and two 3-character values at 64
                    ' and 67 are stored as the first two extra dates.
                    ndisSpecial = Mid(disRegPrson, 1, 4)
                    ndisSkCode(1) = Mid(disRegPrson, 5, 10)
                    ndisSkCode(2) = HMid(disRegPrson, 15, 2, False)
                    ndisNumber = Mid(disRegPrson, 17, 15)
                    ndisSymd = Mid(disRegPrson, 32, 8)
                    ndisEymd = Mid(disRegPrson, 40, 8)
                    If Trim(ndisEymd) = "" Then
                        ndisEymd = "99991231"
                    End If
                    ndisSkCode(3) = HMid(disRegPrson, 48, 8, False)
                    ndisSkCode(4) = HMid(disRegPrson, 56, 8, False)
                    ndisJymd(1) = Mid(disRegPrson, 64, 3)
                    ndisJymd(2) = Mid(disRegPrson, 67, 3)
                Case "R"
                    ' R: special code 1 to 4, then the start at 5 and the end at 13, both cut with
                    ' HMid.
                    ndisSpecial = Mid(disRegPrson, 1, 4)
                    ndisSymd = HMid(disRegPrson, 5, 8, False)
                    ndisEymd = HMid(disRegPrson, 13, 8, False)
                Case Else
                    ' An index with no layout, such as G, leaves the table untouched.
                    Exit Sub
            End Select

            ' First looks for a row with exactly this start date; when one exists, it is updated
            ' in place further down.
            vSql = " SELECT * FROM nmsgdis "
            vSql = vSql & " WHERE ndis_index = '" & SqlEsc(ndisIndex) & "' "
            vSql = vSql & " AND ndis_jumin = " & Encryptsql(ndisJumin) & " "
            vSql = vSql & " AND ndis_symd = '" & SqlEsc(ndisSymd) & "' "

            Dim nMsgDmyTb2 = My_SELECT(myCon, vSql, WSREC.DBDir)

            If nMsgDmyTb2.Rows.Count = 0 Then
                ' Otherwise, looks for a row whose range covers the new start date.
                vSql = " SELECT * FROM nmsgdis "
                vSql = vSql & " WHERE ndis_index = '" & SqlEsc(ndisIndex) & "' "
                vSql = vSql & " AND ndis_jumin = " & Encryptsql(ndisJumin) & " "
                vSql = vSql & " AND ndis_symd <= '" & SqlEsc(ndisSymd) & "' "
                vSql = vSql & " AND ndis_eymd > '" & SqlEsc(ndisSymd) & "' "

                nMsgDmyTb = My_SELECT(myCon, vSql, WSREC.DBDir)

                If nMsgDmyTb.Rows.Count = 0 Then
                    ' No overlap: the parsed row is inserted with all 5 codes and all 14 extra
                    ' dates, empty ones included, and with SETUP237 as ndis_enctype.
                    vSql = " REPLACE INTO nmsgdis "
                    vSql = vSql & " ( ndis_index, ndis_jumin, ndis_symd, ndis_eymd, ndis_suname, ndis_specialkiho, ndis_gongsang, ndis_jongbl, ndis_number, ndis_skcode1, ndis_skcode2, ndis_skcode3, "
                    vSql = vSql & " ndis_skcode4, ndis_skcode5, ndis_jymd01, ndis_jymd02, ndis_jymd03, ndis_jymd04, ndis_jymd05, ndis_jymd06, ndis_jymd07, ndis_jymd08, ndis_jymd09, ndis_jymd10, "
                    vSql = vSql & " ndis_jymd11, ndis_jymd12, ndis_jymd13, ndis_jymd14, ndis_etc1, ndis_etc2, ndis_etc3, ndis_etc4, ndis_etc5, ndis_enctype )  "
                    vSql = vSql & " VALUES ( "
                    vSql = vSql & " '" & SqlEsc(ndisIndex) & "', " & Encryptsql(ndisJumin) & ", '" & SqlEsc(ndisSymd) & "', '" & SqlEsc(ndisEymd) & "', '" & SqlEsc(ndisSuname) & "', "
                    vSql = vSql & " '" & SqlEsc(ndisSpecial) & "', '" & SqlEsc(ndisGongsang) & "', '" & SqlEsc(ndisJongbl) & "', '" & SqlEsc(ndisNumber) & "', '" & SqlEsc(ndisSkCode(1)) & "', '" & SqlEsc(ndisSkCode(2)) & "', '" & SqlEsc(ndisSkCode(3)) & "', "
                    vSql = vSql & " '" & SqlEsc(ndisSkCode(4)) & "', '" & SqlEsc(ndisSkCode(5)) & "', '" & SqlEsc(ndisJymd(1)) & "', '" & SqlEsc(ndisJymd(2)) & "', '" & SqlEsc(ndisJymd(3)) & "', '" & SqlEsc(ndisJymd(4)) & "', '" & SqlEsc(ndisJymd(5)) & "', '" & SqlEsc(ndisJymd(6)) & "', "
                    vSql = vSql & " '" & SqlEsc(ndisJymd(7)) & "', '" & SqlEsc(ndisJymd(8)) & "', '" & SqlEsc(ndisJymd(9)) & "', '" & SqlEsc(ndisJymd(10)) & "', '" & SqlEsc(ndisJymd(11)) & "', '" & SqlEsc(ndisJymd(12)) & "', '" & SqlEsc(ndisJymd(13)) & "', '" & SqlEsc(ndisJymd(14)) & "', "
                    vSql = vSql & " '', '', '', '', '', '" & SqlEsc(SETUP237) & "' ) "

                    My_EXECUTE(tCon, vSql, "")
                Else
                    ' Overlap: the first covering row is cut to end at the new start date and
                    ' given the current name, then the new row is inserted. For example, an
                    ' open-ended row from day 1 met by a new start on day 10 now ends on day 10,
                    ' and the new row starts there.
                    Dim rows As DataRow()
                    rows = nMsgDmyTb.Select()
                    Try
                        SymdSeek = Trim(rows(0).Item("ndis_symd") & "")

                        vSql = " UPDATE nmsgdis SET "
                        vSql = vSql & " ndis_eymd = '" & SqlEsc(ndisSymd) & "', "
                        vSql = vSql & " ndis_suname = '" & SqlEsc(ndisSuname) & "' "
                        vSql = vSql & " WHERE ndis_index = '" & SqlEsc(ndisIndex) & "' "
                        vSql = vSql & " AND ndis_jumin = " & Encryptsql(ndisJumin) & " "
                        vSql = vSql & " AND ndis_symd = '" & SqlEsc(SymdSeek) & "' "

                        My_EXECUTE(tCon, vSql, "")

                        vSql = " REPLACE INTO nmsgdis "
                        vSql = vSql & " ( ndis_index, ndis_jumin, ndis_symd, ndis_eymd, ndis_suname, ndis_specialkiho, ndis_gongsang, ndis_jongbl, ndis_number, ndis_skcode1, ndis_skcode2, ndis_skcode3, "
                        vSql = vSql & " ndis_skcode4, ndis_skcode5, ndis_jymd01, ndis_jymd02, ndis_jymd03, ndis_jymd04, ndis_jymd05, ndis_jymd06, ndis_jymd07, ndis_jymd08, ndis_jymd09, ndis_jymd10, "
                        vSql = vSql & " ndis_jymd11, ndis_jymd12, ndis_jymd13, ndis_jymd14, ndis_etc1, ndis_etc2, ndis_etc3, ndis_etc4, ndis_etc5, ndis_enctype )  "
                        vSql = vSql & " VALUES ( "
                        vSql = vSql & " '" & SqlEsc(ndisIndex) & "', " & Encryptsql(ndisJumin) & ", '" & SqlEsc(ndisSymd) & "', '" & SqlEsc(ndisEymd) & "', '" & SqlEsc(ndisSuname) & "', "
                        vSql = vSql & " '" & SqlEsc(ndisSpecial) & "', '" & SqlEsc(ndisGongsang) & "', '" & SqlEsc(ndisJongbl) & "', '" & SqlEsc(ndisNumber) & "', '" & SqlEsc(ndisSkCode(1)) & "', '" & SqlEsc(ndisSkCode(2)) & "', '" & SqlEsc(ndisSkCode(3)) & "', "
                        vSql = vSql & " '" & SqlEsc(ndisSkCode(4)) & "', '" & SqlEsc(ndisSkCode(5)) & "', '" & SqlEsc(ndisJymd(1)) & "', '" & SqlEsc(ndisJymd(2)) & "', '" & SqlEsc(ndisJymd(3)) & "', '" & SqlEsc(ndisJymd(4)) & "', '" & SqlEsc(ndisJymd(5)) & "', '" & SqlEsc(ndisJymd(6)) & "', "
                        vSql = vSql & " '" & SqlEsc(ndisJymd(7)) & "', '" & SqlEsc(ndisJymd(8)) & "', '" & SqlEsc(ndisJymd(9)) & "', '" & SqlEsc(ndisJymd(10)) & "', '" & SqlEsc(ndisJymd(11)) & "', '" & SqlEsc(ndisJymd(12)) & "', '" & SqlEsc(ndisJymd(13)) & "', '" & SqlEsc(ndisJymd(14)) & "', "
                        vSql = vSql & " '', '', '', '', '', '" & SqlEsc(SETUP237) & "' ) "

                        My_EXECUTE(tCon, vSql, "")
                    Catch ex As Exception
                    End Try
                End If
            Else
                ' Same start date: only the special code, gongsang, Jongbl, number, end date and
                ' name are refreshed. Codes, extra dates and enctype keep their stored values.
                Try
                    vSql = " UPDATE nmsgdis SET "
                    vSql = vSql & " ndis_specialkiho = '" & SqlEsc(ndisSpecial) & "', "
                    vSql = vSql & " ndis_gongsang = '" & SqlEsc(ndisGongsang) & "', "
                    vSql = vSql & " ndis_jongbl = '" & SqlEsc(ndisJongbl) & "', "
                    vSql = vSql & " ndis_number = '" & SqlEsc(ndisNumber) & "', "
                    vSql = vSql & " ndis_eymd = '" & SqlEsc(ndisEymd) & "', "
                    vSql = vSql & " ndis_suname = '" & SqlEsc(ndisSuname) & "' "
                    vSql = vSql & " WHERE ndis_index = '" & SqlEsc(ndisIndex) & "' "
                    vSql = vSql & " AND ndis_jumin = " & Encryptsql(ndisJumin) & " "
                    vSql = vSql & " AND ndis_symd = '" & SqlEsc(ndisSymd) & "' "

                    My_EXECUTE(tCon, vSql, "")
                Catch ex As Exception
                End Try
            End If

        End If
    End Sub

    ''' <summary>
    ''' Asks the service about one date, Ymd, and stores one registration field, picked by
    ''' ndisIndex, through nMsgDisSave for each matching record. When the query fails it returns
    ''' False without touching nmsgdis; otherwise it returns True. SendMessage's refill passes a
    ''' stored start date as Ymd and today's date as originYmd.
    ''' </summary>
    Function getDisRegPrson(ByVal tCon As MySqlConnection, ByVal sURL As String, ByVal Ymd As String, ByVal Saup As String, ByVal Jinchal As String, ByVal YoyangKiho As String, ByVal Jumin As String, ByVal Suname As String, ByVal clientInfo As String, ByVal clientJumin As String, ByVal nhicID As String, ByVal nhicPassWD As String, Optional ByVal Baby As String = "", Optional ByVal motherJumin As String = "", Optional ByVal wLocal As String = "", Optional ByVal motherName As String = "", Optional ByVal ndisIndex As String = "", Optional ByVal originYmd As String = "") As Boolean

        ' SETUP237 is reloaded because nMsgDisSave stores it in every row it inserts.
        SETUP237 = ServerSetupRead("00", "171")

        ChDir(BasePath)

        Dim i As Integer

        Dim vRet As Integer

        Dim ggQlfType As String
        Dim ggYuhyung As String
        Dim ggSymd As String

        Dim basDisRegPrson As String
        Dim ggObstYn As String

        WS_AddParam("msgType", "M1")
        WS_AddParam("ykiho", YoyangKiho)

        Dim wsSuname As String

        ' A baby is queried under the mother's id and name, but the rows below are saved under the
        ' Jumin argument.
        If Trim(Baby) = "1" Then
            WS_AddParam("sujinjaJuminNo", motherJumin)
            WS_AddParam("sujinjaJuminNm", motherName)
        Else
            WS_AddParam("sujinjaJuminNo", Jumin)
            WS_AddParam("sujinjaJuminNm", Suname)
        End If

        ' diagDt is the date being refilled. Unlike SendMessage, this request sends no idYN
        ' parameter.
        WS_AddParam("diagDt", Ymd)
        WS_AddParam("clientInfo", clientInfo)
        WS_AddParam("operatorJuminNo", "")

        vRet = CertificationLogin(sURL)

        ' The raw record count, or the failure value, is logged before it is checked.
        ErrLog2(CStr(vRet), False)

        If vRet < 1 Then
            getDisRegPrson = False
            WS_Close()
            Exit Function
        End If

        ' Every record whose name matches, or every record for a baby, is processed; the loop does
        ' not stop at the first match.
        For i = 1 To vRet
            wsSuname = GetWsValue(i, "sujinjaJuminNm")
            ggQlfType = GetWsValue(i, "qlfType")
            ggSymd = GetWsValue(i, "qlfChwidukDt")
            ggObstYn = GetWsValue(i, "obstYn")

            If Trim(wsSuname) = Trim(Suname) Or Trim(Baby) = "1" Then
                ' ggYuhyung holds the 04/05/06 group and is passed as nMsgDisSave's Yuhyung
                ' argument. Only indexes 1 and 3 act on it, and only when the field is empty.
                Select Case Trim(ggQlfType)
                    Case "1", "2", "4", "5", "6"
                        ggYuhyung = "04"
                    Case "7"
                        ggYuhyung = "05"
                    Case "8"
                        ggYuhyung = "05"
                    Case Else
                        ggYuhyung = "06"
                End Select

                ' The index-to-field pairs match SendMessage's nMsgDisSave calls, plus index 6,
                ' which the refill step never requests. The query date becomes nMsgDisSave's Ymd,
                ' and qlfChwidukDt becomes its Inymd.
                Select Case UCase(ndisIndex)
                    Case "1"
                        basDisRegPrson = GetWsValue(i, "disRegPrson1")
                        nMsgDisSave(tCon, "1", Jumin, wsSuname, basDisRegPrson, ggSymd, Ymd, ggYuhyung, , , originYmd)
                    Case "2"
                        basDisRegPrson = GetWsValue(i, "disRegPrson2")
                        nMsgDisSave(tCon, "2", Jumin, wsSuname, basDisRegPrson, ggSymd, Ymd, , , , originYmd)
                    Case "3"
                        basDisRegPrson = GetWsValue(i, "disRegPrson3")
                        ' Applies the same E-to-F rewrite of disRegPrson3 as SendMessage when
                        ' obstYn is Y.
                        If UCase(ggObstYn) = "Y" Then
                            If UCase(Mid(basDisRegPrson, 1, 1)) = "E" Then
                                basDisRegPrson = "F" & Mid(basDisRegPrson, 2)
                            End If
                        End If
                        nMsgDisSave(tCon, "3", Jumin, wsSuname, basDisRegPrson, ggSymd, Ymd, ggYuhyung, ggObstYn, , originYmd)
                    Case "4"
                        basDisRegPrson = GetWsValue(i, "disRegPrson4")
                        nMsgDisSave(tCon, "4", Jumin, wsSuname, basDisRegPrson, ggSymd, Ymd, ggYuhyung, , , originYmd)
                    Case "5"
                        basDisRegPrson = GetWsValue(i, "disRegPrson5")
                        nMsgDisSave(tCon, "5", Jumin, wsSuname, basDisRegPrson, ggSymd, Ymd, , , , originYmd)
                    Case "6"
                        basDisRegPrson = GetWsValue(i, "disRegPrson6")
                        Dim diabetesCd = GetWsValue(i, "diabetesCd")
                        nMsgDisSave(tCon, "6", Jumin, wsSuname, basDisRegPrson, ggSymd, Ymd, , , diabetesCd, originYmd)
                    Case "9"
                        basDisRegPrson = GetWsValue(i, "disRegPrson9")
                        nMsgDisSave(tCon, "9", Jumin, wsSuname, basDisRegPrson, ggSymd, Ymd, , , , originYmd)
                    Case "A"
                        basDisRegPrson = GetWsValue(i, "dentTop")
                        nMsgDisSave(tCon, ndisIndex, Jumin, wsSuname, basDisRegPrson, ggSymd, Ymd, , , , originYmd)
                    Case "B"
                        basDisRegPrson = GetWsValue(i, "dentBottom")
                        nMsgDisSave(tCon, ndisIndex, Jumin, wsSuname, basDisRegPrson, ggSymd, Ymd, , , , originYmd)
                    Case "C"
                        basDisRegPrson = GetWsValue(i, "dentImpl1")
                        nMsgDisSave(tCon, ndisIndex, Jumin, wsSuname, basDisRegPrson, ggSymd, Ymd, , , , originYmd)
                    Case "D"
                        basDisRegPrson = GetWsValue(i, "dentImpl2")
                        nMsgDisSave(tCon, ndisIndex, Jumin, wsSuname, basDisRegPrson, ggSymd, Ymd, , , , originYmd)
                    Case "E"
                        basDisRegPrson = GetWsValue(i, "disRegPrson10")
                        nMsgDisSave(tCon, "E", Jumin, wsSuname, basDisRegPrson, ggSymd, Ymd, , , , originYmd)
                    Case "F"
                        basDisRegPrson = GetWsValue(i, "disRegPrson11")
                        nMsgDisSave(tCon, "F", Jumin, wsSuname, basDisRegPrson, ggSymd, Ymd, , , , originYmd)
                    Case "H"
                        basDisRegPrson = GetWsValue(i, "preInfant")
                        nMsgDisSave(tCon, "H", Jumin, wsSuname, basDisRegPrson, ggSymd, Ymd, , , , originYmd)
                    Case "I"
                        basDisRegPrson = GetWsValue(i, "disRegPrson13")
                        nMsgDisSave(tCon, "I", Jumin, wsSuname, basDisRegPrson, ggSymd, Ymd, ggYuhyung, , , originYmd)
                    Case "J"
                        basDisRegPrson = GetWsValue(i, "disRegPrson14")
                        nMsgDisSave(tCon, "J", Jumin, wsSuname, basDisRegPrson, ggSymd, Ymd, ggYuhyung, , , originYmd)
                    Case "K"
                        basDisRegPrson = GetWsValue(i, "disRegPrson15")
                        nMsgDisSave(tCon, "K", Jumin, wsSuname, basDisRegPrson, ggSymd, Ymd, ggYuhyung, , , originYmd)
                    Case "L"
                        basDisRegPrson = GetWsValue(i, "disRegPrson16")
                        nMsgDisSave(tCon, "L", Jumin, wsSuname, basDisRegPrson, ggSymd, Ymd, ggYuhyung, , , originYmd)
                    Case "M"
                        basDisRegPrson = GetWsValue(i, "disRegPrson12")
                        nMsgDisSave(tCon, "M", Jumin, wsSuname, basDisRegPrson, ggSymd, Ymd, ggYuhyung, , , originYmd)
                    Case "N"
                        basDisRegPrson = GetWsValue(i, "disRegPrson17")
                        nMsgDisSave(tCon, "N", Jumin, wsSuname, basDisRegPrson, ggSymd, Ymd, ggYuhyung, , , originYmd)
                    Case "O"
                        basDisRegPrson = GetWsValue(i, "disRegPrson18")
                        nMsgDisSave(tCon, "O", Jumin, wsSuname, basDisRegPrson, ggSymd, Ymd, ggYuhyung, , , originYmd)
                    Case "P"
                        basDisRegPrson = GetWsValue(i, "disRegPrson19")
                        nMsgDisSave(tCon, "P", Jumin, wsSuname, basDisRegPrson, ggSymd, Ymd, ggYuhyung, , , originYmd)
                    Case "Q"
                        basDisRegPrson = GetWsValue(i, "disRegPrson20")
                        nMsgDisSave(tCon, "Q", Jumin, wsSuname, basDisRegPrson, ggSymd, Ymd, ggYuhyung, , , originYmd)
                    Case "R"
                        basDisRegPrson = GetWsValue(i, "slfPreprPrson")
                        nMsgDisSave(tCon, "R", Jumin, wsSuname, basDisRegPrson, ggSymd, Ymd, ggYuhyung, , , originYmd)
                End Select
            End If
        Next i

        WS_Close()
        getDisRegPrson = True
    End Function

    ''' <summary>
    ''' Reads cfhcRem and pregRemAmt from an M1 query into the ByRef dmdRest and cpregRest. The
    ''' request carries no diagDt or idYN. Only the first record whose name matches, or the first
    ''' record for a baby, is used. If no record matches, both outputs keep the caller's values and
    ''' the result is still True. A failed query shows a message box and returns False.
    ''' </summary>
    Function getdmdRest(ByVal tCon As MySqlConnection, ByVal sURL As String, ByVal YoyangKiho As String, ByVal Jumin As String, ByVal Suname As String, ByVal clientInfo As String, ByVal clientJumin As String, ByVal nhicID As String, ByVal nhicPassWD As String, ByRef dmdRest As Double, Optional ByVal Baby As String = "", Optional ByVal motherJumin As String = "", Optional ByVal motherName As String = "", Optional ByRef cpregRest As Double = 0) As Boolean

        Dim i As Integer

        Dim vRet As Integer
        Dim ggdmdRest As String
        Dim ggcpregRest As String

        clientJumin = ""

        ChDir(BasePath)

        WS_AddParam("msgType", "M1")
        WS_AddParam("ykiho", YoyangKiho)

        If Trim(Baby) = "1" Then
            WS_AddParam("sujinjaJuminNo", motherJumin)
            WS_AddParam("sujinjaJuminNm", motherName)
        Else
            WS_AddParam("sujinjaJuminNo", Jumin)
            WS_AddParam("sujinjaJuminNm", Suname)
        End If
        WS_AddParam("clientInfo", clientInfo)
        WS_AddParam("operatorJuminNo", "")

        vRet = CertificationLogin(sURL)

        If vRet < 1 Then
            Dim errCode As String
            Dim errMessage As String
            errCode = GetWsValue(0, "messageCode")
            errMessage = GetWsValue(0, "message")
            MsgBox("에러코드:" & errCode & " 에러내용:" & errMessage & vbCrLf & "대상환자:" & Suname & vbCrLf & "공단문의전화:1577-1000", MsgBoxStyle.Information, "샘 플 시 스 템 (주)")
            getdmdRest = False
            WS_Close()
            Exit Function
        End If

        For i = 1 To vRet
            If Trim(GetWsValue(i, "sujinjaJuminNm")) = Trim(Suname) Or Trim(Baby) = "1" Then
                ggdmdRest = GetWsValue(i, "cfhcRem")
                If IsDBNull(ggdmdRest) Then
                    dmdRest = 0
                Else
                    ' The text value is converted to Double on assignment, which Option Strict Off
                    ' allows.
                    dmdRest = ggdmdRest
                End If

                ggcpregRest = GetWsValue(i, "pregRemAmt")
                If IsDBNull(ggcpregRest) Then
                    cpregRest = 0
                Else
                    cpregRest = ggcpregRest
                End If

                Exit For
            End If
        Next i

        WS_Close()
        getdmdRest = True
    End Function

    ''' <summary>
    ''' Requests an approval (M3 through WS_Approval) and records it in the nmessage4 row identified
    ''' by msg4Auto and the visit fields. It returns True only when a record came back approved with
    ''' a number and was saved. admNumber, admdmdRest and admProgram are returned through ByRef.
    ''' Errors, a missing approval number and non-standard service notes are reported by message
    ''' box.
    ''' </summary>
    Public Function SendMessage3(ByVal tCon As MySqlConnection,
                                ByVal sURL As String,
                                ByVal msg4Auto As Double,
                                ByVal Saup As String,
                                ByVal Weibgu As String,
                                ByVal Chart As String,
                                ByVal Yuhyung As String,
                                ByVal Jinchal As String,
                                ByVal Ymd As String,
                                ByVal YoyangKiho As String,
                                ByVal Jumin As String,
                                ByVal Suname As String,
                                ByVal bonGubun As String,
                                ByVal Ilsu As Long,
                                ByVal ToyakIlsu As Long,
                                ByVal BonKumak As Double,
                                ByVal dmdKumak As Double,
                                ByVal ChungKumak As Double,
                                ByVal skCode As String,
                                ByVal Gyobu As String,
                                ByVal SpecialCode As String,
                                ByVal requestYn As String,
                                ByRef disNumber As String,
                                ByVal clientInfo As String,
                                ByVal clientJumin As String,
                                ByVal nhicID As String,
                                ByVal nhicPassWD As String,
                                Optional ByRef admNumber As String = "",
                                Optional ByRef admdmdRest As Double = 0,
                                Optional ByVal Baby As String = "",
                                Optional ByVal motherJumin As String = "",
                                Optional ByVal Kwamok As String = "",
                                Optional ByVal inGubun As String = "",
                                Optional ByVal GyobuYN As String = "",
                                Optional ByRef admProgram As String = "",
                                Optional pregYn As String = "",
                                Optional pregKumak As Double = 0,
                                Optional pregBigup As Double = 0,
                                Optional selKiho As String = "") As Boolean

        Dim vRet As Integer
        Dim errCod, errDsc As String
        Dim i As Integer
        Dim M4 As Msg4Record
        Dim vSql As String
        Dim admResult As Boolean = False

        SETUP237 = ServerSetupRead("00", "171")

        clientJumin = ""

        ' inGubun is always sent as "9", whatever the caller passes.
        If Trim(inGubun) <> "9" Then inGubun = "9"
        ' GyobuYN becomes Y when Gyobu is filled; otherwise any value other than Y, in any letter
        ' case, becomes N. For example, an empty Gyobu with GyobuYN "x" sends N, and a filled
        ' Gyobu with an empty GyobuYN sends Y.
        If Trim(Gyobu) <> "" And UCase(GyobuYN) <> "Y" Then GyobuYN = "Y"

        If UCase(GyobuYN) <> "Y" Then GyobuYN = "N"

        ' An empty admProgram gets a fixed default code. That code is sent as the password
        ' parameter, stored in the row, and written back to the caller.
        If Trim(admProgram) = "" Then admProgram = "YOUR_ADM_PROGRAM_CODE"

        ChDir(BasePath)

        WS_AddParam("msgType", "M3")

        WS_AddParam("sujinjaJuminNo", Jumin)

        If Trim(Baby) = "1" Then
            WS_AddParam("sujinjaJuminNm", motherJumin)
        Else
            WS_AddParam("sujinjaJuminNm", Suname)
        End If

        WS_AddParam("ykiho", YoyangKiho)
        WS_AddParam("diagType", Weibgu)
        WS_AddParam("payDdCnt", CStr(Ilsu))
        WS_AddParam("tuyakDdCnt", CStr(ToyakIlsu))
        WS_AddParam("selfPartBrdnAmt", CStr(BonKumak))
        WS_AddParam("cfhcDmdAmt", CStr(dmdKumak))
        WS_AddParam("adminBrdnAmt", CStr(ChungKumak))
        WS_AddParam("mainSickSym", skCode)

        WS_AddParam("diagDt", Ymd)
        WS_AddParam("diagOutCode", inGubun)
        ' Amounts and day counts are sent as text through CStr.
        WS_AddParam("pregSumAmt", CStr(pregBigup))
        WS_AddParam("pregDmndAmt", CStr(pregKumak))

        WS_AddParam("prscGnoYn", GyobuYN)

        WS_AddParam("prscGnoAdmin", Gyobu)


        ' sbrdnType is sent only for the eleven listed codes, compared upper-cased. Any other
        ' SpecialCode is still stored as msg4_admspecialcode.
        If UCase(SpecialCode) = "M009" Or UCase(SpecialCode) = "M010" Or UCase(SpecialCode) = "B003" Or UCase(SpecialCode) = "B004" Or UCase(SpecialCode) = "B005" Or UCase(SpecialCode) = "B006" Or UCase(SpecialCode) = "B007" Or UCase(SpecialCode) = "B008" Or UCase(SpecialCode) = "B009" Or UCase(SpecialCode) = "B012" Or UCase(SpecialCode) = "B099" Then
            WS_AddParam("sbrdnType", SpecialCode)
        End If

        WS_AddParam("otherRequestYn", requestYn)
        WS_AddParam("cfhcCfrNo", disNumber)
        ' diagItem is Kwamok followed by "00", so an empty Kwamok sends just "00".
        WS_AddParam("diagItem", Kwamok & "00")

        WS_AddParam("diagReqYkiho", selKiho)
        WS_AddParam("password", admProgram)
        WS_AddParam("clientInfo", clientInfo)
        WS_AddParam("operatorJuminNo", "")

        ' Kind 1 selects WS_Approval.
        vRet = CertificationLogin(sURL, 1)

        If vRet < 1 Then
            errCod = GetWsValue(0, "messageCode")
            errDsc = GetWsValue(0, "message")
            MsgBox("에러코드:" & errCod & " 에러내용:" & errDsc & vbCrLf & "대상환자:" & Suname & "(" & Chart & ")" & vbCrLf & "공단문의전화:1577-1000", MsgBoxStyle.Information, "샘 플 시 스 템 (주)")
        Else
            For i = 1 To vRet
                With M4
                    .sujinjaJuminNo = GetWsValue(i, "sujinjaJuminNo")
                    .sujinjaJuminNm = GetWsValue(i, "sujinjaJuminNm")

                    .ykiho = GetWsValue(i, "ykiho")
                    .admType = GetWsValue(i, "admType")
                    .cfhcCfrNo = GetWsValue(i, "cfhcCfrNo")
                    .selfPartBrdnAmt = GetWsValue(i, "selfPartBrdnAmt")
                    .cfhcDmdAmt = GetWsValue(i, "cfhcDmdAmt")
                    .cfhcRem = GetWsValue(i, "cfhcRem")
                    .pregRemAmt = GetWsValue(i, "pregRemAmt")
                    errCod = GetWsValue(i, "messageCode")
                    errDsc = GetWsValue(i, "message")

                    ' A record counts as approved when admType is "03" or its code is EWS20062.
                    ' admNumber and admdmdRest are set from it before the number is checked.
                    If Trim(.admType) = "03" Or UCase(errCod) = "EWS20062" Then
                        admNumber = .cfhcCfrNo
                        admdmdRest = .cfhcRem

                        ' An approval without a number is reported and not saved, and admResult
                        ' stays False.
                        If Trim(admNumber) = "" Then
                            MsgBox("승인처리는 완료되었으나 승인번호가 없습니다!!." & vbCrLf & "공단요양기관정보마당(http://medi.nhic.or.kr)에서 승인내역 취소후, 다시 승인바랍니다.!!", MsgBoxStyle.Information, "샘 플 시 스 템 (주)")
                        Else
                            ' The update touches only the row with this msg4Auto and the same
                            ' site, Weibgu, chart, Yuhyung, Jinchal and date. The own-share, claim
                            ' and remainder amounts come from the response; the day counts and
                            ' ChungKumak come from the caller. Numbers are written unquoted.
                            vSql = " UPDATE nmessage4 SET "
                            vSql = vSql & " msg4_gubun = '1', "
                            vSql = vSql & " msg4_ingubun = '" & SqlEsc(inGubun) & "', "
                            vSql = vSql & " msg4_gyobuyn = '" & SqlEsc(GyobuYN) & "', "
                            vSql = vSql & " msg4_clientinfo = '" & SqlEsc(clientInfo) & "', "
                            vSql = vSql & " msg4_clientjumin = '" & SqlEsc(clientJumin) & "', "
                            vSql = vSql & " msg4_senddate = DATE_FORMAT(now(),'%Y%m%d%H%i%s'), "
                            vSql = vSql & " msg4_admtype = '" & SqlEsc(.admType) & "', "
                            vSql = vSql & " msg4_admnumber = '" & SqlEsc(.cfhcCfrNo) & "', "
                            vSql = vSql & " msg4_admbongubun = '" & SqlEsc(bonGubun) & "', "
                            vSql = vSql & " msg4_admilsu = " & Ilsu & ", "
                            vSql = vSql & " msg4_admtoyakilsu = " & ToyakIlsu & ", "
                            vSql = vSql & " msg4_admbonkumak = " & .selfPartBrdnAmt & ", "
                            vSql = vSql & " msg4_admdmdkumak = " & .cfhcDmdAmt & ", "
                            vSql = vSql & " msg4_admchungkumak = " & ChungKumak & ", "
                            vSql = vSql & " msg4_admdmdrest = " & .cfhcRem & ", "
                            vSql = vSql & " msg4_admpregyn = '" & SqlEsc(pregYn) & "', "
                            vSql = vSql & " msg4_admpregkumak = " & pregKumak & ", "
                            vSql = vSql & " msg4_admpregbigup = " & pregBigup & ", "
                            vSql = vSql & " msg4_admpregrest = " & .pregRemAmt & ", "
                            vSql = vSql & " msg4_admskcode = '" & SqlEsc(skCode) & "', "
                            vSql = vSql & " msg4_admingubun = '" & SqlEsc(inGubun) & "', "
                            vSql = vSql & " msg4_admgyobuyn = '" & SqlEsc(GyobuYN) & "', "
                            vSql = vSql & " msg4_admgyobu = '" & SqlEsc(Gyobu) & "', "
                            vSql = vSql & " msg4_admdisnumber = '" & SqlEsc(disNumber) & "', "
                            vSql = vSql & " msg4_admspecialcode = '" & SqlEsc(SpecialCode) & "', "
                            vSql = vSql & " msg4_admrequestyn = '" & SqlEsc(requestYn) & "', "
                            vSql = vSql & " msg4_admdate = DATE_FORMAT(now(),'%Y%m%d%H%i%s'), "
                            vSql = vSql & " msg4_admprogram = '" & SqlEsc(admProgram) & "' "
                            vSql = vSql & " WHERE msg4_auto = " & msg4Auto & " "
                            vSql = vSql & " AND msg4_saup = '" & SqlEsc(Saup) & "' "
                            vSql = vSql & " AND msg4_weibgu = '" & SqlEsc(Weibgu) & "' "
                            vSql = vSql & " AND msg4_chart = '" & SqlEsc(Chart) & "' "
                            vSql = vSql & " AND msg4_yuhyung = '" & SqlEsc(Yuhyung) & "' "
                            vSql = vSql & " AND msg4_jinchal = '" & SqlEsc(Jinchal) & "' "
                            vSql = vSql & " AND msg4_ymd = '" & SqlEsc(Ymd) & "' "

                            My_EXECUTE(tCon, vSql, "")

                            ' A message that does not begin with the five-character standard
                            ' phrase is shown as a critical notice, but the approval still counts.
                            If Mid(errDsc, 1, 5) <> "정상적으로" Then
                                MsgBox(" ★ 의료급여 일수 안내 ★ " & vbCrLf & vbCrLf & " " & errDsc, MsgBoxStyle.Critical, "샘 플 시 스 템 (주)")
                            End If

                            admResult = True
                        End If

                    Else
                        ' A record that is not approved ends the loop. An approval saved from an
                        ' earlier record still leaves admResult True.
                        MsgBox("에러코드:" & errCod & " 에러내용:" & errDsc & vbCrLf & "대상환자:" & Suname & "(" & Chart & ")" & vbCrLf & "공단문의전화:1577-1000" & vbCrLf & "승인되지 않았습니다.!!", MsgBoxStyle.Information, "샘 플 시 스 템 (주)")

                        Exit For
                    End If
                End With
            Next i
        End If

        WS_Close()

        Return admResult
    End Function

    ''' <summary>
    ''' Cancels an approval (M5 through WS_Cancel) by its approval number and marks the nmessage4
    ''' row with this msg4Auto as cancelled, with msg4_gubun '4'. It stores the cancel type, the
    ''' remainders, the time and the client info. On success, the ByRef cdmdRest and cpregRest
    ''' receive the remainders from the response. Failures are reported by message box.
    ''' </summary>
    Public Function SendMessage5(ByVal tCon As MySqlConnection,
                                 ByVal sURL As String,
                                 ByVal msg4Auto As Double,
                                 ByVal Ymd As String,
                                 ByVal admNumber As String,
                                 ByVal YoyangKiho As String,
                                 ByVal Jumin As String,
                                 ByVal Suname As String,
                                 ByRef cdmdRest As Double,
                                 ByVal clientInfo As String,
                                 ByVal clientJumin As String,
                                 ByVal nhicID As String,
                                 ByVal nhicPassWD As String,
                                 Optional ByVal Baby As String = "",
                                 Optional ByVal motherJumin As String = "",
                                 Optional ByRef cpregRest As Double = 0) As Boolean

        SETUP237 = ServerSetupRead("00", "171")

        clientJumin = ""

        ChDir(BasePath)

        Dim vRet As Integer
        Dim errCod, errDsc As String
        Dim i As Integer
        Dim M6 As Msg6Record
        Dim vSql As String

        WS_AddParam("msgType", "M5")

        WS_AddParam("ykiho", YoyangKiho)
        WS_AddParam("sujinjaJuminNo", Jumin)

        If Trim(Baby) = "1" Then
            WS_AddParam("sujinjaJuminNm", motherJumin)
        Else
            WS_AddParam("sujinjaJuminNm", Suname)
        End If

        WS_AddParam("cfhcCfrNo", admNumber)
        WS_AddParam("diagDt", Ymd)
        WS_AddParam("clientInfo", clientInfo)
        WS_AddParam("operatorJuminNo", "")

        vRet = CertificationLogin(sURL, 2)

        If vRet < 1 Then
            errCod = GetWsValue(0, "messageCode")
            errDsc = GetWsValue(0, "message")
            MsgBox("에러코드:" & errCod & " 에러내용:" & errDsc & vbCrLf & "공단문의전화:1577-1000", MsgBoxStyle.Information, "샘 플 시 스 템 (주)")
        Else
            For i = 1 To vRet
                With M6
                    .sujinjaJuminNo = GetWsValue(i, "sujinjaJuminNo")
                    .ykiho = GetWsValue(i, "ykiho")
                    .cnclType = GetWsValue(i, "cnclType")
                    .cfhcCfrNo = GetWsValue(i, "cfhcCfrNo")
                    .cfhcRem = GetWsValue(i, "cfhcRem")
                    .pregRemAmt = GetWsValue(i, "pregRemAmt")

                    ' The code and text are read from index 0, the overall response, on every
                    ' pass.
                    errCod = GetWsValue(0, "messageCode")
                    errDsc = GetWsValue(0, "message")

                    ' A cancellation counts as done when cnclType is "06" or the code is EWS30004.
                    ' The update is keyed by msg4Auto alone.
                    If Trim(.cnclType) = "06" Or UCase(errCod) = "EWS30004" Then
                        cdmdRest = .cfhcRem
                        cpregRest = .pregRemAmt

                        vSql = " UPDATE nmessage4 SET "
                        vSql = vSql & " msg4_gubun = '4', "
                        vSql = vSql & " msg4_cantype = '" & SqlEsc(.cnclType) & "', "
                        vSql = vSql & " msg4_candmdrest = " & .cfhcRem & ", "
                        vSql = vSql & " msg4_canpregrest = " & .pregRemAmt & ", "
                        vSql = vSql & " msg4_candate = DATE_FORMAT(now(),'%Y%m%d%H%i%s'), "
                        vSql = vSql & " msg4_canclientinfo = '" & SqlEsc(clientInfo) & "', "
                        vSql = vSql & " msg4_canclientjumin = '" & SqlEsc(clientJumin) & "' "
                        vSql = vSql & " WHERE msg4_auto = " & msg4Auto & " "

                        My_EXECUTE(tCon, vSql, "")
                    Else
                        MsgBox("에러코드:" & errCod & " 에러내용:" & errDsc & vbCrLf & "공단문의전화:1577-1000" & vbCrLf & "승인취소되지 않았습니다.!!", MsgBoxStyle.Information, "샘 플 시 스 템 (주)")

                        Exit For
                    End If
                End With
            Next i
        End If

        WS_Close()

        SendMessage5 = True
    End Function

    ''' <summary>
    ''' Approval request for rows in nmessage4in that carry admission dates. Unlike SendMessage3,
    ''' inGubun defaults to "1" instead of being forced, and diagDt is Chymd. No Gyobu, sbrdnType,
    ''' otherRequestYn or diagReqYkiho is sent, and the name is always Suname. The row is matched by
    ''' msg4Auto, site, Weibgu, chart, Yuhyung, Ibymd, Chymd, Teymd and Jabo. The result reflects
    ''' the last record handled.
    ''' </summary>
    Public Function SendMessage3In(ByVal tCon As MySqlConnection,
                                        ByVal sURL As String,
                                        ByVal msg4Auto As Double,
                                        ByVal Saup As String,
                                        ByVal Weibgu As String,
                                        ByVal Chart As String,
                                        ByVal Yuhyung As String,
                                        ByVal Ibymd As String,
                                        ByVal Chymd As String,
                                        ByVal Teymd As String,
                                        ByVal Jabo As String,
                                        ByVal Ymd As String,
                                        ByVal YoyangKiho As String,
                                        ByVal Jumin As String,
                                        ByVal Suname As String,
                                        ByVal Ilsu As Long,
                                        ByVal ToyakIlsu As Long,
                                        ByVal BonKumak As Double,
                                        ByVal dmdKumak As Double,
                                        ByVal ChungKumak As Double,
                                        ByVal skCode As String,
                                        ByRef disNumber As String,
                                        ByVal clientInfo As String,
                                        ByVal clientJumin As String,
                                        ByVal nhicID As String,
                                        ByVal nhicPassWD As String,
                                        Optional ByRef admNumber As String = "",
                                        Optional ByVal Baby As String = "",
                                        Optional ByVal motherJumin As String = "",
                                        Optional ByVal Kwamok As String = "",
                                        Optional ByVal inGubun As String = "",
                                        Optional ByVal GyobuYN As String = "",
                                        Optional ByRef admProgram As String = "",
                                        Optional pregYn As String = "",
                                        Optional pregKumak As Double = 0,
                                        Optional pregBigup As Double = 0) As Boolean


        SETUP237 = ServerSetupRead("00", "171")

        clientJumin = ""

        ' An empty Kwamok becomes "00", so diagItem is sent as "0000".
        If Trim(Kwamok) = "" Then Kwamok = "00"
        If Trim(inGubun) = "" Then inGubun = "1"
        If UCase(GyobuYN) <> "Y" Then GyobuYN = "N"

        If Trim(admProgram) = "" Then admProgram = "YOUR_ADM_PROGRAM_CODE"

        ChDir(BasePath)

        Dim vRet As Integer
        Dim errCod, errDsc As String
        Dim i As Integer
        Dim M4 As Msg4Record
        Dim vSql As String

        WS_AddParam("msgType", "M3")

        WS_AddParam("sujinjaJuminNo", Jumin)

        WS_AddParam("sujinjaJuminNm", Suname)
        WS_AddParam("ykiho", YoyangKiho)
        WS_AddParam("diagType", Weibgu)
        WS_AddParam("payDdCnt", CStr(Ilsu))
        WS_AddParam("tuyakDdCnt", CStr(ToyakIlsu))
        WS_AddParam("selfPartBrdnAmt", CStr(BonKumak))
        WS_AddParam("cfhcDmdAmt", CStr(dmdKumak))
        WS_AddParam("adminBrdnAmt", CStr(ChungKumak))
        WS_AddParam("mainSickSym", skCode)

        WS_AddParam("diagDt", Chymd)
        WS_AddParam("diagOutCode", inGubun)
        WS_AddParam("pregSumAmt", CStr(pregBigup))
        WS_AddParam("pregDmndAmt", CStr(pregKumak))

        WS_AddParam("prscGnoYn", GyobuYN)

        WS_AddParam("cfhcCfrNo", disNumber)
        WS_AddParam("diagItem", Kwamok & "00")
        WS_AddParam("password", admProgram)
        WS_AddParam("clientInfo", clientInfo)
        WS_AddParam("operatorJuminNo", "")

        vRet = CertificationLogin(sURL, 1)

        If vRet < 1 Then
            errCod = GetWsValue(0, "messageCode")
            errDsc = GetWsValue(0, "message")
            ' Messages on this path name the patient, the chart and the admission date, shown as
            ' 0000-00-00 from the digits of Ibymd.
            MsgBox("에러코드:" & errCod & " 에러내용:" & errDsc & vbCrLf & "대상환자:" & Suname & "(" & Chart & ")" & " 입원일자:" & Format(Val(Ibymd), "0000-00-00") & vbCrLf & "공단문의전화:1577-1000", MsgBoxStyle.Information, "샘 플 시 스 템 (주)")
            SendMessage3In = False
        Else
            For i = 1 To vRet
                With M4
                    .sujinjaJuminNo = GetWsValue(i, "sujinjaJuminNo")
                    .sujinjaJuminNm = GetWsValue(i, "sujinjaJuminNm")
                    .ykiho = GetWsValue(i, "ykiho")
                    .admType = GetWsValue(i, "admType")
                    .cfhcCfrNo = GetWsValue(i, "cfhcCfrNo")

                    .selfPartBrdnAmt = GetWsValue(i, "selfPartBrdnAmt")
                    .cfhcDmdAmt = GetWsValue(i, "cfhcDmdAmt")
                    .cfhcRem = GetWsValue(i, "cfhcRem")
                    .pregRemAmt = GetWsValue(i, "pregRemAmt")

                    errCod = GetWsValue(i, "messageCode")
                    errDsc = GetWsValue(i, "message")
                    If Trim(.admType) = "03" Or UCase(errCod) = "EWS20062" Then
                        ' The result is set to True first and set back to False when the approval
                        ' number is missing.
                        SendMessage3In = True

                        admNumber = .cfhcCfrNo

                        If Trim(admNumber) = "" Then
                            MsgBox("승인처리는 완료되었으나 승인번호가 없습니다!!." & vbCrLf & "공단요양기관정보마당(http://medi.nhic.or.kr)에서 승인내역 취소후, 다시 승인바랍니다.!!" & vbCrLf & "대상환자:" & Suname & "(" & Chart & ")" & " 입원일자:" & Format(Val(Ibymd), "0000-00-00"), MsgBoxStyle.Information, "샘 플 시 스 템 (주)")
                            SendMessage3In = False
                        Else
                            vSql = " UPDATE nmessage4in SET "
                            vSql = vSql & " msg4_gubun = '1', "
                            vSql = vSql & " msg4_ingubun = '" & SqlEsc(inGubun) & "', "
                            vSql = vSql & " msg4_gyobuyn = '" & SqlEsc(GyobuYN) & "', "
                            vSql = vSql & " msg4_clientinfo = '" & SqlEsc(clientInfo) & "', "
                            vSql = vSql & " msg4_clientjumin = '" & SqlEsc(clientJumin) & "', "
                            vSql = vSql & " msg4_senddate = DATE_FORMAT(now(),'%Y%m%d%H%i%s'), "
                            vSql = vSql & " msg4_admtype = '" & SqlEsc(.admType) & "', "
                            vSql = vSql & " msg4_admnumber = '" & SqlEsc(.cfhcCfrNo) & "', "
                            vSql = vSql & " msg4_admilsu = " & Ilsu & ", "
                            vSql = vSql & " msg4_admtoyakilsu = " & ToyakIlsu & ", "
                            vSql = vSql & " msg4_admbonkumak = " & .selfPartBrdnAmt & ", "
                            vSql = vSql & " msg4_admdmdkumak = " & .cfhcDmdAmt & ", "
                            vSql = vSql & " msg4_admchungkumak = " & ChungKumak & ", "
                            vSql = vSql & " msg4_admdmdrest = " & .cfhcRem & ", "
                            vSql = vSql & " msg4_admpregyn = '" & SqlEsc(pregYn) & "', "
                            vSql = vSql & " msg4_admpregkumak = " & pregKumak & ", "
                            vSql = vSql & " msg4_admpregbigup = " & pregBigup & ", "
                            vSql = vSql & " msg4_admpregrest = " & .pregRemAmt & ", "
                            vSql = vSql & " msg4_admskcode = '" & SqlEsc(skCode) & "', "
                            vSql = vSql & " msg4_admingubun = '" & SqlEsc(inGubun) & "', "
                            vSql = vSql & " msg4_admgyobuyn = '" & SqlEsc(GyobuYN) & "', "
                            vSql = vSql & " msg4_admdisnumber = '" & SqlEsc(disNumber) & "', "
                            vSql = vSql & " msg4_admdate = DATE_FORMAT(now(),'%Y%m%d%H%i%s'), "
                            vSql = vSql & " msg4_admprogram = '" & SqlEsc(admProgram) & "' "
                            vSql = vSql & " WHERE msg4_auto = " & msg4Auto & " "
                            vSql = vSql & " AND msg4_saup = '" & SqlEsc(Saup) & "' "
                            vSql = vSql & " AND msg4_weibgu = '" & SqlEsc(Weibgu) & "' "
                            vSql = vSql & " AND msg4_chart = '" & SqlEsc(Chart) & "' "
                            vSql = vSql & " AND msg4_yuhyung = '" & SqlEsc(Yuhyung) & "' "
                            vSql = vSql & " AND msg4_ibymd = '" & SqlEsc(Ibymd) & "' "
                            vSql = vSql & " AND msg4_chymd = '" & SqlEsc(Chymd) & "' "
                            vSql = vSql & " AND msg4_teymd = '" & SqlEsc(Teymd) & "' "
                            vSql = vSql & " AND msg4_jabo = '" & SqlEsc(Jabo) & "' "

                            My_EXECUTE(tCon, vSql, "")
                        End If
                    Else
                        MsgBox("에러코드:" & errCod & " 에러내용:" & errDsc & vbCrLf & "승인되지 않았습니다.!!" & vbCrLf & "대상환자:" & Suname & "(" & Chart & ")" & " 입원일자:" & Format(Val(Ibymd), "0000-00-00") & vbCrLf & "공단문의전화:1577-1000", MsgBoxStyle.Information, "샘 플 시 스 템 (주)")
                        SendMessage3In = False
                        Exit For
                    End If
                End With
            Next i
        End If

        WS_Close()
    End Function

    ''' <summary>
    ''' Cancels an approval for an nmessage4in row by approval number through WS_Cancel and marks
    ''' the row with this msg4Auto as cancelled. It returns True after a successful cancel, and
    ''' False when the query is refused or a record is not cancelled.
    ''' </summary>
    Public Function SendMessage5In(ByVal tCon As MySqlConnection,
                                        ByVal sURL As String,
                                        ByVal msg4Auto As Double,
                                        ByVal Ymd As String,
                                        ByVal admNumber As String,
                                        ByVal YoyangKiho As String,
                                        ByVal Jumin As String,
                                        ByVal Suname As String,
                                        ByVal clientInfo As String,
                                        ByVal clientJumin As String,
                                        ByVal nhicID As String,
                                        ByVal nhicPassWD As String,
                                        Optional ByVal Baby As String = "",
                                        Optional ByVal motherJumin As String = "",
                                        Optional ByRef cpregRest As Double = 0) As Boolean

        SETUP237 = ServerSetupRead("00", "171")

        clientJumin = ""

        ChDir(BasePath)

        Dim vRet As Integer
        Dim errCod, errDsc As String
        Dim i As Integer
        Dim M6 As Msg6Record
        Dim vSql As String

        WS_AddParam("msgType", "M5")

        WS_AddParam("ykiho", YoyangKiho)
        WS_AddParam("sujinjaJuminNo", Jumin)

        WS_AddParam("sujinjaJuminNm", Suname)

        WS_AddParam("cfhcCfrNo", admNumber)
        WS_AddParam("diagDt", Ymd)
        WS_AddParam("clientInfo", clientInfo)
        WS_AddParam("operatorJuminNo", "")

        vRet = CertificationLogin(sURL, 2)

        If vRet < 1 Then
            errCod = GetWsValue(0, "messageCode")
            errDsc = GetWsValue(0, "message")
            MsgBox("에러코드:" & errCod & " 에러내용:" & errDsc & vbCrLf & "공단문의전화:1577-1000", MsgBoxStyle.Information, "샘 플 시 스 템 (주)")
            SendMessage5In = False
        Else
            For i = 1 To vRet
                With M6
                    .sujinjaJuminNo = GetWsValue(i, "sujinjaJuminNo")
                    .ykiho = GetWsValue(i, "ykiho")
                    .cnclType = GetWsValue(i, "cnclType")
                    .cfhcCfrNo = GetWsValue(i, "cfhcCfrNo")
                    .cfhcRem = GetWsValue(i, "cfhcRem")
                    .pregRemAmt = GetWsValue(i, "pregRemAmt")

                    errCod = GetWsValue(0, "messageCode")
                    errDsc = GetWsValue(0, "message")
                    ' Uses the same success rule as SendMessage5: cnclType "06" or code EWS30004,
                    ' with the code read from index 0.
                    If Trim(.cnclType) = "06" Or UCase(errCod) = "EWS30004" Then
                        SendMessage5In = True

                        vSql = " UPDATE nmessage4in SET "
                        vSql = vSql & " msg4_gubun = '4', "
                        vSql = vSql & " msg4_cantype = '" & SqlEsc(.cnclType) & "', "
                        vSql = vSql & " msg4_candmdrest = " & .cfhcRem & ", "
                        vSql = vSql & " msg4_canpregrest = " & .pregRemAmt & ", "
                        vSql = vSql & " msg4_candate = DATE_FORMAT(now(),'%Y%m%d%H%i%s'), "
                        vSql = vSql & " msg4_canclientinfo = '" & SqlEsc(clientInfo) & "', "
                        vSql = vSql & " msg4_canclientjumin = '" & SqlEsc(clientJumin) & "' "
                        vSql = vSql & " WHERE msg4_auto = " & msg4Auto & " "

                        My_EXECUTE(tCon, vSql, "")
                    Else
                        MsgBox("에러코드:" & errCod & " 에러내용:" & errDsc & vbCrLf & "공단문의전화:1577-1000" & vbCrLf & "승인취소되지 않았습니다.!!", MsgBoxStyle.Information, "샘 플 시 스 템 (주)")

                        SendMessage5In = False
                        Exit For
                    End If
                End With
            Next i
        End If

        WS_Close()

    End Function

    ''' <summary>
    ''' Stores shared values and opens frmCareList. BasePath is the given path, or the startup
    ''' folder when that is blank, and the service methods switch to it before each call.
    ''' clsCareObject and CurrentUserRecord are stored as well. SETUP237 is taken from
    ''' WSREC.Setup237 here, not from the server setup read used by the service methods. The form is
    ''' shown modeless and centred, so the method returns at once.
    ''' </summary>
    Sub Message4List(ByVal tCareObject As Object, Optional ByVal tappPath As String = "", Optional ByVal tUsrR As userRecord = Nothing)

        BasePath = tappPath
        If Trim(BasePath) = "" Then
            BasePath = Application.StartupPath
        End If

        clsCareObject = tCareObject

        CurrentUserRecord = tUsrR

        SETUP237 = WSREC.Setup237

        Dim frmCareList1 As New frmCareList

        CurrentUserRecord = tUsrR

        frmCareList1.StartPosition = FormStartPosition.CenterParent
        frmCareList1.Show()
    End Sub
End Class
