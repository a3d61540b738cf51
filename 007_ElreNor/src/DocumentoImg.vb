' Holds a file attached to a document and turns it into a WPF image for display. PNG, JPG and JPEG
' bytes in Imagen are decoded into a bitmap, PDF gets a fixed icon, and any other type or any
' error gets a warning icon.
Imports System.IO
Imports System.Windows.Media.Imaging
Public Class DocumentoImg
    Public Property SecImg As Integer
    Public Property Documento As Integer
    Public Property Descripcion As String
    Public Property TipoArchivo As String
    Public Property Imagen() As Byte()

    Public Property FechaCrea As DateTime
    Public Property TerminalCrea As String
    Public Property UsuarioCrea As String
    Public Property Categoria As String
    Public Property Archivo() As Byte()
    Public ReadOnly Property ImagenVisual As BitmapImage
        Get
            ' Any exception, such as corrupt bytes failing in EndInit, is swallowed, and control
            ' falls through to the warning icon.
            Try
                If Not String.IsNullOrEmpty(TipoArchivo) Then
                    If TipoArchivo.ToUpper() = "PNG" OrElse
                       TipoArchivo.ToUpper() = "JPG" OrElse
                       TipoArchivo.ToUpper() = "JPEG" Then

                        ' Missing or empty bytes return Nothing, not the warning icon.
                        If Imagen Is Nothing OrElse Imagen.Length = 0 Then
                            Return Nothing
                        End If

                        Dim bi As New BitmapImage()

                        Using ms As New MemoryStream(Imagen)
                            bi.BeginInit()
                            ' OnLoad reads the whole image during EndInit, so the bitmap stays
                            ' usable after the Using block disposes the stream.
                            bi.CacheOption = BitmapCacheOption.OnLoad
                            bi.StreamSource = ms
                            bi.EndInit()
                        End Using

                        Return bi
                    End If
                End If

                ' Mostrar imagen según tipo de archivo

                If TipoArchivo.ToUpper() = "PDF" Then
                    ' A Nothing TipoArchivo throws at the ToUpper check above, and the Catch turns
                    ' that into the warning icon.
                    Return New BitmapImage(New Uri("pack://application:,,,/AlbeNor;component/Recursos/PdfIcon.png"))
                End If

            Catch ex As Exception
            End Try
            ' Si el tipo de archivo no es compatible
            Return New BitmapImage(New Uri("pack://application:,,,/AlbeNor;component/Recursos/warning.png"))
        End Get
    End Property
End Class
