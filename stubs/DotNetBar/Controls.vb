' Stand-in for DevComponents DotNetBar, written for this project: the plain controls its forms
' use, each built on the matching Windows Forms control.
Imports System.Drawing
Imports System.Windows.Forms
Imports DevComponents.Editors

Namespace DevComponents.DotNetBar

    Public Class OfficeForm
        Inherits Form
    End Class

    Public Class PanelEx
        Inherits Panel

        Public Property CanvasColor As Color
        Public Property ColorSchemeStyle As eDotNetBarStyle
        Public Property DisabledBackColor As Color
        Public ReadOnly Property Style As New ItemStyle
    End Class

    Public Class LabelX
        Inherits Label

        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property Symbol As String = ""
        Public Property SymbolSize As Single

        Public Sub New()
            TextAlign = ContentAlignment.MiddleLeft
        End Sub
    End Class

    Public Class ButtonX
        Inherits Button

        Public Property ColorTable As eButtonColor
        Public Property ImagePosition As eImagePosition
        Public Property Shape As ShapeDescriptor
        Public Property Style As eDotNetBarStyle
        Public Property Symbol As String = ""
        Public Property SymbolColor As Color
        Public Property SymbolSize As Single
    End Class

End Namespace

Namespace DevComponents.DotNetBar.Controls

    ''' <summary>
    ''' A check box that raises CheckValueChanged. With CheckBoxStyle RadioButton it acts as a radio
    ''' button among the RadioButton-style CheckBoxX boxes of the same parent.
    ''' </summary>
    Public Class CheckBoxX
        Inherits CheckBox

        Private _checkBoxStyle As eCheckBoxStyle
        Private _lastState As CheckState

        Public Event CheckValueChanged(sender As Object, e As EventArgs)

        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property Style As eDotNetBarStyle

        Public Property CheckBoxStyle As eCheckBoxStyle
            Get
                Return _checkBoxStyle
            End Get
            Set(value As eCheckBoxStyle)
                _checkBoxStyle = value
                ' A radio box is only checked by a click, never unchecked by one (see OnClick).
                AutoCheck = (value <> eCheckBoxStyle.RadioButton)
            End Set
        End Property

        ''' <summary>"Y" when checked, "N" when not; setting "Y" (or True) checks the box.</summary>
        Public Property CheckValue As Object
            Get
                Return If(Checked, "Y", "N")
            End Get
            Set(value As Object)
                Checked = value IsNot Nothing AndAlso
                    (String.Equals(value.ToString(), "Y", StringComparison.OrdinalIgnoreCase) OrElse
                     String.Equals(value.ToString(), "True", StringComparison.OrdinalIgnoreCase))
            End Set
        End Property

        Protected Overrides Sub OnClick(e As EventArgs)
            If _checkBoxStyle = eCheckBoxStyle.RadioButton AndAlso Not Checked Then Checked = True
            MyBase.OnClick(e)
        End Sub

        ' Windows Forms raises CheckedChanged and CheckStateChanged together, Mono may raise only one
        ' of them; both lead here and a change is acted on once.
        Protected Overrides Sub OnCheckedChanged(e As EventArgs)
            MyBase.OnCheckedChanged(e)
            AfterValueChange()
        End Sub

        Protected Overrides Sub OnCheckStateChanged(e As EventArgs)
            MyBase.OnCheckStateChanged(e)
            AfterValueChange()
        End Sub

        Private Sub AfterValueChange()
            If CheckState = _lastState Then Return
            _lastState = CheckState
            If _checkBoxStyle = eCheckBoxStyle.RadioButton AndAlso Checked AndAlso Parent IsNot Nothing Then
                For Each c As Control In Parent.Controls
                    Dim other = TryCast(c, CheckBoxX)
                    If other IsNot Nothing AndAlso other IsNot Me AndAlso
                       other.CheckBoxStyle = eCheckBoxStyle.RadioButton Then other.Checked = False
                Next
            End If
            RaiseEvent CheckValueChanged(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>
    ''' A ComboBox that shows ComboItem entries (and plain strings) by their text, also when owner
    ''' drawn.
    ''' </summary>
    Public Class ComboBoxEx
        Inherits ComboBox

        Public Property Style As eDotNetBarStyle

        Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
            e.DrawBackground()
            If e.Index >= 0 AndAlso e.Index < Items.Count Then
                Dim fore = If((e.State And DrawItemState.Selected) <> 0, SystemColors.HighlightText, ForeColor)
                TextRenderer.DrawText(e.Graphics, GetItemText(Items(e.Index)), e.Font, e.Bounds, fore,
                                      TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix)
            End If
            e.DrawFocusRectangle()
            MyBase.OnDrawItem(e)
        End Sub
    End Class

    ''' <summary>
    ''' A TextBox that, when ButtonCustom.Visible is True, shows a small button at its right edge
    ''' which raises ButtonCustomClick.
    ''' </summary>
    Public Class TextBoxX
        Inherits TextBox

        Private ReadOnly _button As New Button With {
            .Dock = DockStyle.Right, .Width = 18, .TabStop = False, .Cursor = Cursors.Default,
            .Visible = False, .BackColor = SystemColors.Control}

        Public Event ButtonCustomClick(sender As Object, e As EventArgs)

        Public ReadOnly Property Border As New ElementStyle
        Public ReadOnly Property ButtonCustom As New InputButtonSettings
        Public Property PreventEnterBeep As Boolean

        Public Sub New()
            Controls.Add(_button)
            AddHandler _button.Click, Sub(s, e) RaiseEvent ButtonCustomClick(Me, EventArgs.Empty)
            ' The button's own text would not fit its small face, so the dots are drawn here.
            AddHandler _button.Paint, Sub(s, e) TextRenderer.DrawText(e.Graphics, "...", _button.Font,
                _button.ClientRectangle, SystemColors.ControlText, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            ButtonCustom.Changed = Sub() _button.Visible = ButtonCustom.Visible
        End Sub

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            If PreventEnterBeep AndAlso e.KeyChar = ChrW(13) Then e.Handled = True
            MyBase.OnKeyPress(e)
        End Sub
    End Class

End Namespace
