' Stand-in for FontAwesome.Sharp (not served by the package registry): IconImage with the icons the XAML of
' 025_AlvoVan uses, called members only. It draws nothing.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup
Imports System.Windows.Media

<Assembly: XmlnsDefinition("http://schemas.awesome.incremented/wpf/xaml/fontawesome.sharp", "FontAwesome.Sharp")>

Namespace FontAwesome.Sharp

    Public Enum IconChar
        Save
        SignOutAlt
        TrashAlt
    End Enum

    ''' <summary>Image showing one Font Awesome icon in the Foreground colour.</summary>
    Public Class IconImage
        Inherits Image

        Public Shared ReadOnly IconProperty As DependencyProperty =
            DependencyProperty.Register("Icon", GetType(IconChar), GetType(IconImage))
        Public Shared ReadOnly ForegroundProperty As DependencyProperty =
            DependencyProperty.Register("Foreground", GetType(Brush), GetType(IconImage), New PropertyMetadata(Brushes.Black))

        Public Property Icon As IconChar
            Get
                Return CType(GetValue(IconProperty), IconChar)
            End Get
            Set(value As IconChar)
                SetValue(IconProperty, value)
            End Set
        End Property

        Public Property Foreground As Brush
            Get
                Return CType(GetValue(ForegroundProperty), Brush)
            End Get
            Set(value As Brush)
                SetValue(ForegroundProperty, value)
            End Set
        End Property
    End Class

End Namespace
