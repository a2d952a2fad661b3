' Stand-in for DevComponents DotNetBar, written for this project: items (menu entries, tabs), the
' tab control and the context menu bar its forms use.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace DevComponents.DotNetBar

    ''' <summary>An item with a name, a text, sub items and a Click event.</summary>
    Public Class BaseItem
        Inherits Component

        Public Event Click(sender As Object, e As EventArgs)

        Public Property Name As String = ""
        Public Property Text As String = ""
        Public ReadOnly Property SubItems As New SubItemsCollection

        ''' <summary>Raises Click as a user's choice of the item would.</summary>
        Public Overridable Sub RaiseClick()
            RaiseEvent Click(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class SubItemsCollection
        Inherits Collection(Of BaseItem)

        ''' <summary>Called after every change, so an owner can follow the list.</summary>
        Friend Changed As Action

        Public Sub AddRange(newItems As BaseItem())
            For Each newItem In newItems
                Add(newItem)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, newItem As BaseItem)
            MyBase.InsertItem(index, newItem)
            If Changed IsNot Nothing Then Changed()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            If Changed IsNot Nothing Then Changed()
        End Sub
    End Class

    Public Class ButtonItem
        Inherits BaseItem

        Public Property AutoExpandOnClick As Boolean
    End Class

    ''' <summary>
    ''' A control that is never shown itself. SetContextMenuEx gives a control a right-click menu
    ''' built from an item's SubItems; choosing an entry raises that item's Click.
    ''' </summary>
    Public Class ContextMenuBar
        Inherits Control
        Implements ISupportInitialize

        Public Property AntiAlias As Boolean
        Public Property IsMaximized As Boolean
        Public Property Stretch As Boolean
        Public Property Style As eDotNetBarStyle
        Public ReadOnly Property Items As New SubItemsCollection

        Public Sub New()
            Visible = False
        End Sub

        ''' <summary>
        ''' Sets control.ContextMenuStrip to a new menu of item's SubItems (Nothing removes it).
        ''' </summary>
        Public Sub SetContextMenuEx(control As Control, item As BaseItem)
            Dim old = control.ContextMenuStrip
            Dim strip As ContextMenuStrip = Nothing
            If item IsNot Nothing Then
                strip = New ContextMenuStrip With {.Tag = Me, .Font = Font}
                AddEntries(strip.Items, item.SubItems)
            End If
            control.ContextMenuStrip = strip
            If old IsNot Nothing AndAlso old.Tag Is Me Then old.Dispose()
        End Sub

        Private Shared Sub AddEntries(target As ToolStripItemCollection, items As SubItemsCollection)
            For Each item In items
                Dim source = item
                Dim entry As New ToolStripMenuItem(item.Text) With {.Name = item.Name}
                If item.SubItems.Count > 0 Then
                    AddEntries(entry.DropDownItems, item.SubItems)
                Else
                    AddHandler entry.Click, Sub(s, e) source.RaiseClick()
                End If
                target.Add(entry)
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A tab of a SuperTabControl; choosing it shows its AttachedControl.</summary>
    Public Class SuperTabItem
        Inherits BaseItem

        Private _attachedControl As Control
        Friend TabControl As SuperTabControl

        Public Property GlobalItem As Boolean

        Public Property AttachedControl As Control
            Get
                Return _attachedControl
            End Get
            Set(value As Control)
                _attachedControl = value
                If TabControl IsNot Nothing Then TabControl.UpdatePanels()
            End Set
        End Property

        ''' <summary>Selects this tab in its SuperTabControl, then raises Click.</summary>
        Public Overrides Sub RaiseClick()
            If TabControl IsNot Nothing Then TabControl.SelectedTabIndex = TabControl.Tabs.IndexOf(Me)
            MyBase.RaiseClick()
        End Sub
    End Class

    Public Class SuperTabControlPanel
        Inherits Panel

        Public Property TabItem As SuperTabItem
    End Class

    Public Class SuperTabControlBox
        Inherits BaseItem

        Public ReadOnly Property MenuBox As New BaseItem
        Public ReadOnly Property CloseBox As New BaseItem
    End Class

    ''' <summary>
    ''' A strip of tabs in the order of Tabs. SelectedTabIndex is the chosen tab's index in Tabs; a
    ''' click on a tab chooses it (showing its AttachedControl, hiding the others) and raises its
    ''' Click event.
    ''' </summary>
    Public Class SuperTabControl
        Inherits Control
        Implements ISupportInitialize

        Private Const StripHeight As Integer = 26
        Private _selectedIndex As Integer

        Public ReadOnly Property ControlBox As New SuperTabControlBox
        Public ReadOnly Property Tabs As New SubItemsCollection
        Public Property ReorderTabsEnabled As Boolean
        Public Property SelectedTabFont As Font
        Public Property TabFont As Font
        Public Property TabLayoutType As eSuperTabLayoutType
        Public Property TabStyle As eSuperTabStyle
        Public Property TextAlignment As eItemAlignment

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
            Tabs.Changed = AddressOf UpdatePanels
        End Sub

        Public Property SelectedTabIndex As Integer
            Get
                Return If(Tabs.Count = 0, -1, _selectedIndex)
            End Get
            Set(value As Integer)
                _selectedIndex = value
                UpdatePanels()
            End Set
        End Property

        ''' <summary>The panels fill the area below the tab strip.</summary>
        Public Overrides ReadOnly Property DisplayRectangle As Rectangle
            Get
                Return New Rectangle(0, StripHeight, Width, Math.Max(0, Height - StripHeight))
            End Get
        End Property

        ''' <summary>Shows the chosen tab's panel and hides the other tabs' panels.</summary>
        Friend Sub UpdatePanels()
            If Tabs.Count > 0 Then _selectedIndex = Math.Max(0, Math.Min(_selectedIndex, Tabs.Count - 1))
            For i = 0 To Tabs.Count - 1
                Dim tab = TryCast(Tabs(i), SuperTabItem)
                If tab Is Nothing Then Continue For
                tab.TabControl = Me
                If tab.AttachedControl IsNot Nothing Then tab.AttachedControl.Visible = (i = _selectedIndex)
            Next
            Invalidate()
        End Sub

        Private Function TabFontOf(index As Integer) As Font
            If index = _selectedIndex AndAlso SelectedTabFont IsNot Nothing Then Return SelectedTabFont
            Return If(TabFont, Font)
        End Function

        Private Function TabBounds(index As Integer, x As Integer) As Rectangle
            Dim width = TextRenderer.MeasureText(Tabs(index).Text, TabFontOf(index)).Width + 20
            Return New Rectangle(x, 2, width, StripHeight - 3)
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim x = 2
            For i = 0 To Tabs.Count - 1
                Dim r = TabBounds(i, x)
                Dim chosen = (i = _selectedIndex)
                Using back As New SolidBrush(If(chosen, Color.SteelBlue, SystemColors.ControlLight))
                    e.Graphics.FillRectangle(back, r)
                End Using
                e.Graphics.DrawRectangle(SystemPens.ControlDark, r)
                TextRenderer.DrawText(e.Graphics, Tabs(i).Text, TabFontOf(i), r,
                                      If(chosen, Color.White, SystemColors.ControlText),
                                      TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix)
                x = r.Right + 2
            Next
            e.Graphics.DrawLine(Pens.SteelBlue, 0, StripHeight - 1, Width, StripHeight - 1)
        End Sub

        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            If e.Button <> MouseButtons.Left Then Return
            Dim x = 2
            For i = 0 To Tabs.Count - 1
                Dim r = TabBounds(i, x)
                If r.Contains(e.Location) Then
                    Dim tab = TryCast(Tabs(i), SuperTabItem)
                    If tab IsNot Nothing Then tab.RaiseClick()
                    Return
                End If
                x = r.Right + 2
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            UpdatePanels()
        End Sub
    End Class

End Namespace
