Imports System.IO
Imports callaTo

''' <summary>
''' The approval list window, opened through Message4List as a host does.
''' </summary>
Public Class CareListTests
    Implements IDisposable

    Private Const Kim As String = "sujinjaJuminNo=8001011234567" & vbTab & "sujinjaJuminNm=김민수" & vbTab & "qlfType=7" & vbTab & "cfhcRem=100000" & vbTab & "pregRemAmt=0"
    Private Const Lee As String = "sujinjaJuminNo=9002022345678" & vbTab & "sujinjaJuminNm=이영희" & vbTab & "qlfType=8" & vbTab & "cfhcRem=100000" & vbTab & "pregRemAmt=0"
    ''' <summary>
    ''' The window under test. Each test assigns it through OpenList, and Search and CancelRow use
    ''' it, so those helpers can only run after that.
    ''' </summary>
    Private frm As frmCareList

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts on a freshly created
    ''' database and a registry holding just the two lines above.
    ''' </summary>
    Public Sub New()
        ResetDatabase(Kim, Lee)
    End Sub

    ''' <summary>
    ''' Runs after each test. Tests that never opened the window leave the field Nothing, and a
    ''' window already disposed is skipped.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If frm IsNot Nothing AndAlso Not frm.IsDisposed Then frm.Dispose()
    End Sub

    ''' <summary>
    ''' Drives a search the way a user would: optIb is checked for inpatient and optWe otherwise,
    ''' the totals box follows totals, and both dates are parsed from yyyyMMdd. The start button is
    ''' clicked last so the search sees every setting.
    ''' </summary>
    Private Sub Search(symd As String, eymd As String, Optional inpatient As Boolean = False, Optional totals As Boolean = False)
        frm.optIb.Checked = inpatient
        frm.optWe.Checked = Not inpatient
        frm.HapCheckBox.Checked = totals
        frm.dtpSymd.Value = Date.ParseExact(symd, "yyyyMMdd", Nothing)
        frm.dtpEymd.Value = Date.ParseExact(eymd, "yyyyMMdd", Nothing)
        frm.btnStart.PerformClick()
    End Sub

    <Fact>
    Public Sub OutpatientSearchListsTheTabsRowsWithDayMonthAndTotalRows()
        ' Three claims have gubun 1 and are listed on the first tab, hence three rows; the gubun 2
        ' claim of 20261202 appears only on the failure tab, checked at the end.
        AddClaim("00000001", "20261130", "1", 1000)
        AddClaim("00000002", "20261201", "1", 2000)
        AddClaim("00000001", "20261201", "1", 3000)
        AddClaim("00000002", "20261202", "2", 4000)
        frm = OpenList()

        Search("20261101", "20261231")
        Dim rows = SheetRows(frm.sprCareList.ActiveSheet, 11)
        Assert.Equal(3, rows.Count)
        ' Column 3 shows the code-table label that ResetDatabase inserts for jongbl 1, and column
        ' 4 shows the resident number masked after its seventh digit.
        Assert.Equal({"2026-11-30", "00000001", "김민수", "의료급여1종", "800101-1******"}, rows(0).Split("|"c).Take(5))

        Search("20261101", "20261231", totals:=True)
        rows = SheetRows(frm.sprCareList.ActiveSheet, 11)
        ' With totals, each date's rows are followed by a day total and each month by a month
        ' total, then the year and grand totals. The second claim of 20261201 has an empty date
        ' cell, giving nine rows in all.
        Assert.Equal({"2026-11-30", "♠ 일합계", "◈ 월합계", "2026-12-01", "", "♠ 일합계", "◈ 월합계", "⊙ 년합계", "♣ 총합계"}, rows.Select(Function(r) r.Split("|"c)(0)))
        ' Row 6 is the December month total; its column 11 holds 2,000 + 3,000 from the two
        ' December claims.
        Assert.EndsWith("|5,000", rows(6))
        ' The year and grand totals both count the three listed claims, not the gubun 2 one.
        Assert.Equal({"3 건", "3 건"}, {rows(7).Split("|"c)(1), rows(8).Split("|"c)(1)})

        ' The failure tab lists the claim sent at failure time, read from its own columns.
        frm.stiAuth2.RaiseClick()
        Assert.Equal(1, frm.sTabCare.SelectedTabIndex)
        Assert.Equal("2026-12-02|00000002|이영희", SheetRows(frm.sprCareList.ActiveSheet, 2)(0))
    End Sub

    <Fact>
    Public Sub InpatientListGivesOneDayTotalPerClaimDate()
        ' The stays start on different days, but two claims share the claim date 20261130. The
        ' expected list therefore groups by claim date: one day total after the first two charts
        ' and another after the third.
        AddClaimIn("00000001", "20261101", "20261130", "1", 10000)
        AddClaimIn("00000002", "20261115", "20261130", "1", 20000)
        AddClaimIn("00000003", "20261120", "20261210", "1", 30000)
        frm = OpenList()

        Search("20261101", "20261231", inpatient:=True, totals:=True)
        ' An inpatient search switches the grid to its second sheet.
        Assert.Same(frm.sprCareList_Sheet2, frm.sprCareList.ActiveSheet)
        ' Only the first column is kept and its empty cells are dropped, leaving chart numbers and
        ' total labels in order.
        Dim firsts = SheetRows(frm.sprCareList.ActiveSheet, 1).Select(Function(r) r.Split("|"c)(0)).Where(Function(c) c <> "").ToList()
        Assert.Equal({"00000001", "00000002", "♠ 일합계", "◈ 월합계", "00000003", "♠ 일합계", "◈ 월합계", "⊙ 년합계", "♣ 총합계"}, firsts)
    End Sub

    <Fact>
    Public Sub SearchAndPrintAreRefusedWithoutTheUsersRights()
        AddClaim("00000001", Today8, "1", 1000)
        ' Rights are passed as strings; "0" withholds search and print.
        frm = OpenList(aSelect:="0", aPrint:="0")
        Dim texts = WithDialogs(Sub() frm.btnStart.PerformClick())
        Assert.Contains("`조회`권한이 없습니다", texts.Single())
        ' GetLastNonEmptyRow returns -1, so the refused search wrote no row.
        Assert.Equal(-1, frm.sprCareList.ActiveSheet.GetLastNonEmptyRow(FarPoint.Win.Spread.NonEmptyItemFlag.Data))

        ' The refused search left the sheet empty, so one row with a chart number is put in by
        ' hand before print is tried.
        frm.sprCareList.ActiveSheet.RowCount = 1
        frm.sprCareList.ActiveSheet.Cells(0, 1).Text = "00000001"
        texts = WithDialogs(Sub() frm.btnPrint.PerformClick())
        Assert.Contains("`출력`권한이 없습니다", texts.Single())
    End Sub

    <Fact>
    Public Sub ChartBoxPadsTheNumberAndShowsThePatientAndClearsAnUnknownChart()
        frm = OpenList()
        frm.chkAll.Checked = False
        frm.txtChart.Text = "2"
        ' Enter pads the typed number with zeros to eight digits, looks the chart up in wj and
        ' shows the patient's name.
        PressKey(frm.txtChart, Keys.Enter)
        Assert.Equal("00000002", frm.txtChart.Text)
        Assert.Equal("이영희", frm.lblSuname.Text)

        ' A chart with no wj row clears the box.
        frm.txtChart.Text = "77"
        PressKey(frm.txtChart, Keys.Enter)
        Assert.Equal("", frm.txtChart.Text)
    End Sub

    <Fact>
    Public Sub ChartButtonSearchesPatientsByNameAndReturnsTheChosenOne()
        frm = OpenList()
        frm.chkAll.Checked = False
        ' Opens the search popup from the button inside txtChart. The answer types into txtFind,
        ' searches with Enter, expects exactly one match in lstWj, then presses key on the list.
        ' It returns False, so WithDialogs leaves closing the popup to that key.
        Dim choose = Function(typed As String, key As Keys) WithDialogs(
            Sub() frm.txtChart.Controls.OfType(Of Button)().First().PerformClick(),
            Function(f)
                f.ActiveControl = f.Controls("txtFind")
                f.ActiveControl.Text = typed
                PressKey(f, Keys.Enter)
                Dim list = CType(f.Controls("lstWj"), ListView)
                Assert.Equal(1, list.Items.Count)
                f.ActiveControl = list
                PressKey(f, key)
                Return False
            End Function)

        ' Enter takes the match into the chart box and the name label.
        choose("영희", Keys.Enter)
        Assert.Equal("00000002", frm.txtChart.Text)
        Assert.Equal("이영희", frm.lblSuname.Text)

        ' Escape leaves the earlier choice in place.
        choose("민수", Keys.Escape)
        Assert.Equal("00000002", frm.txtChart.Text)
        Assert.Equal("이영희", frm.lblSuname.Text)
    End Sub

    <Fact>
    Public Sub PrintingSendsTheListToThePrinter()
        AddClaim("00000001", Today8, "1", 1000)
        frm = OpenList()
        frm.btnStart.PerformClick()
        ' The test expects the printed list to land as a PDF in the profile's PDF folder. A file
        ' counts only when it was written from one second before the click onward.
        Dim pdfDir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Directory.CreateDirectory(pdfDir)
        Dim started = DateTime.Now.AddSeconds(-1)
        Dim printed = Function() Directory.GetFiles(pdfDir, "*.pdf").Any(Function(f) File.GetLastWriteTime(f) >= started)
        ' Only message boxes are closed by WithDialogs; other modal forms are left open.
        WithDialogs(Sub() frm.btnPrint.PerformClick(), Function(f) f.GetType().Name = "MessageBoxForm")
        Dim waited = Stopwatch.StartNew()
        ' Polls every 250 ms for at most 30 seconds. Or evaluates both sides, so printed is
        ' checked on each pass.
        Do Until printed() Or waited.ElapsedMilliseconds > 30000
            Threading.Thread.Sleep(250)
        Loop
        Assert.True(printed())
    End Sub

    <Fact>
    Public Sub SavingAsExcelWritesTheListWithItsHeadersInTheChosenFilesFormat()
        AddClaim("00000001", Today8, "1", 1000)
        frm = OpenList()
        frm.btnStart.PerformClick()
        ' Index 1 of cmbPrint makes the print button save a file instead of printing.
        frm.cmbPrint.SelectedIndex = 1
        For Each ext In {"xls", "xlsx", "csv"}
            Dim file As String = Path.Combine(WorkDir, "list." & ext)
            If IO.File.Exists(file) Then IO.File.Delete(file)
            ' The answer closes every modal form except a save dialog. It reaches that dialog's
            ' file name box and save button through private fields of FileDialog. Message box
            ' texts are still collected, and the last one must be the success message.
            Dim texts = WithDialogs(Sub() frm.btnPrint.PerformClick(),
                Function(f)
                    Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                    Dim owner = f.GetType().GetField("owner", flags)
                    If owner Is Nothing OrElse Not TypeOf owner.GetValue(f) Is SaveFileDialog Then Return True
                    CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(owner.GetValue(f)), ComboBox).Text = file
                    CType(GetType(FileDialog).GetField("openSaveButton", flags).GetValue(owner.GetValue(f)), Button).PerformClick()
                    Return False
                End Function)
            Assert.Contains("성공적으로 저장되었습니다", texts.Last())
            ' A csv is read as plain text: a header line of column titles, then one data line.
            If ext = "csv" Then
                Dim lines = IO.File.ReadAllLines(file)
                Assert.StartsWith("진료일자,차트번호,수진자명", lines(0))
                Assert.Contains(",김민수,", lines(1))
                Continue For
            End If
            Using s = IO.File.OpenRead(file)
                ' xls is read with NPOI's HSSF workbook and xlsx with XSSF. Both are checked for
                ' the first header cell and for the name in column 2 of the first data row.
                Dim sheet = If(ext = "xls", CType(New NPOI.HSSF.UserModel.HSSFWorkbook(s), NPOI.SS.UserModel.IWorkbook), New NPOI.XSSF.UserModel.XSSFWorkbook(s)).GetSheetAt(0)
                Assert.Equal("진료일자", sheet.GetRow(0).GetCell(0).StringCellValue)
                Assert.Equal("김민수", sheet.GetRow(1).GetCell(2).StringCellValue)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub PrinterSetupKeepsTheChosenPrinterForPrinting()
        frm = OpenList()
        Dim chosen As String = Nothing
        ' The answer reads the printer chosen in the dialog's combo box, then accepts the dialog.
        WithDialogs(Sub() frm.btnPrintSet.PerformClick(),
                    Function(f)
                        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                        Dim dialog = CType(f.GetType().GetField("owner", flags).GetValue(f), PrintDialog)
                        chosen = CType(GetType(PrintDialog).GetField("printer_combo", flags).GetValue(dialog), ComboBox).Text
                        CType(GetType(PrintDialog).GetField("accept_button", flags).GetValue(dialog), Button).PerformClick()
                        Return False
                    End Function)
        Assert.NotEmpty(chosen)
        ' Both sheets of the grid must take the chosen printer.
        Assert.Equal({chosen, chosen}, {frm.sprCareList.Sheets(0).PrintInfo.Printer, frm.sprCareList.Sheets(1).PrintInfo.Printer})
    End Sub
    ''' <summary>
    ''' Writes the approvals file next to the registry, one approved record per number, each with a
    ''' self part of 1000 and a claim of 5000. A number ending in 1 gets the first patient's id and
    ''' any other the second's, so A11 goes to the first and A12 to the second. ResetDatabase
    ''' deletes this file.
    ''' </summary>
    Private Shared Sub Approvals(ParamArray numbers() As String)
        IO.File.WriteAllLines(Registry & ".adm", numbers.Select(Function(n) String.Join(vbTab, {"cfhcCfrNo=" & n, "state=approved",
            "sujinjaJuminNo=" & If(n.EndsWith("1"), "8001011234567", "9002022345678"), "ykiho=12345678", "selfPartBrdnAmt=1000", "cfhcDmdAmt=5000", "pregDmndAmt=0"})))
    End Sub

    ''' <summary>
    ''' Right-clicking column 1 makes that row active before the first context menu item, the
    ''' cancel, is run; any message box is closed.
    ''' </summary>
    Private Sub CancelRow(row As Integer)
        frm.sprCareList.PerformCellClick(row, 1, MouseButtons.Right)
        WithDialogs(Sub() frm.sprCareList.ContextMenuStrip.Items(0).PerformClick())
    End Sub

    <Fact>
    Public Sub CancellingAnApprovalCancelsTheActiveRowAndGivesTheBalanceBack()
        ' Each patient has one outpatient and one inpatient approved claim for today.
        Approvals("A01", "A02", "A11", "A12")
        AddClaim("00000001", Today8, "1", 1000, "A01")
        AddClaim("00000002", Today8, "1", 1000, "A02")
        AddClaimIn("00000001", Today8, Today8, "1", 1000, "A11")
        AddClaimIn("00000002", Today8, Today8, "1", 1000, "A12")
        frm = OpenList()
        frm.btnStart.PerformClick()
        CancelRow(1)
        ' Row 1 is the second patient's A02, which moves to gubun 4 while A01 stays at 1.
        Assert.Equal("A01:1 A02:4", Scalar("SELECT GROUP_CONCAT(msg4_admnumber, ':', msg4_gubun ORDER BY msg4_admnumber SEPARATOR ' ') FROM nmessage4"))
        ' The cancelled row leaves the list, so only row 0 still holds data.
        Assert.Equal(0, frm.sprCareList.ActiveSheet.GetLastNonEmptyRow(FarPoint.Win.Spread.NonEmptyItemFlag.Data))
        ' The second patient's balance gains back the 5000 claimed: 100000 + 5000 = 105000.
        Assert.Contains("cfhcRem=105000", IO.File.ReadAllLines(Registry)(1))

        Search(Today8, Today8, inpatient:=True)
        CancelRow(1)
        Assert.Equal("A11:1 A12:4", Scalar("SELECT GROUP_CONCAT(msg4_admnumber, ':', msg4_gubun ORDER BY msg4_admnumber SEPARATOR ' ') FROM nmessage4in"))
        ' Cancelling A12, the same patient's inpatient claim, adds another 5000, reaching 110000.
        Assert.Contains("cfhcRem=110000", IO.File.ReadAllLines(Registry)(1))
    End Sub

    <Fact>
    Public Sub CancellingIsRefusedWithoutEligibilityUse()
        Approvals("A01")
        ' ResetDatabase sets code 77 to Y for this computer; turning it to N must block
        ' cancellation.
        Exec("UPDATE clisetup SET cli_value = 'N' WHERE cli_code = '77'")
        AddClaim("00000001", Today8, "1", 1000, "A01")
        frm = OpenList()
        frm.btnStart.PerformClick()
        frm.sprCareList.PerformCellClick(0, 1, MouseButtons.Right)
        Dim texts = WithDialogs(Sub() frm.sprCareList.ContextMenuStrip.Items(0).PerformClick())
        Assert.Contains("승인취소할 수 없습니다", texts.Single())
        ' The claim stays at gubun 1.
        Assert.Equal("1", Scalar("SELECT msg4_gubun FROM nmessage4"))
    End Sub
End Class
