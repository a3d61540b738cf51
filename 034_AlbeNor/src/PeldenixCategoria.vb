Imports System.Windows
Imports System.Windows.Media
Imports Newtonsoft.Json
''' <summary>
''' Holds a category's title, Base64 icon text and menu list for JSON, and builds an image from that
''' text each time Icono is read.
''' </summary>
Public Class PeldenixCategoria
    Property Titulo As String
    <JsonIgnore>
    ReadOnly Property Icono As ImageSource
        Get
            ' This is recomputed on every access and nothing is cached.
            Return Helpers.CreateBitmapSourceFromGdiBitmap(Helpers.Base64StringToBitmap(Base64Icon))
        End Get
    End Property
    Property Base64Icon As String
    ''' <summary>
    ''' Starts as an empty list.
    ''' </summary>
    Property ListaMenus As New List(Of PeldenixMenu)

    ''' <summary>
    ''' JsonIgnore skips it, so it stays Nothing after deserialization.
    ''' </summary>
    <JsonIgnore>
    Property Modulo As PeldenixModulo
End Class
