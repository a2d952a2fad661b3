Imports pelnodexVarSetup.clsVarSetup

''' <summary>
''' The patient search dialog. InjukSearch lists the patients (wj) whose field, named by Field
''' (수진자명: the name, 차트번호: the chart), holds the typed text, and gives back the chosen row as
''' its 8-character chart number followed by the name, or "" when nothing is chosen.
''' </summary>
Public Class clsSeek
    ''' <summary>
    ''' The three controls are declared WithEvents so the Handles clauses below attach to each new
    ''' dialog that InjukSearch builds.
    ''' </summary>
    Private WithEvents frm As Form
    Private WithEvents txtFind As TextBox
    Private WithEvents lstWj As ListView
    Private tCon As MySqlConnection
    Private sColumn As String
    Private sResult As String

    Public Sub InjukSearch(ByVal tWsrec As SuRec, ByVal Con As MySqlConnection, ByVal Field As String, ByRef Result As String)
        tCon = Con
        ' Any Field other than 차트번호 searches by name, and the column comes only from these two
        ' fixed names.
        sColumn = If(Trim(Field) = "차트번호", "wj_chart", "wj_suname")
        ' The result is reset so that a choice from an earlier call does not carry over.
        sResult = ""

        ' KeyPreview lets the form see Enter and Escape before the focused control does.
        frm = New Form With {.Name = "frmSeek", .Text = Field & " 검색", .Size = New Size(360, 420), .KeyPreview = True,
                             .StartPosition = FormStartPosition.CenterParent, .MinimizeBox = False, .MaximizeBox = False}
        txtFind = New TextBox With {.Name = "txtFind", .Dock = DockStyle.Top}
        lstWj = New ListView With {.Name = "lstWj", .Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = False}
        lstWj.Columns.Add("차트번호", 100)
        lstWj.Columns.Add("수진자명", 200)
        ' Adding the Fill list before the Top box lets the box take the top strip and the list
        ' fill the rest.
        frm.Controls.Add(lstWj)
        frm.Controls.Add(txtFind)

        ' ShowDialog blocks until Choose or Escape closes the form, and only then is sResult
        ' copied out.
        frm.ShowDialog()
        frm.Dispose()
        Result = sResult
    End Sub

    ''' <summary>
    ''' Lists the patients whose field holds the text.
    ''' </summary>
    Private Sub WjFind()
        Dim dt As DataTable
        Using cmd As New MySqlCommand("SELECT wj_chart, wj_suname FROM wj WHERE " & sColumn & " LIKE @find ORDER BY wj_chart", tCon)
            ' The text is wrapped in % so that it matches anywhere in the field, and a blank box
            ' matches every non-null row.
            cmd.Parameters.AddWithValue("@find", "%" & Trim(txtFind.Text) & "%")
            If tCon.State <> ConnectionState.Open Then tCon.Open()
            dt = New DataTable
            Using da As New MySqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
        End Using
        lstWj.Items.Clear()
        For Each r As DataRow In dt.Rows
            lstWj.Items.Add(New ListViewItem({Trim(r("wj_chart") & ""), Trim(r("wj_suname") & "")}))
        Next
        ' Selecting the first row and focusing the list means the next Enter chooses that row.
        If lstWj.Items.Count > 0 Then
            lstWj.Items(0).Selected = True
            lstWj.Focus()
        End If
    End Sub

    Private Sub Choose()
        If lstWj.SelectedItems.Count = 0 Then Exit Sub
        With lstWj.SelectedItems(0)
            ' The chart is padded or cut to 8 characters, so "123" and "홍길동" give "123     홍길동",
            ' and the caller reads the first 8.
            sResult = Left(.SubItems(0).Text & Space(8), 8) & .SubItems(1).Text
        End With
        frm.Close()
    End Sub

    Private Sub frm_KeyDown(sender As Object, e As KeyEventArgs) Handles frm.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                sResult = ""
                frm.Close()
            Case Keys.Enter
                ' Enter searches from the text box and chooses from anywhere else.
                If frm.ActiveControl Is txtFind Then WjFind() Else Choose()
                e.Handled = True
        End Select
    End Sub

    Private Sub lstWj_DoubleClick(sender As Object, e As EventArgs) Handles lstWj.DoubleClick
        Choose()
    End Sub
End Class
