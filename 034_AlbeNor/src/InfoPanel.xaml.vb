' Exposes the markup's text block and icon as plain properties: the message as a string or as an
' inline collection, and the icon size as one square dimension.
Imports System.Windows.Documents

Partial Public Class InfoPanel
    Public Property Texto As String
        Get
            Return lbTexto.Text
        End Get
        Set(value As String)
            lbTexto.Text = value
        End Set
    End Property

    Public Property TextoLineas As InlineCollection
        Get
            Return lbTexto.Inlines
        End Get
        Set(value As InlineCollection)
            ' Take a snapshot first, so assigning lbTexto.Inlines to itself is not emptied by
            ' Clear.
            Dim lineas As New List(Of Inline)(value)
            lbTexto.Inlines.Clear()
            lbTexto.Inlines.AddRange(lineas)
        End Set
    End Property

    Public Property TamañoIcono As Double
        Get
            Return icnIcono.Height
        End Get
        Set(value As Double)
            icnIcono.Height = value
            icnIcono.Width = value
        End Set
    End Property

End Class
