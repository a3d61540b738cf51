' Stand-in for DevExpress.Drawing and DevExpress.Utils (called members only): fonts, margins, paper kinds and
' points as plain values. Designer fonts become System.Drawing fonts; System.Drawing margins become DXMargins.
Imports System.Drawing

Namespace DevExpress.Drawing

    <Flags>
    Public Enum DXFontStyle
        Regular = 0
        Bold = 1
        Italic = 2
        Underline = 4
    End Enum

    Public Enum DXGraphicsUnit
        Point = 3
    End Enum

    Public Enum DXDashStyle
        Solid
        Dash
    End Enum

    ''' <summary>A GDI setting of a designer font (such as GdiCharSet); the stand-in does not apply it.</summary>
    Public Class DXFontAdditionalProperty
        Public Sub New(name As String, value As Object)
        End Sub
    End Class

    ''' <summary>A designer font. Controls hold System.Drawing fonts, as the report code reads and builds them,
    ''' so a DXFont converts to one when assigned.</summary>
    Public Class DXFont
        Private ReadOnly _name As String
        Private ReadOnly _size As Single
        Private ReadOnly _style As DXFontStyle
        Private ReadOnly _unit As DXGraphicsUnit
        Public Sub New(name As String, size As Single, Optional style As DXFontStyle = DXFontStyle.Regular,
                       Optional unit As DXGraphicsUnit = DXGraphicsUnit.Point, Optional additionalProperties As DXFontAdditionalProperty() = Nothing)
            _name = name
            _size = size
            _style = style
            _unit = unit
        End Sub
        Public Shared Widening Operator CType(font As DXFont) As Font
            If font Is Nothing Then Return Nothing
            Return New Font(font._name, font._size, CType(font._style, FontStyle), CType(font._unit, GraphicsUnit))
        End Operator
    End Class

    Public Class DXMargins
        Public Sub New(left As Single, right As Single, top As Single, bottom As Single)
            Me.Left = left
            Me.Right = right
            Me.Top = top
            Me.Bottom = bottom
        End Sub
        Public Property Left As Single
        Public Property Right As Single
        Public Property Top As Single
        Public Property Bottom As Single

        Public Shared Widening Operator CType(margins As System.Drawing.Printing.Margins) As DXMargins
            If margins Is Nothing Then Return Nothing
            Return New DXMargins(margins.Left, margins.Right, margins.Top, margins.Bottom)
        End Operator
    End Class

End Namespace

Namespace DevExpress.Drawing.Printing

    ''' <summary>Values match System.Drawing.Printing.PaperKind, which callers assign.</summary>
    Public Enum DXPaperKind
        Custom = 0
        Letter = 1
    End Enum

End Namespace

Namespace DevExpress.Utils

    Public Structure PointFloat
        Public Sub New(x As Single, y As Single)
            Me.X = x
            Me.Y = y
        End Sub
        Public Property X As Single
        Public Property Y As Single
    End Structure

    Public Enum HorzAlignment
        [Default]
        Center
    End Enum

    Public Enum DefaultBoolean
        [True] = 0
        [False] = 1
        [Default] = 2
    End Enum

    ''' <summary>Types allowed when a stored layout is read; the stand-in reads no stored layouts, so it has nothing to allow.</summary>
    Public NotInheritable Class DeserializationSettings
        Public Shared Sub RegisterTrustedClass(type As Type)
        End Sub
    End Class

    ''' <summary>A component that a designer places in its component container (not a DevExpress type: the base of
    ''' the stand-in data sources and designer helpers).</summary>
    Public MustInherit Class DesignComponent
        Inherits System.ComponentModel.Component
        Implements System.ComponentModel.ISupportInitialize
        Protected Sub New(container As System.ComponentModel.IContainer)
            container?.Add(Me)
        End Sub
        Public Property Name As String
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A WinForms helper left in one report designer; it has no effect on a report.</summary>
    Public Class WorkspaceManager
        Inherits DesignComponent
        Public Sub New(container As System.ComponentModel.IContainer)
            MyBase.New(container)
        End Sub
        Public Property TransitionType As Animation.ITransitionAnimator
    End Class

End Namespace

Namespace DevExpress.Utils.Animation

    Public Interface ITransitionAnimator
    End Interface

    Public Class PushTransition
        Implements ITransitionAnimator
    End Class

End Namespace
