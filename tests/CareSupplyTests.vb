Imports System.IO
Imports System.Text
Imports callaTo

''' <summary>
''' The web-service jobs of clsCareSupply against MariaDB and the WebService stand-in, the claim
''' numbers, the Windows check and the relay message.
''' </summary>
Public Class CareSupplyTests
    ''' <summary>
    ''' The query date used by every call in this class.
    ''' </summary>
    Private Const Ymd As String = "20261215"
    ''' <summary>
    ''' A new clsCareSupply for each test, since xUnit creates one instance per test.
    ''' </summary>
    Private ReadOnly care As New clsCareSupply

    ''' <summary>
    ''' Builds a registry line with fixed qualification fields, a balance of 100000 and a pregnancy
    ''' balance of 30000. Extra fields are appended after these, so a key may appear twice, as
    ''' qlfType does in the stored-registration test.
    ''' </summary>
    Private Shared Function Line(jumin As String, name As String, ParamArray fields() As String) As String
        Return String.Join(vbTab, {"sujinjaJuminNo=" & jumin, "sujinjaJuminNm=" & name, "qlfType=7", "qlfChwidukDt=20200101",
                                   "cfhcRem=100000", "pregRemAmt=30000"}.Concat(fields))
    End Function

    ''' <summary>
    ''' Business unit 01 and institution 12345678 match the rows that ResetDatabase inserts.
    ''' </summary>
    Private Shared Function Dto(jumin As String, name As String) As SendMessageDto
        Return New SendMessageDto With {.Ymd = Ymd, .Saup = "01", .Jinchal = "D01", .YoyangKiho = "12345678", .Jumin = jumin, .Suname = name}
    End Function

    ''' <summary>
    ''' Returns the value of one key from the first registry line containing the id. For cfhcRem on
    ''' a line holding cfhcRem=95000 it gives "95000". First throws when no line or key matches.
    ''' </summary>
    Private Shared Function RegistryField(jumin As String, name As String) As String
        Dim fields = File.ReadAllLines(Registry).First(Function(l) l.Contains(jumin)).Split(vbTab(0))
        Return fields.First(Function(f) f.StartsWith(name & "=")).Substring(name.Length + 1)
    End Function

    <Fact>
    Public Sub EligibilitySavesTheRecordWhoseNameMatchesWithItsRegistrations()
        ' Two records share the id. Only the one whose name matches the request is saved, along
        ' with its registration field.
        ResetDatabase(Line("8001011234567", "김민지"), Line("8001011234567", "김민수", "disRegPrson1=V00020260101        V193 "))
        Dim message As String = ""
        Assert.True(care.SendMessage(Dto("8001011234567", "김민수"), message), message)

        ' Qualification type 7 is stored as type 05 and class 1, and the balance of 100000 is
        ' kept.
        Assert.Equal("김민수|05|1|100000", Scalar("SELECT CONCAT_WS('|', msg2_suname, msg2_yuhyung, msg2_jongbl, msg2_dmdrest) FROM nmessage2 WHERE msg2_ymd = @p0", Ymd))
        ' The fixed-width registration field becomes nmsgdis row 1, with an open end date of
        ' 99991231.
        Assert.Equal("1|20260101|99991231|V|V193", Scalar("SELECT CONCAT_WS('|', ndis_index, ndis_symd, ndis_eymd, ndis_gongsang, ndis_skcode1) FROM nmsgdis"))
    End Sub

    <Fact>
    Public Sub EligibilityAsksWhichRecordWhenNoNameMatchesAndGivesTheChosenOneBack()
        ResetDatabase(Line("8001011234567", "김민지"), Line("8001011234567", "김민정"))
        Dim jumin As String = "8001011234567", name As String = "김민수"
        Dim shown As New List(Of String)
        ' With no matching name, a form listing the records opens. The answer records its rows,
        ' double-clicks row 1 to pick the second record, and returns whether the form is still
        ' open, so WithDialogs closes it only then.
        WithDialogs(Sub() care.SendMessage1(myCon, WSREC, WKSREC, Ymd, "01", "D01", "12345678", jumin, name),
                    Function(f)
                        Dim spr = TryCast(f.Controls("sprCare"), FarPoint.Win.Spread.FpSpread)
                        If spr Is Nothing Then Return True
                        shown.AddRange(SheetRows(spr.ActiveSheet, 1))
                        spr.PerformCellDoubleClick(1, 0)
                        Return Not f.IsDisposed
                    End Function)
        Assert.Equal({"800101-1234567|김민지", "800101-1234567|김민정"}, shown)
        Assert.Equal("김민정", Scalar("SELECT msg2_suname FROM nmessage2"))
        ' The name argument is passed by reference and comes back as the chosen record's name.
        Assert.Equal("김민정", name)

        ' A failed call leaves the caller's id and name as they were.
        WSREC.Setup158 = Registry & ".missing"
        WithDialogs(Sub() care.SendMessage1(myCon, WSREC, WKSREC, Ymd, "01", "D01", "12345678", jumin, name))
        Assert.Equal("8001011234567|김민정", jumin & "|" & name)
    End Sub

    <Fact>
    Public Sub EligibilityEndsAStoredRegistrationTheServiceNoLongerReports()
        ResetDatabase(Line("8001011234567", "김민수", "qlfType=1"))
        ' A stored registration with index 3 and an open end date, which the service line does not
        ' carry.
        Exec("INSERT INTO nmsgdis (ndis_index, ndis_jumin, ndis_symd, ndis_eymd) VALUES ('3', '8001011234567', '20250101', '99991231')")
        Dim message As String = ""
        Assert.True(care.SendMessage(Dto("8001011234567", "김민수"), message), message)
        ' Its end date becomes the query date.
        Assert.Equal(Ymd, Scalar("SELECT ndis_eymd FROM nmsgdis WHERE ndis_index = '3'"))
    End Sub

    <Fact>
    Public Sub ResidentNumbersAreStoredEncryptedAndReadBackPlain()
        ResetDatabase(Line("8001011234567", "김민수", "disRegPrson1=V00020260101        V193 "))
        ' Setting code 171 to 1, where ResetDatabase leaves it empty, turns on encrypted storage
        ' of ids.
        Exec("UPDATE svrsetup SET svr_value = '1' WHERE svr_code = '171'")
        Dim message As String = ""
        Assert.True(care.SendMessage(Dto("8001011234567", "김민수"), message), message)
        Assert.NotEqual("8001011234567", Scalar("SELECT msg2_jumin FROM nmessage2"))
        ' Decryptsql builds the SQL that reads a column back in plain form.
        Assert.Equal("8001011234567", Scalar("SELECT " & Decryptsql("msg2_jumin", "j") & " FROM nmessage2"))
        Assert.Equal("8001011234567", Scalar("SELECT " & Decryptsql("ndis_jumin", "j") & " FROM nmsgdis WHERE ndis_enctype = '1'"))

        ' Copies the encrypted id and its enctype into a claim dated today, so the list window has
        ' to decrypt it; the window shows the id masked after the seventh digit.
        Exec("INSERT INTO nmessage4 (msg4_saup, msg4_weibgu, msg4_chart, msg4_ymd, msg4_gubun, msg4_jumin, msg4_enctype, msg4_suname) " &
             "SELECT '01', '2', '00000001', @p0, '1', msg2_jumin, msg2_enctype, msg2_suname FROM nmessage2", Today8)
        Dim frm = OpenList()
        frm.btnStart.PerformClick()
        Assert.Equal("800101-1******", frm.sprCareList.ActiveSheet.Cells(0, 4).Text)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub DeskLooksUpAPatientByQrCode()
        ResetDatabase(Line("8001011234567", "김민수", "qrCode=QR8001KIM"))
        ' The code is matched regardless of case.
        Dim r = care.FetchPatInfoByQrCode("qr8001kim")
        Assert.Equal("8001011234567|김민수|05", r.sujinjaJuminNo & "|" & r.sujinjaJuminNm & "|" & r.Yuhyung)
        ' An unknown code throws a plain Exception.
        Assert.Throws(Of Exception)(Function() care.FetchPatInfoByQrCode("nobody"))
    End Sub

    <Fact>
    Public Sub DeskCheckGivesThePatientCheckAndRefusesWhomTheDeskCannotTake()
        ResetDatabase(Line("8001011234567", "김민수"), Line("9002022345678", "이영희", "dprtYn=Y"))
        Exec("INSERT INTO pcl VALUES ('00000001', @p0)", Today8)
        ' Chart 00000001 has a pcl row dated today; Item1 carries the patient record and Item2 is
        ' True.
        Dim r = care.FetchPatInfoCert(New PatInfoCertDto With {.Chart = "00000001", .Jumin = "8001011234567", .Suname = "김민수", .Jinchal = ""})
        Assert.Equal("김민수", r.Item1.sujinjaJuminNm)
        Assert.True(r.Item2)

        ' The second patient, whose line has dprtYn=Y and whose chart has no pcl row, gets an
        ' exception instead of a result.
        Dim refused = Assert.Throws(Of Exception)(Function() care.FetchPatInfoCert(New PatInfoCertDto With {.Chart = "00000002", .Jumin = "9002022345678", .Suname = "이영희", .Jinchal = ""}))
        Assert.StartsWith("클릭데스크에서 접수할 수 없습니다.", refused.Message)
    End Sub

    <Fact>
    Public Sub ServerStatusIsUpWhileTheServiceAnswers()
        ResetDatabase(Line("8001011234567", "김민수"))
        ' Returns True for the registry path. For a path with no file it returns False and shows
        ' one message beginning with error code EWS90001.
        Assert.True(care.ServerStatus(Registry))
        Dim texts = WithDialogs(Sub() Assert.False(care.ServerStatus(Registry & ".missing")))
        Assert.StartsWith("에러코드:EWS90001", texts.Single())
    End Sub

    <Fact>
    Public Sub RemainingBalancesComeFromTheService()
        ResetDatabase(Line("8001011234567", "김민수"))
        Dim rest, pregRest As Double
        ' Both balances come back through by-reference arguments, the pregnancy one passed by
        ' name: 100000 and 30000, as set by Line.
        Assert.True(care.getdmdRest(myCon, Registry, "12345678", "8001011234567", "김민수", "PC1", "", "", "", rest, cpregRest:=pregRest))
        Assert.Equal({100000.0, 30000.0}, {rest, pregRest})
    End Sub

    <Fact>
    Public Sub OutpatientApprovalAndItsCancellation()
        ResetDatabase(Line("8001011234567", "김민수"))
        ' The claim starts at gubun 0, not yet approved.
        AddClaim("00000001", Ymd, "0", 1000)
        Dim auto As Double = CDbl(Scalar("SELECT msg4_auto FROM nmessage4"))
        Dim disNumber As String = "12345678" & Ymd & "9000001", admNumber As String = "", rest As Double
        ' Approving a claim of 5000 returns the approval number through admNumber. It also returns
        ' the remaining balance, 100000 - 5000 = 95000, which is stored on the claim and written
        ' back to the registry.
        Assert.True(care.SendMessage3(myCon, Registry, auto, "01", "2", "00000001", "05", "D01", Ymd, "12345678", "8001011234567", "김민수", "1", 1, 3,
                                      1000, 5000, 6000, "J00", "", "", "N", disNumber, "PC1", "", "", "", admNumber, rest))
        Assert.Equal("1|" & admNumber & "|95000", Scalar("SELECT CONCAT_WS('|', msg4_gubun, msg4_admnumber, msg4_admdmdrest) FROM nmessage4"))
        Assert.Equal("95000", RegistryField("8001011234567", "cfhcRem"))

        Dim cdmdRest As Double
        ' Cancelling by that number sets gubun 4 and cancel type 06, and returns the full balance
        ' of 100000.
        Assert.True(care.SendMessage5(myCon, Registry, auto, Ymd, admNumber, "12345678", "8001011234567", "김민수", cdmdRest, "PC1", "", "", ""))
        Assert.Equal("4|06|100000", Scalar("SELECT CONCAT_WS('|', msg4_gubun, msg4_cantype, msg4_candmdrest) FROM nmessage4"))
        Assert.Equal(100000.0, cdmdRest)
    End Sub

    <Fact>
    Public Sub InpatientApprovalAndItsCancellation()
        ResetDatabase(Line("8001011234567", "김민수"))
        AddClaimIn("00000001", "20261201", Ymd, "0", 1000)
        Dim auto As Double = CDbl(Scalar("SELECT msg4_auto FROM nmessage4in"))
        Dim admNumber As String = ""
        ' The inpatient approval claims 50000, leaving 100000 - 50000 = 50000 on the claim.
        Assert.True(care.SendMessage3In(myCon, Registry, auto, "01", "1", "00000001", "05", "20261201", Ymd, Ymd, "0", Ymd, "12345678", "8001011234567", "김민수",
                                        15, 15, 1000, 50000, 51000, "J18", "12345678" & Ymd & "9100001", "PC1", "", "", "", admNumber))
        Assert.Equal("1|" & admNumber & "|50000", Scalar("SELECT CONCAT_WS('|', msg4_gubun, msg4_admnumber, msg4_admdmdrest) FROM nmessage4in"))

        ' Cancellation sets gubun 4 and restores 100000.
        Assert.True(care.SendMessage5In(myCon, Registry, auto, Ymd, admNumber, "12345678", "8001011234567", "김민수", "PC1", "", "", ""))
        Assert.Equal("4|100000", Scalar("SELECT CONCAT_WS('|', msg4_gubun, msg4_candmdrest) FROM nmessage4in"))
    End Sub

    <Fact>
    Public Sub ApprovalBeyondTheBalanceIsRefusedAndLeavesTheClaim()
        ResetDatabase(Line("8001011234567", "김민수"))
        AddClaim("00000001", Ymd, "0", 1000)
        Dim auto As Double = CDbl(Scalar("SELECT msg4_auto FROM nmessage4"))
        Dim ok As Boolean
        ' A claim of 200000 exceeds the 100000 balance, so the call returns False and shows one
        ' message.
        Dim texts = WithDialogs(Sub() ok = care.SendMessage3(myCon, Registry, auto, "01", "2", "00000001", "05", "D01", Ymd, "12345678", "8001011234567", "김민수",
                                                           "1", 1, 3, 1000, 200000, 201000, "J00", "", "", "N", "", "PC1", "", "", ""))
        Assert.False(ok)
        Assert.Contains("승인되지 않았습니다", texts.Single())
        ' The claim keeps gubun 0, no approval number and a zero balance, and the registry still
        ' holds 100000.
        Assert.Equal("0||0", Scalar("SELECT CONCAT_WS('|', msg4_gubun, msg4_admnumber, msg4_admdmdrest) FROM nmessage4"))
        Assert.Equal("100000", RegistryField("8001011234567", "cfhcRem"))
    End Sub

    <Fact>
    Public Sub FailureTimeClaimNumbersStartAtOneAndFollowTheStoredOnes()
        ResetDatabase()
        ' A number is the institution code, the date and a seven-digit tail. With nothing stored,
        ' the outpatient tail is 9000001 and the inpatient one 9100001.
        Assert.Equal("12345678202612159000001", disNumberSeek(myCon, "01", Ymd, "12345678"))
        Assert.Equal("12345678202612159100001", disInNumberSeek(myCon, "01", Ymd, "12345678"))
        Exec("INSERT INTO nmessage4 (msg4_ymd, msg4_disnumber) VALUES (@p0, '12345678202612159000041')", Ymd)
        Exec("INSERT INTO nmessage4in (msg4_chymd, msg4_disnumber) VALUES (@p0, '12345678202612159100007')", Ymd)
        ' After stored tails of 9000041 and 9100007, the next numbers end in 9000042 and 9100008.
        Assert.Equal("12345678202612159000042", disNumberSeek(myCon, "01", Ymd, "12345678"))
        Assert.Equal("12345678202612159100008", disInNumberSeek(myCon, "01", Ymd, "12345678"))
    End Sub

    <Fact>
    Public Sub WindowsCheckPassesWindows10FromBuild15063()
        ResetDatabase()
        ' Each row gives a computer name, a major version and a build.
        Exec("INSERT INTO computer VALUES ('PC-NEW', '10', '10.0.19045'), ('PC-OLD', '10', '10.0.10240'), ('PC-7', '7', '6.1.7601')")
        ' Windows 10 build 19045 passes, while build 10240, Windows 7 and a computer with no row
        ' all fail.
        Assert.True(windowsVersionCheck(myCon, "PC-NEW"))
        Assert.False(windowsVersionCheck(myCon, "PC-OLD"))
        Assert.False(windowsVersionCheck(myCon, "PC-7"))
        Assert.False(windowsVersionCheck(myCon, "PC-NONE"))
    End Sub

    <Fact>
    Public Sub RelayMessageIsSentAsTheServicesJson()
        Dim outbox As String = Path.Combine(WorkDir, "outbox.txt")
        Directory.CreateDirectory(WorkDir)
        File.WriteAllText(outbox, "")
        ' NHISLIB_OUTBOX names the file the call writes its message to, one hex line per message.
        Environment.SetEnvironmentVariable("NHISLIB_OUTBOX", outbox)
        Dim nhic As New clsNhicInterface
        Assert.True(nhic.nhicInterfaceCall("y", "BDB110M01", "800101", "1234567", "김민수"))
        Dim hex As String = File.ReadAllLines(outbox).Single()
        ' Pairs of hex digits become bytes, which read as UTF-8 JSON holding the service code,
        ' both id halves and the name.
        Dim bytes = Enumerable.Range(0, hex.Length \ 2).Select(Function(i) Convert.ToByte(hex.Substring(i * 2, 2), 16)).ToArray()
        Assert.Equal("{""auth_key"":""<TEST_AUTH_KEY>"",""service_code"":""BDB110M01"",""jumin1"":""800101"",""jumin2"":""1234567"",""name"":""김민수""}",
                     Encoding.UTF8.GetString(bytes))

        ' A call with "N" returns False and writes nothing, so the outbox still has one line.
        Assert.False(nhic.nhicInterfaceCall("N", "XXX000M01", "1"))
        Assert.Single(File.ReadAllLines(outbox))
    End Sub
End Class
