' Stand-in for FarPoint Spread, written for this project from its callers only: the enums, styles,
' skin, columns, print settings and event arguments its forms use. Most only keep their values.
Imports System.Collections.ObjectModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace FarPoint.Win
    Public Enum VisualStyles
        Auto
    End Enum
End Namespace

Namespace FarPoint.Win.Spread.Model
    Public Enum ReferenceStyle
        A1
        R1C1
    End Enum

    Public Enum SelectionPolicy
        [Single]
    End Enum

    Public Enum SelectionUnit
        Row
    End Enum

    ''' <summary>Whether SaveExcel writes a first row of column header texts.</summary>
    Public Enum IncludeHeaders
        None
        ColumnHeadersCustomOnly
    End Enum
End Namespace

Namespace FarPoint.Excel
    ''' <summary>SaveExcel's options: a first row of column header texts, and .xlsx instead of .xls.</summary>
    <Flags>
    Public Enum ExcelSaveFlags
        NoFlagsSet = 0
        SaveCustomColumnHeaders = 4
        UseOOXMLFormat = 32768
    End Enum
End Namespace

Namespace FarPoint.Win.Spread.CellType
    ''' <summary>Plain text cells (every cell here is shown as text).</summary>
    Public Class TextCellType
    End Class
End Namespace

Namespace FarPoint.Win.Spread

    Public Enum CellHorizontalAlignment
        General
        Left
        Center
        Right
    End Enum

    Public Enum CellVerticalAlignment
        General
        Center
    End Enum

    Public Enum GridLines
        None
        Both
    End Enum

    ''' <summary>SaveTextFile's options; None is the plain delimited text.</summary>
    Public Enum TextFileFlags
        None
    End Enum

    ''' <summary>In RowMode the whole active row is highlighted.</summary>
    Public Enum OperationMode
        Normal
        RowMode
    End Enum

    Public Enum NonEmptyItemFlag
        Data
    End Enum

    Public Enum PrintOrientation
        Auto
        Portrait
        Landscape
    End Enum

    Public Enum PrintType
        All
    End Enum

    Public Enum ResetOption
        None
        Current
    End Enum

    ''' <summary>A style; the grid draws its BackColor, ForeColor and Font when set.</summary>
    Public Class CellStyle
        Public Property BackColor As Color
        Public Property ForeColor As Color
        Public Property Font As Font
        Public Property HorizontalAlignment As CellHorizontalAlignment
        Public Property VerticalAlignment As CellVerticalAlignment
        Public Property NoteIndicatorColor As Color
        Public Property Parent As String
        Public Property VisualStyles As VisualStyles
    End Class

    ''' <summary>
    ''' A sheet's colours: the grid draws these where the sheet's styles leave a colour unset.
    ''' The other arguments (footer and selection colours, flags, style names) are only accepted.
    ''' </summary>
    Public Class SheetSkin
        Public ReadOnly Property Name As String
        Public ReadOnly Property BackColor As Color
        Public ReadOnly Property CellBackColor As Color
        Public ReadOnly Property CellForeColor As Color
        Public ReadOnly Property GridLineColor As Color
        Public ReadOnly Property GridLines As GridLines
        Public ReadOnly Property HeaderBackColor As Color
        Public ReadOnly Property HeaderForeColor As Color

        Public Sub New(name As String, backColor As Color, cellBackColor As Color, cellForeColor As Color,
                       gridLineColor As Color, gridLines As GridLines, headerBackColor As Color,
                       footerBackColor As Color, headerForeColor As Color, footerForeColor As Color,
                       selectionBackColor As Color, selectionForeColor As Color, extraColor1 As Color,
                       extraColor2 As Color, ParamArray flagsAndStyleNames As Object())
            Me.Name = name : Me.BackColor = backColor
            Me.CellBackColor = cellBackColor : Me.CellForeColor = cellForeColor
            Me.GridLineColor = gridLineColor : Me.GridLines = gridLines
            Me.HeaderBackColor = headerBackColor : Me.HeaderForeColor = headerForeColor
        End Sub
    End Class

    Public NotInheritable Class DefaultSkins
        Public Shared ReadOnly Property Classic As New SheetSkin("Classic", SystemColors.AppWorkspace, Color.White,
            Color.Black, Color.Silver, GridLines.Both, SystemColors.Control, SystemColors.Control,
            SystemColors.ControlText, SystemColors.ControlText, SystemColors.Highlight, SystemColors.HighlightText,
            Color.Empty, Color.Empty)
    End Class

    ''' <summary>A column of a sheet or of a header; Width in pixels.</summary>
    Public Class Column
        Public Property Width As Single = 64
        Public Property Visible As Boolean = True
        Public Property Label As String = ""
        Public Property Locked As Boolean
        Public Property Tag As Object
        Public Property CellType As Object
        Public Property HorizontalAlignment As CellHorizontalAlignment
        Public Property VerticalAlignment As CellVerticalAlignment
        Public Property Resizable As Boolean = True
        Public Property VisualStyles As VisualStyles
    End Class

    ''' <summary>A row of a header; Height in pixels, 0 for the grid's default.</summary>
    Public Class Row
        Public Property Height As Single
        Public Property VisualStyles As VisualStyles
    End Class

    ''' <summary>Columns or rows: Get(i) makes the i-th on first use; Default holds shared settings.</summary>
    Public Class Bands(Of T As New)
        Private ReadOnly _items As New List(Of T)
        Public ReadOnly Property [Default] As New T

        Public Function [Get](index As Integer) As T
            While _items.Count <= index
                _items.Add(New T)
            End While
            Return _items(index)
        End Function
    End Class

    ''' <summary>A header or footer band of a sheet: its own cells, rows, columns and style.</summary>
    Public Class SheetHeader
        Public ReadOnly Property Cells As New Cells(New CellStore)
        Public ReadOnly Property Rows As New Bands(Of Row)
        Public ReadOnly Property Columns As New Bands(Of Column)
        Public ReadOnly Property DefaultStyle As New CellStyle
    End Class

    ''' <summary>Page margins in hundredths of an inch.</summary>
    Public Class PrintMargin
        Public Property Left As Integer = 50
        Public Property Right As Integer = 50
        Public Property Top As Integer = 50
        Public Property Bottom As Integer = 50
    End Class

    ''' <summary>
    ''' How PrintSheet lays out a sheet. Header takes /-codes: /l /c /r place the text after them
    ''' left, centre or right, /n starts a line, /p and /pc give the page number and count, // is a
    ''' slash, /fn"name" /fz"size" /fb1 /fu1 set the font; other /f codes are dropped. HeaderHeight is
    ''' a minimum, in hundredths of an inch. UseMax prints rows up to the last one holding text.
    ''' Printer (a name) and PaperSize, when set, replace the default printer's. Footer, ShowBorder
    ''' and the smart-print rules are only kept: columns always scale to the page.
    ''' </summary>
    Public Class PrintInfo
        Public Property Printer As String = ""
        Public Property PaperSize As Drawing.Printing.PaperSize
        Public Property Header As String = ""
        Public Property Footer As String = ""
        Public Property HeaderHeight As Integer
        Public Property Orientation As PrintOrientation
        Public Property Margin As New PrintMargin
        Public Property ShowBorder As Boolean = True
        Public Property UseMax As Boolean = True
        Public Property UseSmartPrint As Boolean
        Public Property SmartPrintRules As New SmartPrintRulesCollection
        Public Property PrintType As PrintType
    End Class

    Public MustInherit Class SmartPrintRule
        Public ReadOnly Property ResetOption As ResetOption

        Protected Sub New(resetOption As ResetOption)
            Me.ResetOption = resetOption
        End Sub
    End Class

    Public Class SmartPrintRulesCollection
        Inherits Collection(Of SmartPrintRule)
    End Class

    Public Class BestFitColumnRule
        Inherits SmartPrintRule
        Public Sub New(resetOption As ResetOption)
            MyBase.New(resetOption)
        End Sub
    End Class

    Public Class LandscapeRule
        Inherits SmartPrintRule
        Public Sub New(resetOption As ResetOption)
            MyBase.New(resetOption)
        End Sub
    End Class

    Public Class ScaleRule
        Inherits SmartPrintRule
        Public ReadOnly Property StartFactor As Single
        Public ReadOnly Property EndFactor As Single
        Public ReadOnly Property Interval As Single

        Public Sub New(resetOption As ResetOption, startFactor As Single, endFactor As Single, interval As Single)
            MyBase.New(resetOption)
            Me.StartFactor = startFactor : Me.EndFactor = endFactor : Me.Interval = interval
        End Sub
    End Class

    ''' <summary>
    ''' A click on the grid. On a row header RowHeader is True, Row is set and Column is -1; on a
    ''' column header ColumnHeader is True, Column is set and Row is -1.
    ''' </summary>
    Public Class CellClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Button As MouseButtons
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Public ReadOnly Property RowHeader As Boolean
        Public ReadOnly Property ColumnHeader As Boolean

        Public Sub New(button As MouseButtons, row As Integer, column As Integer, rowHeader As Boolean, columnHeader As Boolean)
            Me.Button = button : Me.Row = row : Me.Column = column
            Me.RowHeader = rowHeader : Me.ColumnHeader = columnHeader
        End Sub
    End Class

End Namespace
