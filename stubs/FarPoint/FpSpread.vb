' Stand-in for FarPoint Spread, written for this project from its callers only: the grid control.
' It holds sheets, shows the active one (headers, cells, colours, grid lines, scroll bars) and
' raises CellClick / CellDoubleClick. Printing and Excel export are in FpSpread.Output.vb.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace FarPoint.Win.Spread

    Public Class SheetViewCollection
        Inherits Collection(Of SheetView)
        Private ReadOnly _owner As FpSpread

        Friend Sub New(owner As FpSpread)
            _owner = owner
        End Sub

        Public Sub AddRange(sheets As SheetView())
            For Each sheet In sheets
                Add(sheet)
            Next
        End Sub

        ''' <summary>
        ''' Only insertion is hooked. Removing or replacing a sheet neither updates the sheet's
        ''' Owner nor repaints the control, whereas Spread does react when sheets are removed.
        ''' </summary>
        Protected Overrides Sub InsertItem(index As Integer, item As SheetView)
            MyBase.InsertItem(index, item)
            item.Owner = _owner
            _owner.SheetsChanged()
        End Sub
    End Class

    Partial Public Class FpSpread
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly _vScroll As New VScrollBar, _hScroll As New HScrollBar
        Private _activeIndex As Integer

        Public Event CellClick As EventHandler(Of CellClickEventArgs)
        Public Event CellDoubleClick As EventHandler(Of CellClickEventArgs)

        Public Sub New()
            ' Selectable lets the grid take focus, but no key is handled anywhere. Arrow keys and
            ' typing do not move the active cell or edit it, as they do in Spread.
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw Or
                     ControlStyles.OptimizedDoubleBuffer Or ControlStyles.Selectable, True)
            Sheets = New SheetViewCollection(Me)
            BackColor = SystemColors.AppWorkspace
            Controls.Add(_vScroll)
            Controls.Add(_hScroll)
            AddHandler _vScroll.ValueChanged, Sub() Invalidate()
            AddHandler _hScroll.ValueChanged, Sub() Invalidate()
        End Sub

        Public ReadOnly Property Sheets As SheetViewCollection
        ''' <summary>
        ''' TabStripInsertTab and TabStripRatio are only stored. This stub draws no sheet tab strip,
        ''' so switching sheets is only possible through ActiveSheetIndex or ActiveSheet, unlike
        ''' Spread, which shows sheet tabs beside the horizontal scroll bar.
        ''' </summary>
        Public Property TabStripInsertTab As Boolean
        Public Property TabStripRatio As Double

        Public Property ActiveSheetIndex As Integer
            Get
                Return _activeIndex
            End Get
            Set(value As Integer)
                If value = _activeIndex Then Return
                _activeIndex = value
                _vScroll.Value = 0
                _hScroll.Value = 0
                SheetsChanged()
            End Set
        End Property

        Public Property ActiveSheet As SheetView
            Get
                Return If(_activeIndex >= 0 AndAlso _activeIndex < Sheets.Count, Sheets(_activeIndex), Nothing)
            End Get
            Set(value As SheetView)
                ActiveSheetIndex = Sheets.IndexOf(value)
            End Set
        End Property

        ' Viewports are not kept: the grid scrolls as one.
        Public Sub SetViewportLeftColumn(sheet As Integer, viewport As Integer, column As Integer)
        End Sub

        ''' <summary>
        ''' The row argument is ignored and the view does not scroll, unlike Spread, where this sets
        ''' the viewport's top row. The same holds for the column in SetViewportLeftColumn and for
        ''' the viewport in SetActiveViewport.
        ''' </summary>
        Public Sub SetViewportTopRow(sheet As Integer, viewport As Integer, row As Integer)
        End Sub

        Public Sub SetActiveViewport(sheet As Integer, rowViewport As Integer, columnViewport As Integer)
        End Sub

        ''' <summary>
        ''' Does what a mouse click does: a left click makes (row, column) the active sheet's active
        ''' cell (a -1 leaves that index as it is, as a header click does), a right click leaves the
        ''' active cell where it was; then it raises CellClick.
        ''' </summary>
        Public Sub PerformCellClick(row As Integer, column As Integer, Optional button As MouseButtons = MouseButtons.Left,
                                    Optional rowHeader As Boolean = False, Optional columnHeader As Boolean = False)
            If button <> MouseButtons.Right Then Activate(row, column)
            RaiseEvent CellClick(Me, New CellClickEventArgs(button, row, column, rowHeader, columnHeader))
        End Sub

        ''' <summary>Does what a double click does: as PerformCellClick, but raises CellDoubleClick.</summary>
        Public Sub PerformCellDoubleClick(row As Integer, column As Integer, Optional button As MouseButtons = MouseButtons.Left,
                                          Optional rowHeader As Boolean = False, Optional columnHeader As Boolean = False)
            Activate(row, column)
            RaiseEvent CellDoubleClick(Me, New CellClickEventArgs(button, row, column, rowHeader, columnHeader))
        End Sub

        Private Sub Activate(row As Integer, column As Integer)
            Dim sheet = ActiveSheet
            If sheet Is Nothing Then Return
            If row >= 0 Then sheet.ActiveRowIndex = row
            If column >= 0 Then sheet.ActiveColumnIndex = column
            Invalidate()
        End Sub

        Friend Sub SheetsChanged()
            UpdateScrollBars()
            Invalidate()
        End Sub

        Friend Sub SheetChanged(sheet As SheetView, layout As Boolean)
            If sheet IsNot ActiveSheet Then Return
            If layout Then UpdateScrollBars()
            Invalidate()
        End Sub

        ''' <summary>
        ''' Hiding the active sheet activates the next visible one; showing a sheet while the active
        ''' one is hidden activates the one shown.
        ''' </summary>
        Friend Sub SheetVisibleChanged(sheet As SheetView)
            Dim active = ActiveSheet
            If sheet.Visible Then
                If active Is Nothing OrElse Not active.Visible Then ActiveSheet = sheet
            ElseIf sheet Is active Then
                For k = 1 To Sheets.Count - 1
                    Dim i = (_activeIndex + k) Mod Sheets.Count
                    If Sheets(i).Visible Then ActiveSheetIndex = i : Exit For
                Next
            End If
            SheetsChanged()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            SheetsChanged()
        End Sub

        ' ---- Layout ----

        Private Function CellFont(sheet As SheetView) As Font
            Return If(sheet.DefaultStyle.Font, Font)
        End Function

        Private Function HeaderFont(style As CellStyle) As Font
            Return If(style.Font, Font)
        End Function

        Private Function RowHeight(sheet As SheetView) As Integer
            Return CellFont(sheet).Height + 6
        End Function

        Private Function ColumnHeaderHeight(sheet As SheetView) As Integer
            Dim h = CInt(sheet.ColumnHeader.Rows.Get(0).Height)
            Return If(h > 0, h, HeaderFont(sheet.ColumnHeader.DefaultStyle).Height + 8)
        End Function

        Private Function RowHeaderWidth(sheet As SheetView) As Integer
            Return Math.Max(36, TextRenderer.MeasureText(sheet.RowCount.ToString(), HeaderFont(sheet.RowHeader.DefaultStyle)).Width + 10)
        End Function

        Private Shared Function VisibleColumns(sheet As SheetView) As List(Of Integer)
            Return Enumerable.Range(0, sheet.ColumnCount).Where(Function(c) sheet.Columns.Get(c).Visible).ToList()
        End Function

        Private ReadOnly Property CellsArea As Rectangle
            Get
                Return New Rectangle(0, 0, Math.Max(0, Width - _vScroll.Width), Math.Max(0, Height - _hScroll.Height))
            End Get
        End Property

        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            Dim w = SystemInformation.VerticalScrollBarWidth, h = SystemInformation.HorizontalScrollBarHeight
            _vScroll.SetBounds(Width - w, 0, w, Math.Max(0, Height - h))
            _hScroll.SetBounds(0, Height - h, Math.Max(0, Width - w), h)
            UpdateScrollBars()
        End Sub

        ''' <summary>The vertical bar scrolls by rows, the horizontal one by visible columns.</summary>
        Private Sub UpdateScrollBars()
            Dim sheet = ActiveSheet
            Dim rows = 0, fit = 1, maxLeft = 0
            If sheet IsNot Nothing Then
                rows = sheet.RowCount
                fit = Math.Max(1, (CellsArea.Height - ColumnHeaderHeight(sheet)) \ RowHeight(sheet))
                ' The last columns that fit side by side decide how far left the view can go.
                Dim cols = VisibleColumns(sheet), room = CellsArea.Width - RowHeaderWidth(sheet)
                maxLeft = cols.Count
                While maxLeft > 0 AndAlso room >= sheet.Columns.Get(cols(maxLeft - 1)).Width
                    maxLeft -= 1
                    room -= CInt(sheet.Columns.Get(cols(maxLeft)).Width)
                End While
                maxLeft = Math.Min(maxLeft, Math.Max(0, cols.Count - 1))
            End If
            Dim maxTop = Math.Max(0, rows - fit)
            _vScroll.Value = Math.Min(_vScroll.Value, maxTop)
            _vScroll.Maximum = maxTop + fit - 1
            _vScroll.LargeChange = fit
            _vScroll.Enabled = maxTop > 0
            _hScroll.Value = Math.Min(_hScroll.Value, maxLeft)
            _hScroll.Maximum = maxLeft
            _hScroll.LargeChange = 1
            _hScroll.Enabled = maxLeft > 0
        End Sub

        ' ---- Painting ----

        Private Shared Function Pick(ParamArray colors As Color()) As Color
            Return colors.FirstOrDefault(Function(c) Not c.IsEmpty)
        End Function

        Private Shared Function TextFormat(alignment As CellHorizontalAlignment) As StringFormat
            Return New StringFormat(StringFormatFlags.NoWrap) With {
                .LineAlignment = StringAlignment.Center,
                .Alignment = If(alignment = CellHorizontalAlignment.Center, StringAlignment.Center,
                                If(alignment = CellHorizontalAlignment.Right, StringAlignment.Far, StringAlignment.Near))}
        End Function

        Private Sub DrawHeaderCell(g As Graphics, r As Rectangle, text As String, style As CellStyle, skin As SheetSkin)
            Using back As New SolidBrush(Pick(style.BackColor, skin.HeaderBackColor, SystemColors.Control)),
                  fore As New SolidBrush(Pick(style.ForeColor, skin.HeaderForeColor, SystemColors.ControlText)),
                  fmt = TextFormat(CellHorizontalAlignment.Center)
                g.FillRectangle(back, r)
                g.DrawString(text, HeaderFont(style), fore, New RectangleF(r.X + 2, r.Y, r.Width - 4, r.Height), fmt)
                g.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1)
            End Using
        End Sub

        ''' <summary>
        ''' Only the active sheet is painted, with plain text per cell. Cell types, spans, frozen
        ''' rows and columns, and per-column header styles beyond ColumnHeader.DefaultStyle are not
        ''' drawn, where Spread renders them.
        ''' </summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics, sheet = ActiveSheet
            If sheet Is Nothing OrElse Not sheet.Visible Then g.Clear(BackColor) : Return
            Dim skin = If(sheet.ActiveSkin, DefaultSkins.Classic)
            g.Clear(Pick(skin.BackColor, BackColor))
            Dim area = CellsArea, cols = VisibleColumns(sheet), font = CellFont(sheet)
            Dim rowH = RowHeight(sheet), headH = ColumnHeaderHeight(sheet), rhW = RowHeaderWidth(sheet)
            Dim firstCol = Math.Min(_hScroll.Value, cols.Count)
            g.SetClip(area)

            DrawHeaderCell(g, New Rectangle(0, 0, rhW, headH), "", sheet.SheetCornerStyle, skin)
            Dim x = rhW
            For i = firstCol To cols.Count - 1
                If x >= area.Right Then Exit For
                Dim w = CInt(sheet.Columns.Get(cols(i)).Width)
                DrawHeaderCell(g, New Rectangle(x, 0, w, headH), sheet.HeaderText(cols(i)), sheet.ColumnHeader.DefaultStyle, skin)
                x += w
            Next
            Dim right = x

            Using gridPen As New Pen(Pick(skin.GridLineColor, Color.LightGray))
                Dim y = headH
                For r = _vScroll.Value To sheet.RowCount - 1
                    If y >= area.Bottom Then Exit For
                    DrawHeaderCell(g, New Rectangle(0, y, rhW, rowH), (r + 1).ToString(), sheet.RowHeader.DefaultStyle, skin)
                    x = rhW
                    For i = firstCol To cols.Count - 1
                        If x >= area.Right Then Exit For
                        Dim column = sheet.Columns.Get(cols(i)), w = CInt(column.Width), cell = sheet.Cells(r, cols(i))
                        Using back As New SolidBrush(Pick(cell.BackColor, sheet.DefaultStyle.BackColor, skin.CellBackColor, Color.White)),
                              fore As New SolidBrush(Pick(cell.ForeColor, sheet.DefaultStyle.ForeColor, skin.CellForeColor, ForeColor)),
                              fmt = TextFormat(column.HorizontalAlignment)
                            g.FillRectangle(back, x, y, w, rowH)
                            g.DrawString(cell.Text, font, fore, New RectangleF(x + 2, y, w - 4, rowH), fmt)
                        End Using
                        If skin.GridLines <> GridLines.None Then
                            g.DrawLine(gridPen, x + w - 1, y, x + w - 1, y + rowH - 1)
                            g.DrawLine(gridPen, x, y + rowH - 1, x + w - 1, y + rowH - 1)
                        End If
                        If r = sheet.ActiveRowIndex AndAlso cols(i) = sheet.ActiveColumnIndex AndAlso sheet.OperationMode <> OperationMode.RowMode Then
                            g.DrawRectangle(Pens.Black, x, y, w - 2, rowH - 2)
                        End If
                        x += w
                    Next
                    If r = sheet.ActiveRowIndex AndAlso sheet.OperationMode = OperationMode.RowMode Then
                        Using highlight As New SolidBrush(Color.FromArgb(70, SystemColors.Highlight))
                            g.FillRectangle(highlight, rhW, y, right - rhW, rowH - 1)
                        End Using
                    End If
                    y += rowH
                Next
            End Using
        End Sub

        ' ---- Mouse ----

        ''' <summary>Finds the cell under p: row or column -1 where p is on a header.</summary>
        Private Function HitTest(p As Point, ByRef row As Integer, ByRef column As Integer) As Boolean
            Dim sheet = ActiveSheet
            If sheet Is Nothing OrElse Not sheet.Visible OrElse Not CellsArea.Contains(p) Then Return False
            Dim headH = ColumnHeaderHeight(sheet), x = RowHeaderWidth(sheet), cols = VisibleColumns(sheet)
            column = -1
            If p.X >= x Then
                For i = _hScroll.Value To cols.Count - 1
                    x += CInt(sheet.Columns.Get(cols(i)).Width)
                    If p.X < x Then column = cols(i) : Exit For
                Next
                If column < 0 Then Return False
            End If
            row = If(p.Y < headH, -1, _vScroll.Value + (p.Y - headH) \ RowHeight(sheet))
            Return row < sheet.RowCount
        End Function

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            Dim row, column As Integer
            If e.Clicks = 1 AndAlso (e.Button = MouseButtons.Left OrElse e.Button = MouseButtons.Right) AndAlso
               HitTest(e.Location, row, column) Then
                PerformCellClick(row, column, e.Button, column < 0, row < 0)
            End If
        End Sub

        ''' <summary>
        ''' A double click here only activates the cell and raises CellDoubleClick. No cell editor
        ''' opens, whereas Spread in its normal operation mode starts editing the cell on a double
        ''' click.
        ''' </summary>
        Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            Dim row, column As Integer
            If HitTest(e.Location, row, column) Then PerformCellDoubleClick(row, column, e.Button, column < 0, row < 0)
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            _vScroll.Value = Math.Max(0, Math.Min(_vScroll.Value - e.Delta \ 40, _vScroll.Maximum - _vScroll.LargeChange + 1))
        End Sub
    End Class

End Namespace
