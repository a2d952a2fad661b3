' Stand-in for DevComponents DotNetBar, written for this project: the enums and style objects
' its forms set. They only keep their values; nothing is drawn from them.
Imports System.Drawing

Namespace DevComponents.DotNetBar

    ''' <summary>
    ''' The enums here hold only the members this project's forms set, while DotNetBar's own enums
    ''' offer many more values; no value changes how anything is drawn in this stub.
    ''' </summary>
    Public Enum eDotNetBarStyle
        StyleManagerControlled
    End Enum

    Public Enum eColorSchemePart
        PanelBackground
        PanelBackground2
        PanelBorder
        PanelText
        BarBackground
        BarBackground2
        BarDockedBorder
        ItemText
    End Enum

    Public Enum eBorderType
        SingleLine
    End Enum

    Public Enum eStyleBorderType
        Solid
    End Enum

    Public Enum eButtonColor
        BlueWithBackground
    End Enum

    Public Enum eImagePosition
        Top
    End Enum

    Public Enum eItemAlignment
        Far
    End Enum

    Public Enum eShortcut
        AltDown
    End Enum

    Public Enum eSuperTabLayoutType
        SingleLineFit
    End Enum

    Public Enum eSuperTabStyle
        Office2010BackstageBlue
    End Enum

    Public Enum eCornerType
        Square
    End Enum

    Public Enum eCheckBoxStyle
        CheckBox
        RadioButton
    End Enum

    ''' <summary>Background and border look of an element.</summary>
    Public Class ElementStyle
        Public Property [Class] As String = ""
        Public Property CornerType As eCornerType
        Public Property BackColorSchemePart As eColorSchemePart
        Public Property BackColor2SchemePart As eColorSchemePart
        Public Property BackColorGradientAngle As Integer
        Public Property BorderTop As eStyleBorderType
        Public Property BorderTopColorSchemePart As eColorSchemePart
        Public Property BorderTopWidth As Integer
    End Class

    ''' <summary>A colour taken from a part of the colour scheme.</summary>
    Public Class ColorEx
        Public Property ColorSchemePart As eColorSchemePart
    End Class

    ''' <summary>Look of a PanelEx.</summary>
    Public Class ItemStyle
        Public Property Alignment As StringAlignment
        Public ReadOnly Property BackColor1 As New ColorEx
        Public ReadOnly Property BackColor2 As New ColorEx
        Public ReadOnly Property BorderColor As New ColorEx
        Public ReadOnly Property ForeColor As New ColorEx
        Public Property Border As eBorderType
        Public Property GradientAngle As Integer
    End Class

    Public MustInherit Class ShapeDescriptor
    End Class

    Public Class RoundRectangleShapeDescriptor
        Inherits ShapeDescriptor

        Public Property CornerSize As Integer

        Public Sub New(cornerSize As Integer)
            Me.CornerSize = cornerSize
        End Sub
    End Class

End Namespace
