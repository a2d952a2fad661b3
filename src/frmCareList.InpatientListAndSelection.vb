' Lists inpatient medical-aid confirmation records for a date range on sheet 1 of the care-list
' grid, and loads the full record behind a selected grid row. ListReadIb runs one filtered query.
' It writes one row per record, with display columns 0 to 19 and key columns 20 to 23. It keeps
' four sets of running sums so it can insert day, month and year subtotal rows at date breaks and
' four closing rows. SelectedListIb reads those key columns back from the active row of sheet 1
' and passes them to Message4InRead. SelectedList does the same for sheet 0, with its own column
' layout and Message4Read.
Imports pelnodexModCommon.modCommon
Imports MySql.Data.MySqlClient

Partial Public Class frmCareList
    Inherits DevComponents.DotNetBar.OfficeForm

    ''' <summary>
    ''' Returns False when the query finds no rows and True after the sheet is filled. Inx 0 gives
    ''' gubun "1" when Process is "1" and "0" otherwise. Inx 1 to 3 give "2" to "4". Any other Inx
    ''' leaves iGubun empty, so the query matches only rows whose msg4_gubun is empty.
    ''' </summary>
    Private Function ListReadIb(Saup As String, Weibgu As String, Symd As String, Eymd As String, Inx As Integer, Optional sChart As String = "", Optional Process As String = "1") As Boolean
        Dim tQuery As String = ""
        Dim dt As DataTable
        Dim iGubun As String = ""
        Dim iAuto As Double = 0
        Dim chArt As String = ""
        Dim yuHyung As String = "", jaBo As String = "", kwaMok As String = "", kwaMokName As String = ""
        Dim ibYmd As String = "", chYmd As String = "", teYmd As String = "", suName As String = ""
        Dim lRow As Long = 0

        Dim admNumber As String = ""
        Dim Jong As String = "", juMin As String = ""
        Dim inGubun As String = "", iT_ilsu As Long = 0, iR_ilsu As Long = 0, sBon As Double = 0, sChung As Double = 0, skCode As String = "", sDate As String = "", sPreg As Double = 0, sPregBig As Double = 0
        Dim chkDate As String = ""
        ' The checkbox state is read once, so changing it while DoEvents runs in the loop does not
        ' affect this fill.
        Dim sChkH As CheckState = HapCheckBox.CheckState

        '구분값 변환
        If Inx = 0 Then
            If Trim(Process) = "1" Then
                iGubun = "1"        '조제
            Else
                iGubun = "0"        '전체(설정)
            End If
        ElseIf Inx = 1 Then
            iGubun = "2"
        ElseIf Inx = 2 Then
            iGubun = "3"
        ElseIf Inx = 3 Then
            iGubun = "4"
        End If

        ' The sheets are swapped before the query runs. An empty result therefore still leaves
        ' sheet 1 showing, with its earlier rows untouched.
        sprCareList.Sheets(0).Visible = False
        sprCareList.Sheets(1).Visible = True

        ' The loop reads the value built by Decryptsql under the column name msg4jumin.
        tQuery = " SELECT *, " & Decryptsql("msg4_jumin", "msg4jumin") & " FROM nmessage4in "
        ' Each filter value goes through MySqlHelper.EscapeString, and & "" turns Nothing into an
        ' empty string. The msg4_chymd bounds are inclusive text comparisons, so Symd and Eymd
        ' must use the stored text format.
        tQuery += " WHERE msg4_saup = '" & MySqlHelper.EscapeString(Saup & "") & "' "
        tQuery += " AND msg4_weibgu = '" & MySqlHelper.EscapeString(Weibgu & "") & "' "
        tQuery += " AND msg4_gubun = '" & MySqlHelper.EscapeString(iGubun & "") & "' "
        tQuery += " AND msg4_chymd >= '" & MySqlHelper.EscapeString(Symd & "") & "' "
        tQuery += " AND msg4_chymd <= '" & MySqlHelper.EscapeString(Eymd & "") & "' "

        If Trim(sChart) <> "" Then
            tQuery += " AND msg4_chart = '" & MySqlHelper.EscapeString(sChart & "") & "' "
        End If

        ' Ordering by msg4_chymd is what the break logic relies on: it compares each record only
        ' with the previous one, so equal dates must be adjacent.
        tQuery = tQuery & " ORDER BY msg4_chymd ASC, msg4_chart ASC "
        dt = My_SELECT(myCon, tQuery, WSREC.DBDir)

        ' Leaves before RowCount is touched, so no sheet rows change on an empty result.
        If dt.Rows.Count = 0 Then
            dt = Nothing
            Return False
        End If

        Dim lSeque As Long = 0

        '총 카운트
        Dim totCount As Long = 0

        ' Set 1 holds day sums, set 2 month, set 3 year and set 4 the grand total. Each set holds
        ' a count and four amounts.
        Dim hapBon1 As Double = 0
        Dim hapChung1 As Double = 0
        Dim hapPreg1 As Double = 0
        Dim hapPregBig1 As Double = 0
        Dim hapCnt1 As Double = 0

        Dim hapBon2 As Double = 0
        Dim hapChung2 As Double = 0
        Dim hapPreg2 As Double = 0
        Dim hapPregBig2 As Double = 0
        Dim hapCnt2 As Double = 0

        Dim hapBon3 As Double = 0
        Dim hapChung3 As Double = 0
        Dim hapPreg3 As Double = 0
        Dim hapPregBig3 As Double = 0
        Dim hapCnt3 As Double = 0

        Dim hapBon4 As Double = 0
        Dim hapChung4 As Double = 0
        Dim hapPreg4 As Double = 0
        Dim hapPregBig4 As Double = 0
        Dim hapCnt4 As Double = 0

        Dim disNumber As String = ""

        With sprCareList.Sheets(1)
            totCount = dt.Rows.Count
            ' Each record can be followed by at most three break subtotals, and four closing
            ' totals are added, so n records need at most n + 3(n-1) + 4 = 4n + 1 rows. For
            ' example, 10 records need at most 41 rows.
            .RowCount = dt.Rows.Count * 4 + 1
        End With

        For Each oRow As DataRow In dt.Rows
            Application.DoEvents()

            lSeque += 1
            ' msg4_auto is written to column 20, which SelectedListIb reads back as the record
            ' key.
            iAuto = oRow("msg4_auto")

            ' Saup and Weibgu have already been used in the query, so overwriting them here only
            ' affects columns 21 and 22.
            Saup = Trim(oRow("msg4_saup") & "")
            Weibgu = Trim(oRow("msg4_weibgu") & "")
            chArt = Trim(oRow("msg4_chart") & "")
            yuHyung = Trim(oRow("msg4_yuhyung") & "")
            jaBo = Trim(oRow("msg4_jabo") & "")
            kwaMok = Trim(oRow("msg4_kwamok") & "")
            suName = Trim(oRow("msg4_suname") & "")

            ibYmd = Trim(oRow("msg4_ibymd") & "")
            chYmd = Trim(oRow("msg4_chymd") & "")
            teYmd = Trim(oRow("msg4_teymd") & "")

            Jong = Trim(oRow("msg4_jongbl") & "")
            ' The plaintext is only shown masked in column 9: the first six characters, a dash,
            ' the seventh character, then six asterisks.
            juMin = DecryptValue(Trim(oRow("msg4jumin") & ""), Trim(oRow("msg4_enctype") & ""))
            inGubun = Trim(oRow("msg4_ingubun") & "")

            '입원
            If Trim(iGubun) = "2" Then
                ' Gubun "2" (Inx 1) reads the base msg4_ amount columns and blanks the number
                ' shown in column 10. Every other gubun reads the msg4_adm* columns. Both branches
                ' take sDate from msg4_admdate.
                admNumber = ""
                disNumber = Trim(oRow("msg4_disnumber") & "")
                iT_ilsu = oRow("msg4_ilsu")
                iR_ilsu = oRow("msg4_toyakilsu")
                sBon = oRow("msg4_bonkumak")
                sChung = oRow("msg4_chungkumak")
                skCode = Trim(oRow("msg4_skcode") & "")
                sDate = Trim(oRow("msg4_admdate") & "")
                sPreg = oRow("msg4_pregkumak")
                sPregBig = oRow("msg4_pregbigup")
            Else
                admNumber = Trim(oRow("msg4_admnumber") & "")
                disNumber = Trim(oRow("msg4_admdisnumber") & "")
                iT_ilsu = oRow("msg4_admilsu")
                iR_ilsu = oRow("msg4_admtoyakilsu")
                sBon = oRow("msg4_admbonkumak")
                sChung = oRow("msg4_admchungkumak")
                skCode = Trim(oRow("msg4_admskcode") & "")
                sDate = Trim(oRow("msg4_admdate") & "")
                sPreg = oRow("msg4_admpregkumak")
                sPregBig = oRow("msg4_admpregbigup")
            End If

            ' chkDate is empty before the first record, so no subtotal row comes before it. Breaks
            ' are written only when the subtotal box is exactly Checked, not Indeterminate.
            If Trim(chkDate) <> Trim(chYmd) And Trim(chkDate) <> "" And sChkH = CheckState.Checked Then
                '합계띄우기
                HapDisplay(sprCareList, lRow, 0, "♠ 일합계", 1, hapCnt1, 14, hapBon1, 15, hapChung1, -1, 0, 16, hapPreg1, 17, hapPregBig1, Color.FromArgb(255, 255, 192))
                ' Resetting after the day row is written starts the new day's sums from zero.
                hapBon1 = 0 : hapChung1 = 0 : hapPreg1 = 0 : hapPregBig1 = 0 : hapCnt1 = 0

                lRow = lRow + 1

                ' The first six characters are compared as a month key, so a month change always
                ' also produces the day row above. Crossing into a new year produces day, month
                ' and year rows, in that order.
                If Mid(chkDate, 1, 6) <> Mid(chYmd, 1, 6) Then
                    ' Puts the label in column 0 and the count and four sums in columns 1, 14, 15,
                    ' 16 and 17, the same columns the detail rows use for those amounts.
                    HapDisplay(sprCareList, lRow, 0, "◈ 월합계", 1, hapCnt2, 14, hapBon2, 15, hapChung2, -1, 0, 16, hapPreg2, 17, hapPregBig2, Color.FromArgb(207, 253, 206))
                    lRow = lRow + 1

                    hapBon2 = 0 : hapChung2 = 0 : hapPreg2 = 0 : hapPregBig2 = 0 : hapCnt2 = 0
                End If

                If Mid(chkDate, 1, 4) <> Mid(chYmd, 1, 4) Then
                    HapDisplay(sprCareList, lRow, 0, "⊙ 년합계", 1, hapCnt3, 14, hapBon3, 15, hapChung3, -1, 0, 16, hapPreg3, 17, hapPregBig3, Color.White)
                    lRow = lRow + 1

                    hapBon3 = 0 : hapChung3 = 0 : hapPreg3 = 0 : hapPregBig3 = 0 : hapCnt3 = 0
                End If
            End If

            With sprCareList.Sheets(1)
                '일련번호
                .Cells(lRow, 0).Text = Format(Val(Trim(chArt)), "00000000")
                '성명
                .Cells(lRow, 1).Text = Trim(suName)
                '개시일
                .Cells(lRow, 2).Text = Format(Val(ibYmd), "0000-00-00")
                ' chkDate is updated as the row is written, so the next record's break test
                ' compares against this record's date.
                chkDate = Trim(chYmd)
                '종료일
                .Cells(lRow, 3).Text = Format(Val(chYmd), "0000-00-00")
                '보고일
                .Cells(lRow, 4).Text = Format(Val(teYmd), "0000-00-00")
                '종별
                .Cells(lRow, 5).Text = CodeMyungSeek("종별", Jong, False, "", False)
                '과목
                kwaMokName = KwamokNameSeek(myCon, kwaMok)
                .Cells(lRow, 6).Text = Trim(kwaMokName)
                '협진
                .Cells(lRow, 7).Text = CodeMyungSeek("협진", jaBo, False, "", False)
                '퇴원구분
                .Cells(lRow, 8).Text = CodeMyungSeek("퇴원구분", inGubun, False, "", False)
                '주민번호
                .Cells(lRow, 9).Text = Strings.Left(juMin, 6) & "-" & Mid(juMin, 7, 1) & "******"
                '심결번호
                .Cells(lRow, 10).Text = Trim(admNumber)
                '디스크
                .Cells(lRow, 11).Text = Trim(disNumber)
                '입원일수
                .Cells(lRow, 12).Text = CStr(iT_ilsu)
                '요양일수
                .Cells(lRow, 13).Text = CStr(iR_ilsu)
                '본인부담금
                .Cells(lRow, 14).Text = Format(Val(sBon), "#,##0")
                '청구금액
                .Cells(lRow, 15).Text = Format(Val(sChung), "#,##0")
                '임산부본인부담금
                .Cells(lRow, 16).Text = Format(Val(sPreg), "#,##0")
                '임산부본인부담금
                .Cells(lRow, 17).Text = Format(Val(sPregBig), "#,##0")
                '사전급여코드
                .Cells(lRow, 18).Text = Trim(skCode)
                '추가요양급여 심사일자
                .Cells(lRow, 19).Text = Format(Val(sDate), "0000-00-00 00:00:00")
                '일련번호
                .Cells(lRow, 20).Text = CStr(iAuto)
                '사업장기호
                .Cells(lRow, 21).Text = Saup
                '보건소기호
                .Cells(lRow, 22).Text = Weibgu
                '유형
                .Cells(lRow, 23).Text = yuHyung
            End With

            ' Sums are added after any break rows are written, so the current record counts toward
            ' the new period, not the one just closed.
            hapBon1 += sBon
            hapChung1 += sChung
            hapPreg1 += sPreg
            hapPregBig1 += sPregBig
            hapCnt1 += 1

            hapBon2 += sBon
            hapChung2 += sChung
            hapPreg2 += sPreg
            hapPregBig2 += sPregBig
            hapCnt2 += 1

            hapBon3 += sBon
            hapChung3 += sChung
            hapPreg3 += sPreg
            hapPregBig3 += sPregBig
            hapCnt3 += 1

            hapBon4 += sBon
            hapChung4 += sChung
            hapPreg4 += sPreg
            hapPregBig4 += sPregBig
            hapCnt4 += 1

            ' Progress is rounded by CLng. For example, record 3 of 8 gives 37.5, which rounds to
            ' 38, and the last record gives 100.
            proBar.Value = CLng(lSeque / totCount * 100)
            ' Advances one row per record. Break and closing rows advance lRow themselves.
            lRow = lRow + 1
        Next

        '합계띄우기
        If sChkH = CheckState.Checked Then
            ' At the end, the day, month, year and grand totals are written.
            HapDisplay(sprCareList, lRow, 0, "♠ 일합계", 1, hapCnt1, 14, hapBon1, 15, hapChung1, -1, 0, 16, hapPreg1, 17, hapPregBig1, Color.FromArgb(255, 255, 192))
            ' The day, month and year rows here close the last open period. lRow is not advanced
            ' after the grand total. Rows left over from the 4n + 1 allocation stay blank at the
            ' bottom, and when the box is not Checked, 3n + 1 of them stay blank.
            lRow = lRow + 1
            HapDisplay(sprCareList, lRow, 0, "◈ 월합계", 1, hapCnt2, 14, hapBon2, 15, hapChung2, -1, 0, 16, hapPreg2, 17, hapPregBig2, Color.FromArgb(207, 253, 206))
            lRow = lRow + 1
            HapDisplay(sprCareList, lRow, 0, "⊙ 년합계", 1, hapCnt3, 14, hapBon3, 15, hapChung3, -1, 0, 16, hapPreg3, 17, hapPregBig3, Color.White)
            lRow = lRow + 1
            HapDisplay(sprCareList, lRow, 0, "♣ 총합계", 1, hapCnt4, 14, hapBon4, 15, hapChung4, -1, 0, 16, hapPreg4, 17, hapPregBig4, Color.FromArgb(255, 192, 128))
        End If

        '객체닫기
        dt = Nothing

        Return True

    End Function

    ''' <summary>
    ''' Disposes the form's resources through the base class once the form has closed.
    ''' </summary>
    Private Sub frmCareList_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' This loads the record for the active row of sheet 0. It returns False for a blank chart cell,
    ''' a non-numeric or zero serial in column 19, or a failed read.
    ''' </summary>
    Private Function SelectedList(ByRef careR As CareRecord) As Boolean

        Dim Gubun As String = ""
        Dim lRow As Long = 0

        ' 선택된 행의 번호 가져오기
        Select Case sTabCare.SelectedTabIndex
            ' Tab positions 0 to 3 map to gubun codes "1" to "4". Any other index leaves Gubun
            ' empty.
            Case 0
                Gubun = "1"
            Case 1
                Gubun = "2"
            Case 2
                Gubun = "3"
            Case 3
                Gubun = "4"
        End Select

        With sprCareList.Sheets(0)
            ' 선택된 행의 번호 가져오기
            lRow = .ActiveRowIndex

            ' On sheet 0 the chart number is in column 1, unlike sheet 1, where it is in column 0.
            If Trim(.Cells(lRow, 1).Text) = "" Then Return False

            Dim iChart As String
            Dim iAuto As Double = 0
            Dim iSaup As String, iWeibgu As String
            Dim iYH As String, iJinchal As String, iYmd As String

            iChart = Trim(.Cells(lRow, 1).Text)
            ' The IsNumeric check turns a blank or non-numeric serial into 0, which the test below
            ' rejects, instead of failing the implicit string-to-Double conversion.
            If IsNumeric(.Cells(lRow, 19).Text) Then
                iAuto = .Cells(lRow, 19).Text
            Else
                iAuto = 0
            End If

            ' Sheet 0 keeps its keys in columns 20 to 24, one column to the right of sheet 1's
            ' layout.
            iSaup = Trim(.Cells(lRow, 20).Text)
            iWeibgu = Trim(.Cells(lRow, 21).Text)

            iYH = Trim(.Cells(lRow, 22).Text)
            iJinchal = Trim(.Cells(lRow, 23).Text)
            ' Dashes are removed from column 24 before it is passed as the visit date.
            iYmd = Replace(.Cells(lRow, 24).Text, "-", "")

            If iAuto = 0 Then Return False

            ' careR is passed ByRef and filled by Message4Read. When the read fails, the user is
            ' told no confirmation record exists and False is returned.
            If Message4Read(careR, iAuto, Gubun, iSaup, iWeibgu, iChart, iYH, iJinchal, iYmd) = False Then
                Msg("의료급여 진료확인내역이 없습니다.!!", MessageBoxButtons.OK, 1, "")
                Return False
            End If

        End With

        Return True

    End Function

    ''' <summary>
    ''' Loads the record behind the active row of sheet 1 into careR, using the key columns
    ''' ListReadIb writes. Returns False for an empty chart cell, a zero or non-numeric serial, or a
    ''' failed read.
    ''' </summary>
    Private Function SelectedListIb(ByRef careR As CareRecord) As Boolean

        Dim Gubun As String = ""
        Dim lRow As Long

        ' 선택된 행의 번호 가져오기
        Select Case sTabCare.SelectedTabIndex
            Case 0
                Gubun = "1"
            Case 1
                Gubun = "2"
            Case 2
                Gubun = "3"
            Case 3
                Gubun = "4"
        End Select

        With sprCareList.Sheets(1)
            lRow = .ActiveRowIndex

            ' A row whose column 0 is empty returns False before any other cell is read.
            If Trim(.Cells(lRow, 0).Text) = "" Then Return False

            Dim iChart As String
            Dim iAuto As Double = 0
            Dim iSaup As String, iWeibgu As String
            Dim iYH As String

            ' The chart is passed as displayed, in ListReadIb's eight-digit zero-padded form. For
            ' example, a stored chart of 123 is passed as 00000123.
            iChart = Trim(.Cells(lRow, 0).Text)
            ' Column 20 holds msg4_auto as written by CStr. Non-numeric text becomes 0 and is
            ' rejected below.
            If IsNumeric(.Cells(lRow, 20).Text) Then
                iAuto = .Cells(lRow, 20).Text
            Else
                iAuto = 0
            End If

            iSaup = Trim(.Cells(lRow, 21).Text)
            iWeibgu = Trim(.Cells(lRow, 22).Text)

            iYH = Trim(.Cells(lRow, 23).Text)

            If iAuto = 0 Then Return False

            ' Unlike SelectedList, the failure notice here uses MsgBox directly. Both paths return
            ' False without further handling.
            If Message4InRead(careR, iAuto, Gubun, iSaup, iWeibgu, iChart, iYH) = False Then
                MsgBox("의료급여 진료확인내역이 없습니다.!!", MsgBoxStyle.Information, "가온 정보 (주)")
                Return False
            End If

        End With

        Return True

    End Function

End Class
