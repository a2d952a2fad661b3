Imports System.IO
Imports MySql.Data.MySqlClient
Imports callaTo

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Does the host's part for the tests: a fresh database callato_test from sql/schema.sql on the
''' MariaDB that sql/db.sh starts (or CALLATO_TEST_DB), the shared state, a web-service registry, and
''' the approval list opened through Message4List. Modal dialogs are answered by a timer.
''' </summary>
Public Module TestHost
    Public ReadOnly RepoDir As String = FindRepo()
    Public ReadOnly WorkDir As String = Path.Combine(Path.GetTempPath(), "callaTo.Tests")
    Public ReadOnly Registry As String = Path.Combine(WorkDir, "registry.txt")
    Public ReadOnly Today8 As String = Format(Today, "yyyyMMdd")

    Private Function FindRepo() As String
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(d, "sql", "schema.sql"))
            d = Path.GetDirectoryName(d.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return d
    End Function

    ''' <summary>
    ''' A new database with the schema, one business unit (01, institution 12345678), its codes, the
    ''' settings of this computer with eligibility use Y, the registry lines given, and patients.
    ''' </summary>
    Public Sub ResetDatabase(ParamArray registryLines() As String)
        Directory.CreateDirectory(WorkDir)
        File.WriteAllLines(Registry, registryLines)
        If File.Exists(Registry & ".adm") Then File.Delete(Registry & ".adm")
        Dim cs As String = If(Environment.GetEnvironmentVariable("CALLATO_TEST_DB"),
            "Server=127.0.0.1;Port=3307;Uid=callato;Pwd=callato;CharSet=utf8mb4;SslMode=None")
        If myCon IsNot Nothing Then myCon.Close()
        myCon = New MySqlConnection(cs)
        myCon.Open()
        Exec("DROP DATABASE IF EXISTS callato_test")
        Exec("CREATE DATABASE callato_test CHARACTER SET utf8mb4")
        myCon.ChangeDatabase("callato_test")
        Dim script As New MySqlScript(myCon, File.ReadAllText(Path.Combine(RepoDir, "sql", "schema.sql")))
        script.Execute()
        Exec("INSERT INTO saup VALUES ('01', '예시의원', '12345678', '')")
        Exec("INSERT INTO code VALUES ('종별', '1', '의료급여1종'), ('종별', '2', '의료급여2종'), ('협진', '0', '정상청구'), ('퇴원구분', '1', '퇴원')")
        Exec("INSERT INTO kwamok VALUES ('01', '내과')")
        Exec("INSERT INTO svrsetup VALUES ('00', '132', @p0), ('00', '171', ''), ('00', '172', 'k')", Registry)
        Exec("INSERT INTO clisetup VALUES (@p0, '0002', '77', 'Y'), (@p0, '0002', '102', 'PC1')", Environment.MachineName)
        Exec("INSERT INTO wj VALUES ('00000001', '김민수', '8001011234567'), ('00000002', '이영희', '9002022345678'), ('00000003', '박철수', '7503031234561')")

        WSREC = New clsVarSetup.SuRec With {.DBDir = "callato_test", .Setup158 = Registry, .Setup159 = "PC1"}
        ReDim WKSREC(99)
        WKSREC(1).Yoyangno = "12345678"
        WKSREC(1).kSetup10 = ""
        BasePath = AppDomain.CurrentDomain.BaseDirectory
    End Sub

    Public Sub Exec(sql As String, ParamArray values() As Object)
        Using cmd As New MySqlCommand(sql, myCon)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Function Scalar(sql As String, ParamArray values() As Object) As String
        Using cmd As New MySqlCommand(sql, myCon)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Return CStr(cmd.ExecuteScalar() & "")
        End Using
    End Function

    ''' <summary>
    ''' An outpatient claim of business unit 01 (gubun 1 approved, with an approval number).
    ''' </summary>
    Public Sub AddClaim(chart As String, ymd As String, gubun As String, bon As Double, Optional admNumber As String = "")
        Exec("INSERT INTO nmessage4 (msg4_saup, msg4_weibgu, msg4_chart, msg4_yuhyung, msg4_jinchal, msg4_ymd, msg4_gubun, msg4_jumin, msg4_suname, msg4_jongbl, " &
             "msg4_bonkumak, msg4_dmdkumak, msg4_skcode, msg4_admnumber, msg4_admbonkumak, msg4_admdmdkumak, msg4_admskcode) " &
             "VALUES ('01', '2', @p0, '05', 'D01', @p1, @p2, (SELECT wj_jumin FROM wj WHERE wj_chart = @p0), (SELECT wj_suname FROM wj WHERE wj_chart = @p0), '1', " &
             "@p3, 5000, 'J00', @p4, @p3, 5000, 'J00')", chart, ymd, gubun, bon, admNumber)
    End Sub

    ''' <summary>
    ''' An inpatient claim of business unit 01 for a stay and claim date.
    ''' </summary>
    Public Sub AddClaimIn(chart As String, ibymd As String, chymd As String, gubun As String, bon As Double, Optional admNumber As String = "")
        Exec("INSERT INTO nmessage4in (msg4_saup, msg4_weibgu, msg4_chart, msg4_yuhyung, msg4_ibymd, msg4_chymd, msg4_teymd, msg4_jabo, msg4_kwamok, msg4_gubun, " &
             "msg4_jumin, msg4_suname, msg4_jongbl, msg4_ingubun, msg4_bonkumak, msg4_dmdkumak, msg4_admnumber, msg4_admbonkumak, msg4_admdmdkumak) " &
             "VALUES ('01', '1', @p0, '05', @p1, @p2, @p2, '0', '01', @p3, (SELECT wj_jumin FROM wj WHERE wj_chart = @p0), " &
             "(SELECT wj_suname FROM wj WHERE wj_chart = @p0), '1', '1', @p4, 50000, @p5, @p4, 50000)", chart, ibymd, chymd, gubun, bon, admNumber)
    End Sub

    ''' <summary>
    ''' Opens the approval list as a host does and returns it, shown.
    ''' </summary>
    Public Function OpenList(Optional aSelect As String = "1", Optional aPrint As String = "1") As frmCareList
        Dim care As New clsCareSupply
        care.Message4List(care, AppDomain.CurrentDomain.BaseDirectory,
                          New clsVarSetup.userRecord With {.Name = "검사자", .aSelect = aSelect, .aPrint = aPrint})
        Dim frm As frmCareList = CType(Application.OpenForms("frmCareList"), frmCareList)
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' Runs action; each modal form it opens is handed to answer (a message box first has its text
    ''' recorded and is closed unless answer returns False). Returns the message box texts.
    ''' </summary>
    Public Function WithDialogs(action As Action, Optional answer As Func(Of Form, Boolean) = Nothing) As List(Of String)
        Dim texts As New List(Of String)
        Dim seen As New HashSet(Of Form)
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If Not f.Modal OrElse seen.Contains(f) Then Continue For
                                   seen.Add(f)
                                   Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                   If text IsNot Nothing Then texts.Add(CStr(text.GetValue(f)))
                                   If answer Is Nothing OrElse answer(f) Then f.Close()
                               Next
                           End Sub
        t.Start()
        Try
            action()
            Application.DoEvents()
        Finally
            t.Stop()
            t.Dispose()
        End Try
        Return texts
    End Function

    ''' <summary>
    ''' Raises a control's KeyDown as a key press would.
    ''' </summary>
    Public Sub PressKey(c As Control, key As Keys)
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {New KeyEventArgs(key)})
    End Sub

    ''' <summary>
    ''' The texts of a sheet's rows, cells joined by "|".
    ''' </summary>
    Public Function SheetRows(sheet As FarPoint.Win.Spread.SheetView, lastColumn As Integer) As List(Of String)
        Dim rows As New List(Of String)
        For r As Integer = 0 To sheet.RowCount - 1
            rows.Add(String.Join("|", Enumerable.Range(0, lastColumn + 1).Select(Function(c) sheet.Cells(r, c).Text)))
        Next
        Return rows
    End Function
End Module
