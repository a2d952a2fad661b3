' Code-behind for the care list form, tied together by the optIb option. optIb decides which of
' the two sheets is visible. In the two cancel-menu handlers it also decides which selection
' routine fills a CareRecord and which cancel code, "1" or "2", CareCancel receives. A right-click
' on a filled row attaches a tab-specific approval menu. CareCancel sends the cancellation and
' then reloads the list. A chkAll checkbox switches between entering a chart number and an
' all-patients mode.
Partial Public Class frmCareList
    Inherits DevComponents.DotNetBar.OfficeForm

    Private Sub optIb_CheckValueChanged(sender As Object, e As EventArgs) _
        Handles optIb.CheckValueChanged, optWe.CheckValueChanged
        ' This handler runs for changes on both optIb and optWe, but visibility follows optIb
        ' alone: checked shows Sheet2, unchecked shows Sheet1.
        If optIb.Checked Then
            sprCareList_Sheet1.Visible = False
            sprCareList_Sheet2.Visible = True
        Else
            sprCareList_Sheet1.Visible = True
            sprCareList_Sheet2.Visible = False
        End If
    End Sub


    ''' <summary>
    ''' Only a right-click on a data cell whose column 16 is not blank makes that cell active and
    ''' attaches an approval menu. Row-header clicks and blank rows leave the menu unchanged.
    ''' </summary>
    Private Sub sprCareList_CellClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles sprCareList.CellClick
        If e.Button = MouseButtons.Right Then

            With sprCareList.ActiveSheet
                If Not e.RowHeader Then
                    ' The text in column 16 is trimmed first, so a cell holding only spaces counts
                    ' as blank and the handler exits.
                    If Trim(.Cells(e.Row, 16).Text) <> "" Then
                        .SetActiveCell(e.Row, e.Column)

                        ' A menu is attached only for tab indices 0 and 2; on any other tab the
                        ' menu attached earlier stays in place.
                        Select Case sTabCare.SelectedTabIndex
                            Case 0 '기본 인 경우
                                MenuBar.SetContextMenuEx(sprCareList, mnuCareAuth1)
                            Case 2
                                MenuBar.SetContextMenuEx(sprCareList, mnuCareAuth2)
                        End Select
                    Else
                        Exit Sub
                    End If

                End If
            End With
        End If
    End Sub

    Private Sub mnuAuthCancel_Click(sender As Object, e As EventArgs) Handles mnuAuthCancel.Click
        Dim sRecord As CareRecord = New CareRecord
        ' Because of UCase, "y" passes as well as "Y"; any other value stops the handler before a
        ' record is selected.
        If UCase(nhicYn) <> "Y" Then
            MsgBox("자격조회를 사용하지 않으면 승인취소할 수 없습니다.!!", MsgBoxStyle.Information, "예 시 메 디 컬")
            Exit Sub
        End If
        ' A cancellation is sent only when the chosen selection routine returns True after filling
        ' sRecord.
        If optIb.Checked = True Then
            If SelectedListIb(sRecord) = True Then
                CareCancel("1", sRecord)
            End If
        Else
            If SelectedList(sRecord) = True Then
                CareCancel("2", sRecord)
            End If
        End If


    End Sub

    Private Sub mnuCancelAuth_Click(sender As Object, e As EventArgs) Handles mnuCancelAuth.Click
        Dim sRecord As CareRecord = New CareRecord
        ' This follows the same flow as mnuAuthCancel_Click but reports the refusal through Msg
        ' instead of MsgBox.
        If UCase(nhicYn) <> "Y" Then
            Call Msg("자격조회를 사용하지 않으면 승인취소할 수 없습니다.!!", MessageBoxButtons.OK, 1, "")
            Exit Sub
        End If
        If optIb.Checked = True Then
            If SelectedListIb(sRecord) = True Then
                CareCancel("1", sRecord)
            End If
        Else
            If SelectedList(sRecord) = True Then
                CareCancel("2", sRecord)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cancels the record's approval through the care object that Message4List keeps: "1" an
    ''' inpatient record (SendMessage5In), "2" an outpatient one (SendMessage5). The remainders it
    ''' hands back go into the record, and the list is read again.
    ''' </summary>
    Private Sub CareCancel(ByVal Gubun As String, ByRef careR As CareRecord)
        ' careR.Saup indexes WKSREC, so it must be a valid index before the cancel call is built.
        Dim YoyangKiho As String = WKSREC(careR.Saup).Yoyangno
        With careR
            If Gubun = "1" Then
                clsCareObject.SendMessage5In(myCon, sURL, .Auto, .Ymd, .admNumber, YoyangKiho, .Jumin, .Suname, clientInfo, clientJumin, nhicID, nhicPassWD, .Baby, .motherJumin, .canpregRest)
            Else
                ' Unlike the inpatient call, the outpatient call also passes candmdRest.
                clsCareObject.SendMessage5(myCon, sURL, .Auto, .Ymd, .admNumber, YoyangKiho, .Jumin, .Suname, .candmdRest, clientInfo, clientJumin, nhicID, nhicPassWD, .Baby, .motherJumin, .canpregRest)
            End If
        End With
        ' ListLoad runs after either branch, so the sheet is refreshed after every cancellation
        ' attempt.
        ListLoad()
    End Sub

    Private Sub chkAll_CheckValueChanged(sender As Object, e As EventArgs) Handles chkAll.CheckValueChanged
        ' Checking chkAll clears the chart number and name and disables pnlCare; unchecking it
        ' re-enables the panel and moves focus to txtChart.
        If chkAll.Checked = True Then
            txtChart.Text = ""
            lblSuname.Text = ""
            pnlCare.Enabled = False
        Else
            pnlCare.Enabled = True
            txtChart.Focus()
        End If
    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        ' Dispose closes the form and releases its controls.
        Me.Dispose()
    End Sub
End Class
