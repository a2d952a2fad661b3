' Stand-in for FarPoint Spread, written for this project from its callers only: a sheet is a store
' of cells (value, back and fore colour) with its columns, headers, styles and PrintInfo.
Imports System.ComponentModel
Imports System.Drawing
Imports FarPoint.Win.Spread.Model

Namespace FarPoint.Win.Spread

    Friend Class CellData
        Public Value As Object
        Public BackColor As Color
        Public ForeColor As Color
    End Class

    ''' <summary>Rows of cells, each a map from column to cell. Rows are made on first write.</summary>
    Friend Class CellStore
        Private ReadOnly _rows As New List(Of Dictionary(Of Integer, CellData))
        Public Changed As Action

        Public ReadOnly Property Count As Integer
            Get
                Return _rows.Count
            End Get
        End Property

        Public Function Find(row As Integer, column As Integer) As CellData
            Dim cell As CellData = Nothing
            If row >= 0 AndAlso row < _rows.Count Then _rows(row).TryGetValue(column, cell)
            Return cell
        End Function

        ''' <summary>Applies change to each cell from (r1, c1) to (r2, c2); negative indexes are skipped.</summary>
        Public Sub Update(r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer, change As Action(Of CellData))
            For r = Math.Max(0, Math.Min(r1, r2)) To Math.Max(r1, r2)
                While _rows.Count <= r
                    _rows.Add(New Dictionary(Of Integer, CellData))
                End While
                For c = Math.Max(0, Math.Min(c1, c2)) To Math.Max(c1, c2)
                    If Not _rows(r).ContainsKey(c) Then _rows(r)(c) = New CellData
                    change(_rows(r)(c))
                Next
            Next
            Changed?.Invoke()
        End Sub

        Public Sub RemoveRows(row As Integer, count As Integer)
            If row >= 0 AndAlso row < _rows.Count AndAlso count > 0 Then _rows.RemoveRange(row, Math.Min(count, _rows.Count - row))
        End Sub

        Public Sub Clear(row As Integer, column As Integer, rowCount As Integer, columnCount As Integer, dataOnly As Boolean)
            For r = Math.Max(0, row) To CInt(Math.Min(CLng(row) + rowCount, _rows.Count)) - 1
                For c = column To column + columnCount - 1
                    If Not dataOnly Then
                        _rows(r).Remove(c)
                    ElseIf _rows(r).ContainsKey(c) Then
                        _rows(r)(c).Value = Nothing
                    End If
                Next
            Next
        End Sub
    End Class

    ''' <summary>A cell, or a range of cells: getters read its first cell, setters write them all.</summary>
    Public Class Cell
        Private ReadOnly _store As CellStore
        Private ReadOnly _r1, _c1, _r2, _c2 As Integer

        Friend Sub New(store As CellStore, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
            _store = store : _r1 = r1 : _c1 = c1 : _r2 = r2 : _c2 = c2
        End Sub

        Private Function First() As CellData
            Return If(_store.Find(_r1, _c1), New CellData)
        End Function

        Private Sub SetAll(change As Action(Of CellData))
            _store.Update(_r1, _c1, _r2, _c2, change)
        End Sub

        Public Property Value As Object
            Get
                Return First().Value
            End Get
            Set(value As Object)
                SetAll(Sub(d) d.Value = value)
            End Set
        End Property

        Public Property Text As String
            Get
                Return Convert.ToString(First().Value)
            End Get
            Set(value As String)
                SetAll(Sub(d) d.Value = value)
            End Set
        End Property

        Public Property BackColor As Color
            Get
                Return First().BackColor
            End Get
            Set(value As Color)
                SetAll(Sub(d) d.BackColor = value)
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return First().ForeColor
            End Get
            Set(value As Color)
                SetAll(Sub(d) d.ForeColor = value)
            End Set
        End Property
    End Class

    Public Class Cells
        Private ReadOnly _store As CellStore

        Friend Sub New(store As CellStore)
            _store = store
        End Sub

        Default Public ReadOnly Property Item(row As Integer, column As Integer) As Cell
            Get
                Return New Cell(_store, row, column, row, column)
            End Get
        End Property

        ''' <summary>The range from (row, column) to (row2, column2), both included.</summary>
        Default Public ReadOnly Property Item(row As Integer, column As Integer, row2 As Integer, column2 As Integer) As Cell
            Get
                Return New Cell(_store, row, column, row2, column2)
            End Get
        End Property

        Public Function [Get](row As Integer, column As Integer) As Cell
            Return Item(row, column)
        End Function
    End Class

    Public Class SheetView
        Implements ISupportInitialize

        Private ReadOnly _store As New CellStore
        Private _rowCount, _columnCount As Integer
        Private _visible As Boolean = True
        Friend Owner As FpSpread

        Public Sub New()
            _store.Changed = Sub() Owner?.SheetChanged(Me, False)
            Cells = New Cells(_store)
            Reset()
        End Sub

        Public ReadOnly Property Cells As Cells
        Public Property SheetName As String
        Public Property ActiveRowIndex As Integer
        Public Property ActiveColumnIndex As Integer
        Public Property ActiveSkin As SheetSkin
        Public Property ReferenceStyle As ReferenceStyle
        Public Property OperationMode As OperationMode
        Public Property SelectionPolicy As SelectionPolicy
        Public Property SelectionUnit As SelectionUnit
        Public Property FrozenColumnCount As Integer
        Public Property FrozenRowCount As Integer
        Public Property Columns As Bands(Of Column)
        Public Property ColumnHeader As SheetHeader
        Public Property RowHeader As SheetHeader
        Public Property ColumnFooter As SheetHeader
        Public Property FilterBar As SheetHeader
        Public Property DefaultStyle As CellStyle
        Public Property SheetCornerStyle As CellStyle
        Public Property ColumnFooterSheetCornerStyle As CellStyle
        Public Property FilterBarHeaderStyle As CellStyle
        Public Property PrintInfo As PrintInfo

        ''' <summary>Setting it drops the cells of rows past the new count and keeps the others.</summary>
        Public Property RowCount As Integer
            Get
                Return _rowCount
            End Get
            Set(value As Integer)
                _rowCount = Math.Max(0, value)
                _store.RemoveRows(_rowCount, Integer.MaxValue)
                Owner?.SheetChanged(Me, True)
            End Set
        End Property

        Public Property ColumnCount As Integer
            Get
                Return _columnCount
            End Get
            Set(value As Integer)
                _columnCount = Math.Max(0, value)
                Owner?.SheetChanged(Me, True)
            End Set
        End Property

        ''' <summary>Hiding the active sheet activates the next visible one (see FpSpread).</summary>
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                Owner?.SheetVisibleChanged(Me)
            End Set
        End Property

        ''' <summary>Back to an empty sheet with default settings.</summary>
        Public Sub Reset()
            _store.RemoveRows(0, Integer.MaxValue)
            _rowCount = 0 : _columnCount = 0 : ActiveRowIndex = 0 : ActiveColumnIndex = 0
            SheetName = "Sheet1" : ActiveSkin = Nothing : ReferenceStyle = ReferenceStyle.A1
            OperationMode = OperationMode.Normal : FrozenColumnCount = 0 : FrozenRowCount = 0
            Columns = New Bands(Of Column)
            ColumnHeader = New SheetHeader : RowHeader = New SheetHeader
            ColumnFooter = New SheetHeader : FilterBar = New SheetHeader
            DefaultStyle = New CellStyle : SheetCornerStyle = New CellStyle
            ColumnFooterSheetCornerStyle = New CellStyle : FilterBarHeaderStyle = New CellStyle
            PrintInfo = New PrintInfo
            Owner?.SheetChanged(Me, True)
        End Sub

        Public Sub SetActiveCell(row As Integer, column As Integer)
            ActiveRowIndex = row : ActiveColumnIndex = column
            Owner?.SheetChanged(Me, False)
        End Sub

        ''' <summary>Removes count rows from row on; the rows below move up.</summary>
        Public Sub RemoveRows(row As Integer, count As Integer)
            If row < 0 OrElse count <= 0 OrElse row >= _rowCount Then Return
            count = Math.Min(count, _rowCount - row)
            _store.RemoveRows(row, count)
            RowCount = _rowCount - count
        End Sub

        ''' <summary>Empties the cells of the range (dataOnly keeps their colours); an empty range does nothing.</summary>
        Public Sub ClearRange(row As Integer, column As Integer, rowCount As Integer, columnCount As Integer, dataOnly As Boolean)
            _store.Clear(row, column, rowCount, columnCount, dataOnly)
            Owner?.SheetChanged(Me, False)
        End Sub

        ''' <summary>The last row below RowCount with a non-blank cell text, or -1.</summary>
        Public Function GetLastNonEmptyRow(flag As NonEmptyItemFlag) As Integer
            For r = Math.Min(_rowCount, _store.Count) - 1 To 0 Step -1
                For c = 0 To _columnCount - 1
                    If Cells(r, c).Text.Trim() <> "" Then Return r
                Next
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Saves the sheet as delimited text (UTF-8): unless includeHeaders is None a first line of
        ''' header texts, then the rows up to the last one holding text. A cell holding a delimiter is
        ''' put between cell delimiters, each one inside it doubled. Returns True.
        ''' </summary>
        Public Function SaveTextFile(fileName As String, textFileFlags As TextFileFlags, includeHeaders As IncludeHeaders,
                                     rowDelimiter As String, columnDelimiter As String, cellDelimiter As String) As Boolean
            Dim quote = Function(t As String) If(cellDelimiter <> "" AndAlso (t.Contains(columnDelimiter) OrElse t.Contains(rowDelimiter) OrElse t.Contains(cellDelimiter)),
                                                 cellDelimiter & t.Replace(cellDelimiter, cellDelimiter & cellDelimiter) & cellDelimiter, t)
            Dim lines As New List(Of String)
            If includeHeaders <> IncludeHeaders.None Then lines.Add(String.Join(columnDelimiter, Enumerable.Range(0, _columnCount).Select(Function(c) quote(HeaderText(c)))))
            For r = 0 To GetLastNonEmptyRow(NonEmptyItemFlag.Data)
                lines.Add(String.Join(columnDelimiter, Enumerable.Range(0, _columnCount).Select(Function(c) quote(Cells(r, c).Text))))
            Next
            IO.File.WriteAllText(fileName, String.Join(rowDelimiter, lines) & rowDelimiter, System.Text.Encoding.UTF8)
            Return True
        End Function

        ''' <summary>A column's header text: ColumnHeader cell (0, column), else the column's Label.</summary>
        Friend Function HeaderText(column As Integer) As String
            Dim text = ColumnHeader.Cells(0, column).Text
            Return If(text = "", Columns.Get(column).Label, text)
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
