' Stand-in for DevComponents DotNetBar, written for this project: the editor types its forms use
' (combo items, input buttons and the date input).
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports DevComponents.DotNetBar

Namespace DevComponents.Editors

    Public Enum eHorizontalAlignment
        Left
    End Enum

    ''' <summary>An entry of a ComboBoxEx; it shows as its Text.</summary>
    Public Class ComboItem
        Public Property Text As String = ""

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    ''' <summary>Settings of a button inside an input control.</summary>
    Public Class InputButtonSettings
        Private _visible As Boolean

        ''' <summary>Called by the owning control's code when Visible changes.</summary>
        Friend Changed As Action

        Public Property Shortcut As eShortcut
        Public Property Symbol As String = ""

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If Changed IsNot Nothing Then Changed()
            End Set
        End Property
    End Class

End Namespace

Namespace DevComponents.Editors.DateTimeAdv

    ''' <summary>Look of the drop-down calendar; the values are only kept.</summary>
    Public Class MonthCalendarItem
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public ReadOnly Property CommandsBackgroundStyle As New ElementStyle
        Public ReadOnly Property NavigationBackgroundStyle As New ElementStyle
        Public Property CalendarDimensions As Size
        Public Property ClearButtonVisible As Boolean
        Public Property DisplayMonth As Date
        Public Property TodayButtonVisible As Boolean
    End Class

    ''' <summary>A date picker whose Value is a Date.</summary>
    Public Class DateTimeInput
        Inherits DateTimePicker
        Implements ISupportInitialize

        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public ReadOnly Property ButtonDropDown As New InputButtonSettings
        Public Property InputHorizontalAlignment As eHorizontalAlignment
        Public Property IsPopupCalendarOpen As Boolean
        Public ReadOnly Property MonthCalendar As New MonthCalendarItem
        Public Property Style As eDotNetBarStyle

        Public Sub New()
            Format = DateTimePickerFormat.Short
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
