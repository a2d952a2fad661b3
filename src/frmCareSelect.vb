' Shows eligibility records in a grid and lets the user pick one. CaresLoad fills the grid from a
' 1-based record array, writing each record's index into column 7. Double-clicking a data row
' copies that index into sInx and disposes the form. Cancel sets sInx to 0.
Imports pelnodexModCommon

Public Class frmCareSelect
    ''' <summary>
    ''' Index of the chosen record in the array given to CaresLoad, or 0 when nothing was chosen.
    ''' </summary>
    Friend sInx As Integer

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        sInx = 0
        Me.Dispose()
    End Sub

    Private Sub frmCareSelect_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub sprCare_CellDoubleClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles sprCare.CellDoubleClick
        ' Header double-clicks are ignored and the form stays open.
        If e.ColumnHeader = False Then
            With sprCare.ActiveSheet
                ' Blank or non-numeric text in column 7 leaves sInx at 0.
                If IsNumeric(.Cells(e.Row, 7).Text) = True Then
                    sInx = CInt(.Cells(e.Row, 7).Text)
                Else
                    sInx = 0
                End If
            End With

            Me.Dispose()
        End If
    End Sub
    Public Sub CaresLoad(m2R() As Msg2Record, Rows As Integer)
        Dim i As Integer

        With sprCare.ActiveSheet
            ' Clears every old cell before resizing, so text from a longer earlier load cannot
            ' remain.
            .ClearRange(0, 0, .RowCount - 1, .ColumnCount - 1, True)
            .RowCount = Rows

            ' m2R is 1-based, as SendMessage fills it: record i goes to row i - 1.
            For i = 1 To Rows
                ' Val turns the text into a number, which drops leading zeros; the 13-digit mask
                ' puts them back.
                .Cells(i - 1, 0).Text = Format(Val(m2R(i).sujinjaJuminNo), "000000-0000000")
                .Cells(i - 1, 1).Text = Trim(m2R(i).sujinjaJuminNm)
                .Cells(i - 1, 2).Text = Format(Val(m2R(i).qlfChwidukDt), "0000-00-00")
                .Cells(i - 1, 3).Text = CodeMyungSeek("유형", Trim(m2R(i).Yuhyung), False, "", False)
                .Cells(i - 1, 4).Text = CodeMyungSeek("종별", Trim(m2R(i).Jongbl), False, "", False)
                .Cells(i - 1, 5).Text = Trim(m2R(i).protAdminSym)
                .Cells(i - 1, 6).Text = Format(Val(m2R(i).payRestricDt), "0000-00-00")
                ' Links the row back to m2R(i); the double-click handler returns this as sInx.
                .Cells(i - 1, 7).Text = i
            Next

        End With
    End Sub
End Class
