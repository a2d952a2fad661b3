' Loads medical-aid care records from the nmessage4 table into the sprCareList grid for a date
' range, optionally adds day, month, year and grand total rows, and prints or exports the list.
' btnStart_Click checks the select permission and calls ListLoad, which validates the form, clears
' the grid and passes business code, inpatient flag, dates, tab index, chart and process flag to
' ListReadWe or ListReadIb. ListReadWe queries the rows, writes one grid row per record and calls
' HapDisplay for each total row. btnPrint_Click and SnExcel build the same list title from the
' selected tab and the inpatient option.
Imports pelnodexModCommon
Imports MySql.Data.MySqlClient

Partial Public Class frmCareList
    Inherits DevComponents.DotNetBar.OfficeForm

    ''' <summary>
    ''' Prints or exports only when the grid has data and the user's print flag is "1". Otherwise it
    ''' returns without output.
    ''' </summary>
    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Dim Header As String
        Dim footer As String
        Dim sMyung As String = ""
        Dim sTitle As String
        Dim Inx As Integer

        With sprCareList
            If .ActiveSheet.GetLastNonEmptyRow(FarPoint.Win.Spread.NonEmptyItemFlag.Data) < 0 Then Exit Sub

            If Trim(CurrentUserRecord.aPrint) <> "1" Then
                Msg(CurrentUserRecord.Name & "님은 `출력`권한이 없습니다.!!" & vbCrLf & vbCrLf & "권한관리자에게 문의하세요.!!", MessageBoxButtons.OK, 1, "")
                Exit Sub
            End If
        End With

        ' Tab indexes 0 to 3 each choose a list title. Any other index leaves sMyung empty, so the
        ' header carries no title.
        Inx = sTabCare.SelectedTabIndex

        If optIb.Checked = True Then
            sTitle = "입원"
        Else
            sTitle = "외래"
        End If

        Select Case Inx
            Case 0 : sMyung = "의료급여 진료승인리스트(" & sTitle & ")"
            Case 1 : sMyung = "의료급여 진료승인장애리스트(" & sTitle & ")"
            Case 2 : sMyung = "의료급여 진료취소대기리스트(" & sTitle & ")"
            Case 3 : sMyung = "의료급여 진료승인취소리스트(" & sTitle & ")"
        End Select

        Dim tDate As String = Format(Today, "yyyy-MM-dd")
        Dim tRange As String = Format(dtpSymd.Value, "yyyy-MM-dd") & " ~ " & Format(dtpEymd.Value, "yyyy-MM-dd")

        ' Index 0 of cmbPrint sends the active sheet to the printer. Any other choice saves a file
        ' through SnExcel.
        If cmbPrint.SelectedIndex = 0 Then
            With sprCareList.ActiveSheet.PrintInfo
                .Orientation = FarPoint.Win.Spread.PrintOrientation.Landscape

                .ShowBorder = True

                .ShowBorder = False

                .UseMax = True

                'Margin 설정
                .Margin.Left = 20
                .Margin.Right = 10
                .Margin.Top = 40
                .Margin.Bottom = 40

                ' These are Spread print codes: /c, /l and /r align text center, left and right,
                ' /fn and /fz set font name and size, and /n breaks the line.
                Header = "/c/fn""돋움""/fz""16""/fb1/fs1/fu1/f1" & sMyung
                ' The print date, the range and the page number "/p" of page count "/pc" are laid
                ' out left, center and right on one line.
                footer = Space(2) &
                                "/l/fn""돋움""/fz""10""/fb1/fu0/fs2/f2" & " 출력일자 : " & tDate &
                                 "/c/fn""돋움""/fz""10""/fb1/fu0/fs2/f2" & " 기간 : " & tRange &
                                "/r/fn""돋움""/fz""10""/fb1/fu0/fs2/f2" &
                                "/rPage: /p///pc/n"

                ' The footer text is placed in the header, under the title after a line break.
                ' HeaderHeight below leaves room for both lines.
                .Header = Header & "/l/fz""15"" /n" & footer

                .HeaderHeight = 70

                ' The smart print rules fit column widths, then landscape, then shrink the scale
                ' from 1.0 toward 0.3 in steps of 0.01 until the sheet fits the page.
                .UseSmartPrint = True
                Dim tRule As New FarPoint.Win.Spread.SmartPrintRulesCollection
                tRule.Add(New FarPoint.Win.Spread.BestFitColumnRule(FarPoint.Win.Spread.ResetOption.None))
                tRule.Add(New FarPoint.Win.Spread.LandscapeRule(FarPoint.Win.Spread.ResetOption.None))
                tRule.Add(New FarPoint.Win.Spread.ScaleRule(FarPoint.Win.Spread.ResetOption.Current, 1.0F, 0.3F, 0.01F))
                .SmartPrintRules = tRule

                'All pages
                .PrintType = FarPoint.Win.Spread.PrintType.All
            End With

            ' Only the active sheet is printed, with the PrintInfo just set on it.
            sprCareList.PrintSheet(sprCareList.ActiveSheetIndex)
        Else
            ' The message is shown only when SnExcel returns True, so cancelling the save dialog
            ' produces no message.
            If SnExcel() = True Then Msg("의료급여 진료확인 리스트가 성공적으로 저장되었습니다.!!!", MessageBoxButtons.OK, 1, "")
        End If
    End Sub

    ''' <summary>
    ''' Returns True after a file is written and False when the dialog is cancelled. The default
    ''' name is the start and end dates as yyyyMMdd joined by "~", then the list title, then ".xls".
    ''' </summary>
    Private Function SnExcel() As Boolean
        Dim sFile As String = ""
        Dim tMyung As String = ""
        Dim tTitle As String

        Dim SV As New SaveFileDialog
        Dim Inx As Integer

        Inx = sTabCare.SelectedTabIndex

        With SV
            If optIb.Checked = True Then
                tTitle = "입원"
            Else
                tTitle = "외래"
            End If

            Select Case Inx
                Case 0 : tMyung = "의료급여 진료승인리스트(" & tTitle & ")"
                Case 1 : tMyung = "의료급여 진료승인장애리스트(" & tTitle & ")"
                Case 2 : tMyung = "의료급여 진료취소대기리스트(" & tTitle & ")"
                Case 3 : tMyung = "의료급여 진료승인취소리스트(" & tTitle & ")"
            End Select
            .FileName = Format(dtpSymd.Value, "yyyyMMdd") & "~" & Format(dtpEymd.Value, "yyyyMMdd") & tMyung & ".xls"
            .Title = "의료급여 진료확인 리스트"
            ' The filter only offers choices. The extension of the name the user finally enters
            ' selects the save format below.
            .Filter = "xls(*.xls)|*.xls|xlsx(*.xlsx)|*.xlsx|csv(*.csv)|*.csv"

            If .ShowDialog = DialogResult.OK Then
                sFile = SV.FileName
                ' Only custom column header text is written along with the data, in the format
                ' that the file's extension names: xlsx, csv, else the binary xls.
                Select Case LCase(IO.Path.GetExtension(sFile))
                    Case ".xlsx"
                        sprCareList.SaveExcel(sFile, FarPoint.Excel.ExcelSaveFlags.UseOOXMLFormat Or FarPoint.Excel.ExcelSaveFlags.SaveCustomColumnHeaders)
                    Case ".csv"
                        sprCareList.ActiveSheet.SaveTextFile(sFile, FarPoint.Win.Spread.TextFileFlags.None, FarPoint.Win.Spread.Model.IncludeHeaders.ColumnHeadersCustomOnly, vbCrLf, ",", ControlChars.Quote)
                    Case Else
                        sprCareList.SaveExcel(sFile, FarPoint.Win.Spread.Model.IncludeHeaders.ColumnHeadersCustomOnly)
                End Select
                SnExcel = True
            Else
                SnExcel = False
            End If
        End With

    End Function

    ''' <summary>
    ''' The printer and paper chosen here are kept in both sheets' print settings, which the
    ''' printing in btnPrint_Click uses.
    ''' </summary>
    Private Sub btnPrintSet_Click(sender As Object, e As EventArgs) Handles btnPrintSet.Click
        Dim pS As New PrintDialog
        If pS.ShowDialog() = DialogResult.OK Then
            For Each sv As FarPoint.Win.Spread.SheetView In sprCareList.Sheets
                sv.PrintInfo.Printer = pS.PrinterSettings.PrinterName
                sv.PrintInfo.PaperSize = pS.PrinterSettings.DefaultPageSettings.PaperSize
            Next
        End If
    End Sub

    ''' <summary>
    ''' Loading is allowed only when the user's select flag is "1".
    ''' </summary>
    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click
        If Trim(CurrentUserRecord.aSelect) <> "1" Then
            Msg(CurrentUserRecord.Name & "님은 `조회`권한이 없습니다.!!" & vbCrLf & vbCrLf & "권한관리자에게 문의하세요.!!", MessageBoxButtons.OK, 1, "")
            Exit Sub
        End If
        ListLoad()

    End Sub

    ''' <summary>
    ''' Checks the inputs in order and stops at the first failure, leaving the grid as it was. Only
    ''' after all checks pass is the grid cleared and reloaded.
    ''' </summary>
    Private Sub ListLoad()
        ' The business code is taken from the first two characters of the combo text.
        Dim Saup As String = Mid(cmbSaup.Text, 1, 2)
        If Trim(Saup) = "" Then
            Msg("사업자를 선택하세요.!!", MessageBoxButtons.OK, 1, "")
            Exit Sub
        End If

        ' The inpatient option gives "1" and every other state gives "2". This value is filtered
        ' against msg4_weibgu in the query.
        Dim Weibgu As String
        If optIb.Checked = True Then
            Weibgu = "1"
        Else
            Weibgu = "2"
        End If

        Dim Symd, Eymd As String

        Symd = Format(dtpSymd.Value, "yyyyMMdd")
        Eymd = Format(dtpEymd.Value, "yyyyMMdd")

        ' Both dates are yyyyMMdd strings of equal length, so a plain string comparison orders
        ' them the same way as the dates.
        If Trim(Symd) > Trim(Eymd) Then
            Msg("시작일자가 종료일자 보다 큽니다.!!", MessageBoxButtons.OK, 1, "")
            dtpEymd.Focus()
            Exit Sub
        End If
        Dim sChart As String = ""

        ' A chart number is required only when chkAll is unchecked. With chkAll checked, sChart
        ' stays empty and no chart filter is added.
        If chkAll.Checked = False Then
            sChart = Trim(txtChart.Text)
            If Trim(sChart) = "" Then
                Msg("조회할 차트번호를 입력하세요.!!", MessageBoxButtons.OK, 1, "")
                txtChart.Focus()
                Exit Sub
            End If
        End If

        Dim Inx As Integer
        Inx = sTabCare.SelectedTabIndex

        ' The process flag only matters for tab 0, where it chooses status code "1" or "0".
        Dim Process As String
        If optProcess.Checked = True Then
            Process = "1"
        Else
            Process = "0"
        End If

        ' The active sheet is emptied first, so a query that returns no rows leaves an empty grid.
        With sprCareList.ActiveSheet
            If .RowCount > 0 Then .RemoveRows(0, .RowCount)
            .RowCount = 0
        End With

        ' If neither option is checked, nothing is loaded and the grid stays empty.
        If optWe.Checked = True Then
            '외래조회하면
            Call ListReadWe(Saup, Weibgu, Symd, Eymd, Inx, sChart, Process)
        ElseIf optIb.Checked = True Then
            '입원조회하면
            Call ListReadIb(Saup, Weibgu, Symd, Eymd, Inx, sChart, Process)
        End If

    End Sub

    ''' <summary>
    ''' Returns False when the query finds no rows and True after the grid is filled. The rows
    ''' arrive ordered by date and then by chart, which is what lets totals be written whenever the
    ''' date changes.
    ''' </summary>
    Private Function ListReadWe(ByVal Saup As String, ByVal Weibgu As String, ByVal Symd As String, ByVal Eymd As String, ByVal Inx As Integer, Optional ByVal sChart As String = "", Optional ByVal Process As String = "1") As Boolean
        Dim iSpdCnt As Long
        Dim DtCnt As Long
        Dim DtCntF As Long = 0
        Dim chkDate As String = ""
        Dim SQL As String
        Dim Gubun As String
        Dim RecMsg4 As DataTable
        Dim chart, yuhyung, jinchal, jongbl, suname, jumin, ymd, admnumber, disnumber As String
        Dim ilsu, toyakilsu As Long
        Dim bonkumak, chungkumak, dmdkumak As Double
        Dim skcode, gyobu, requestyn As String
        Dim auto As Double
        Dim specialcode As String
        Dim admdate As String
        Dim pregbigup As Double
        Dim pregkumak As Double

        ' Only Checked turns the total rows on. Both Unchecked and Indeterminate turn them off.
        Dim chkHapInx As CheckState = HapCheckBox.CheckState
        Dim iHap, iHap1, iHap2, iHap3, iHap4 As Double    '일별합
        Dim mHap, mHap1, mHap2, mHap3, mHap4 As Double    '월별합
        Dim yHap, yHap1, yHap2, yHap3, yHap4 As Double    '년별합
        Dim tHap, tHap1, tHap2, tHap3, tHap4 As Double    '총합계
        Dim yCnt, mCnt, iCnt, tCnt As Double  '합산건수

        Gubun = ""
        ' Tab 0 uses "1" or "0" by the process flag. Tabs 1, 2 and 3 use "2", "3" and "4". Any
        ' other index leaves Gubun empty.
        If Inx = 0 Then
            If Trim(Process) = "1" Then
                Gubun = "1"
            Else
                Gubun = "0"
            End If
        ElseIf Inx = 1 Then
            Gubun = "2"
        ElseIf Inx = 2 Then
            Gubun = "3"
        ElseIf Inx = 3 Then
            Gubun = "4"
        End If

        ' Detail rows are written to the first sheet, which is made visible while the second is
        ' hidden.
        sprCareList.Sheets(0).Visible = True
        sprCareList.Sheets(1).Visible = False

        ' The decrypted resident number is read from the result by its alias msg4jumin, and
        ' DecryptValue is applied to it per row using msg4_enctype.
        SQL = " SELECT *, " & Decryptsql("msg4_jumin", "msg4jumin") & " FROM nmessage4 "
        SQL = SQL & " WHERE msg4_saup = '" & MySqlHelper.EscapeString(Saup) & "' "
        SQL = SQL & " AND msg4_weibgu = '" & Weibgu & "' "
        SQL = SQL & " AND msg4_gubun = '" & Gubun & "' "
        SQL = SQL & " AND msg4_ymd >= '" & Symd & "' "
        SQL = SQL & " AND msg4_ymd <= '" & Eymd & "' "
        If Trim(sChart) <> "" Then
            SQL = SQL & " AND msg4_chart = '" & MySqlHelper.EscapeString(sChart) & "' "
        End If

        ' The date order is required: a date appearing again after another date would start a new
        ' day total.
        SQL = SQL & " ORDER BY msg4_ymd ASC, msg4_chart ASC "

        RecMsg4 = My_SELECT(myCon, SQL, WSREC.DBDir)
        If RecMsg4.Rows.Count = 0 Then
            RecMsg4 = Nothing
            ListReadWe = False
            Exit Function
        End If
        DtCnt = 0
        iSpdCnt = 0

        With sprCareList.Sheets(0)
            DtCntF = RecMsg4.Rows.Count
            ' Reserves the most rows that can be needed. Each record can be followed by up to
            ' three total rows, and four more are added at the end. For example, 2 records in
            ' different years give record, day, month, year, record, then 4 closing totals, which
            ' is 9 rows, or 2*4+1.
            .RowCount = RecMsg4.Rows.Count * 4 + 1
            For Each R As DataRow In RecMsg4.Rows
                ' Keeps the window painting and the progress bar moving during long loads.
                Application.DoEvents()
                iSpdCnt = iSpdCnt + 1

                auto = R("msg4_auto")
                Saup = Trim(R("msg4_saup") & "")
                Weibgu = Trim(R("msg4_weibgu") & "")
                chart = Trim(R("msg4_chart") & "")
                yuhyung = Trim(R("msg4_yuhyung") & "")
                jinchal = Trim(R("msg4_jinchal") & "")
                suname = Trim(R("msg4_suname") & "")
                ymd = Trim(R("msg4_ymd") & "")
                jongbl = Trim(R("msg4_jongbl") & "")
                jumin = DecryptValue(Trim(R("msg4jumin") & ""), Trim(R("msg4_enctype") & ""))
                ' Status "2" reads the plain msg4_ columns. Every other status reads the msg4_adm
                ' columns, and admnumber is empty only for "2".
                If Trim(Gubun) = "2" Then   '변경
                    admnumber = ""
                    disnumber = Trim(R("msg4_disnumber") & "")
                    ilsu = R("msg4_ilsu")
                    toyakilsu = R("msg4_toyakilsu")
                    bonkumak = R("msg4_bonkumak")
                    dmdkumak = R("msg4_dmdkumak")
                    chungkumak = R("msg4_chungkumak")
                    skcode = Trim(R("msg4_skcode") & "")
                    gyobu = Trim(R("msg4_gyobu") & "")
                    requestyn = Trim(R("msg4_requestyn") & "")
                    specialcode = Trim(R("msg4_specialcode") & "")
                    admdate = Trim(R("msg4_admdate") & "")
                    pregkumak = R("msg4_pregkumak")
                    pregbigup = R("msg4_pregbigup")
                Else    '승인
                    admnumber = Trim(R("msg4_admnumber") & "")
                    disnumber = Trim(R("msg4_admdisnumber") & "")
                    ilsu = R("msg4_admilsu")
                    toyakilsu = R("msg4_admtoyakilsu")
                    bonkumak = R("msg4_admbonkumak")
                    dmdkumak = R("msg4_admdmdkumak")
                    chungkumak = R("msg4_admchungkumak")
                    skcode = Trim(R("msg4_admskcode") & "")
                    gyobu = Trim(R("msg4_admgyobu") & "")
                    requestyn = Trim(R("msg4_admrequestyn") & "")
                    specialcode = Trim(R("msg4_admspecialcode") & "")
                    admdate = Trim(R("msg4_admdate") & "")
                    pregkumak = R("msg4_admpregkumak")
                    pregbigup = R("msg4_admpregbigup")
                End If
                With .Cells

                    ' Total rows are written only when the date changes from a date already seen
                    ' and HapCheckBox is fully checked. The month and year checks
                    ' sit inside the day check, so the rows come out as day, then month, then
                    ' year, each placed before the first row of the new date.
                    If Trim(chkDate) <> Trim(ymd) Then
                        ' No total is written before the first record, because chkDate is still
                        ' empty then.
                        If Trim(chkDate) <> "" And chkHapInx = CheckState.Checked Then   '일단위 합산
                            HapDisplay(sprCareList, DtCnt, 0, "♠ 일합계", 1, iCnt, 11, iHap, 12, iHap1, 13, iHap2, 14, iHap3, 15, iHap4, Color.FromArgb(255, 255, 192))
                            iHap = 0 : iHap1 = 0 : iHap2 = 0 : iHap3 = 0 : iHap4 = 0 : iCnt = 0
                            DtCnt = DtCnt + 1

                            '월이 바뀌면
                            If Mid(chkDate, 1, 6) <> Mid(ymd, 1, 6) Then
                                ' A month change always comes with a day change, so a month total
                                ' always follows a day total.
                                HapDisplay(sprCareList, DtCnt, 0, "◈ 월합계", 1, mCnt, 11, mHap, 12, mHap1, 13, mHap2, 14, mHap3, 15, mHap4, Color.FromArgb(207, 253, 206))
                                DtCnt = DtCnt + 1
                                mHap = 0 : mHap1 = 0 : mHap2 = 0 : mHap3 = 0 : mHap4 = 0 : mCnt = 0
                            End If

                            '년도별
                            If Mid(chkDate, 1, 4) <> Mid(ymd, 1, 4) Then    '년도
                                HapDisplay(sprCareList, DtCnt, 0, "⊙ 년합계", 1, yCnt, 11, yHap, 12, yHap1, 13, yHap2, 14, yHap3, 15, yHap4, Color.White)
                                DtCnt = DtCnt + 1
                                yHap = 0 : yHap1 = 0 : yHap2 = 0 : yHap3 = 0 : yHap4 = 0 : yCnt = 0
                            End If
                        End If

                        ' The date is shown only on the first row of each day. An eight-digit
                        ' value such as 12345678 is shown as 1234-56-78.
                        .Item(DtCnt, 0).Text = Format(Val(ymd), "0000-00-00")
                        chkDate = Trim(ymd)
                    End If

                    .Item(DtCnt, 1).Text = Trim(chart)
                    .Item(DtCnt, 2).Text = Trim(suname)
                    .Item(DtCnt, 3).Text = CodeMyungSeek("종별", jongbl, False, "", False)
                    ' Shows the first six characters, a dash, the seventh character and asterisks,
                    ' so 1234561234567 appears as 123456-1******.
                    .Item(DtCnt, 4).Text = Strings.Left(jumin, 6) & "-" & Mid(jumin, 7, 1) & "******"
                    .Item(DtCnt, 5).Text = Trim(admnumber)
                    .Item(DtCnt, 6).Text = Trim(disnumber)
                    .Item(DtCnt, 7).Text = Trim(specialcode)
                    .Item(DtCnt, 8).Text = Trim(requestyn)
                    .Item(DtCnt, 9).Text = ilsu
                    .Item(DtCnt, 10).Text = toyakilsu
                    .Item(DtCnt, 11).Text = Format(Val(bonkumak), "#,##0")
                    .Item(DtCnt, 12).Text = Format(Val(chungkumak), "#,##0")
                    .Item(DtCnt, 13).Text = Format(Val(dmdkumak), "#,##0")
                    .Item(DtCnt, 14).Text = Format(Val(pregkumak), "#,##0")
                    .Item(DtCnt, 15).Text = Format(Val(pregbigup), "#,##0")
                    .Item(DtCnt, 16).Text = Trim(skcode)
                    .Item(DtCnt, 17).Text = Trim(gyobu)
                    ' A 14-digit admission timestamp is shown with date and time separators.
                    .Item(DtCnt, 18).Text = Format(Val(admdate), "0000-00-00 00:00:00")
                    ' Columns 19 to 24 keep the record's raw key values next to the formatted
                    ' display columns.
                    .Item(DtCnt, 19).Text = auto
                    .Item(DtCnt, 20).Text = Saup
                    .Item(DtCnt, 21).Text = Weibgu
                    .Item(DtCnt, 22).Text = yuhyung
                    .Item(DtCnt, 23).Text = jinchal
                    .Item(DtCnt, 24).Text = ymd

                    ' Each record's five amounts and count are added at all four levels. Each
                    ' level is reset only when its own total row is written, and the grand level
                    ' is never reset.
                    iHap = iHap + bonkumak
                    iHap1 = iHap1 + chungkumak
                    iHap2 = iHap2 + dmdkumak
                    iHap3 = iHap3 + pregkumak
                    iHap4 = iHap4 + pregbigup
                    iCnt = iCnt + 1
                    mHap = mHap + bonkumak
                    mHap1 = mHap1 + chungkumak
                    mHap2 = mHap2 + dmdkumak
                    mHap3 = mHap3 + pregkumak
                    mHap4 = mHap4 + pregbigup
                    mCnt = mCnt + 1

                    yHap = yHap + bonkumak
                    yHap1 = yHap1 + chungkumak
                    yHap2 = yHap2 + dmdkumak
                    yHap3 = yHap3 + pregkumak
                    yHap4 = yHap4 + pregbigup
                    yCnt = yCnt + 1

                    tHap = tHap + bonkumak
                    tHap1 = tHap1 + chungkumak
                    tHap2 = tHap2 + dmdkumak
                    tHap3 = tHap3 + pregkumak
                    tHap4 = tHap4 + pregbigup
                    tCnt = tCnt + 1

                    ' Progress is the share of records processed. For example, the 3rd of 4
                    ' records sets the bar to 75.
                    proBar.Value = (iSpdCnt / DtCntF) * 100
                    DtCnt = DtCnt + 1
                End With
            Next

            ' With totals on, the last day, month and year are always closed and the grand total
            ' is added. With totals off, no total rows are written.
            If chkHapInx = CheckState.Checked Then

                ' After the loop, this closes out the last day, month and year and adds the grand
                ' total.
                HapDisplay(sprCareList, DtCnt, 0, "♠ 일합계", 1, iCnt, 11, iHap, 12, iHap1, 13, iHap2, 14, iHap3, 15, iHap4, Color.FromArgb(255, 255, 192))
                DtCnt = DtCnt + 1
                HapDisplay(sprCareList, DtCnt, 0, "◈ 월합계", 1, mCnt, 11, mHap, 12, mHap1, 13, mHap2, 14, mHap3, 15, mHap4, Color.FromArgb(207, 253, 206))

                DtCnt = DtCnt + 1
                HapDisplay(sprCareList, DtCnt, 0, "⊙ 년합계", 1, yCnt, 11, yHap, 12, yHap1, 13, yHap2, 14, yHap3, 15, yHap4, Color.White)
                DtCnt = DtCnt + 1
                HapDisplay(sprCareList, DtCnt, 0, "♣ 총합계", 1, tCnt, 11, tHap, 12, tHap1, 13, tHap2, 14, tHap3, 15, tHap4, Color.FromArgb(255, 192, 128))
            End If
            ' Trims the reserved rows down to the last row that holds data.
            .RowCount = .GetLastNonEmptyRow(FarPoint.Win.Spread.NonEmptyItemFlag.Data) + 1
        End With

        ' Returns True even when totals are off. The caller ignores the result.
        RecMsg4 = Nothing
        ListReadWe = True
    End Function

    ''' <summary>
    ''' Writes one labeled total row to the control's active sheet. It writes the label, the count
    ''' as "n 건" and five amounts formatted with thousands separators, and skips any cell whose
    ''' column index is negative.
    ''' </summary>
    Private Sub HapDisplay(Spr As FarPoint.Win.Spread.FpSpread, Row As Integer, Col1 As Integer, Myung As String, Col2 As Integer, Cnt As Double, Col3 As Integer, BoninKum As Double, Col4 As Integer, ChungKum As Double, Col5 As Integer, YujiKum As Double, Col6 As Integer, PregKum As Double, Col7 As Integer, BigupKum As Double, tColor As Color)

        With Spr.ActiveSheet
            If Col1 >= 0 Then .Cells(Row, Col1).Text = Myung
            If Col2 >= 0 Then .Cells(Row, Col2).Text = Cnt & " 건"
            If Col3 >= 0 Then .Cells(Row, Col3).Text = Format(BoninKum, "#,##0")
            If Col4 >= 0 Then .Cells(Row, Col4).Text = Format(ChungKum, "#,##0")
            If Col5 >= 0 Then .Cells(Row, Col5).Text = Format(YujiKum, "#,##0")

            If Col6 >= 0 Then .Cells(Row, Col6).Text = Format(PregKum, "#,##0")
            If Col7 >= 0 Then .Cells(Row, Col7).Text = Format(BigupKum, "#,##0")

            ' The color is applied across every column of the row, not just the filled cells.
            .Cells(Row, 0, Row, .ColumnCount - 1).BackColor = tColor
        End With
    End Sub

End Class
