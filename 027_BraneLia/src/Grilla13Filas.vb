Imports System.Windows

''' <summary>
''' Screen layout grid with 13 preset rows (title, separator, filters, headers, content areas,
''' buttons). Rows 4 and 6 are the content areas and share the remaining height; the other rows
''' take the height of what they hold. Padding is the space between the grid and its container.
''' </summary>
Public Class Grilla13Filas
    Inherits Grid

    Public Sub New()
        For fila As Integer = 0 To 12
            Dim alto As GridLength = If(fila = 4 OrElse fila = 6, New GridLength(1, GridUnitType.Star), GridLength.Auto)
            RowDefinitions.Add(New RowDefinition With {.Height = alto})
        Next
    End Sub

    Public Property Padding As Thickness
        Get
            Return Margin
        End Get
        Set(value As Thickness)
            Margin = value
        End Set
    End Property
End Class
