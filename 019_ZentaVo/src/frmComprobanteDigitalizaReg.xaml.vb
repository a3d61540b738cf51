' Lets the user attach either an image or a single PDF file to the current accounting document,
' and saves it through the accounting API. The radio buttons pick which input panel is shown.
' GetAdjunto builds the attachment record from the form fields and session data, or returns
' Nothing after showing a message. GuardarArchivo sends that record on a background task and
' closes the window with the API response when it succeeds. The PDF dialog's FileName is shared
' state: the load button clears it so a new dialog opens, and saving later reuses the path already
' chosen.
Imports VelraRo
Imports ElreNor
Imports AlbeNor
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Windows.Interop
Imports System.Windows.Markup
Imports System.Windows.Media
Imports Microsoft.Win32
Public Class PhotoInfo
    Public Property Source As ImageSource
    Public Property Caption As String
End Class
Public Class frmComprobanteDigitalizaReg
    Public Property DocumentoActual As DocumentoContabilidadConsulta
    ''' <summary>
    ''' Kept as a field so the file picked with the load button is still known when the save button
    ''' rebuilds the attachment.
    ''' </summary>
    Dim seleccionPdf As New Windows.Forms.OpenFileDialog

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        Me.imgDoc.Visibility = Visibility.Visible
        Me.rbnImagen.IsChecked = True
    End Sub

    Private Sub BtnAgregar_Click(sender As Object, e As RoutedEventArgs)
        GuardarArchivo()
    End Sub

    ''' <summary>
    ''' Returns Nothing when no image or PDF is available or the PDF cannot be read. If neither
    ''' radio button is checked, the new record is returned with no fields set.
    ''' </summary>
    Public Function GetAdjunto() As DocumentoImg
        Dim adjunto As New DocumentoImg
        If rbnImagen.IsChecked Then
            If Me.imgDoc.HasImage Then
                adjunto.Descripcion = txbDescripcion.ValordelControl
                adjunto.Categoria = txbCategoria.ValordelControl
                adjunto.Documento = DocumentoActual.Secuencial
                adjunto.FechaCrea = Date.Now
                adjunto.Imagen = Me.imgDoc.EditValue
                ' The image branch takes the bytes from the image editor and always tags them as
                ' PNG, leaving Archivo unset.
                adjunto.TipoArchivo = "PNG"
                adjunto.UsuarioCrea = Parametros.UsuarioIngreso.Nombre
                adjunto.TerminalCrea = Parametros.DatosSesionToken.Terminal
            Else
                PeldenixMensaje.Mostrar("Seleccione una imagen primero", "ERROR", MessageBoxButton.OK, MessageBoxImage.Hand)
                adjunto = Nothing
            End If
        ElseIf rbnPdf.IsChecked Then
            seleccionPdf.Filter = "Archivos PDF|*.pdf"
            seleccionPdf.FilterIndex = 1
            seleccionPdf.Multiselect = False
            Dim res As Windows.Forms.DialogResult = Windows.Forms.DialogResult.None
            ' A stored path counts as an OK result, so the dialog opens only when FileName is
            ' blank.
            If Not String.IsNullOrWhiteSpace(seleccionPdf.FileName) Then
                res = Windows.Forms.DialogResult.OK
            Else
                res = seleccionPdf.ShowDialog()
            End If
            If res = Windows.Forms.DialogResult.OK Then
                Try
                    If Not String.IsNullOrWhiteSpace(seleccionPdf.FileName) Then
                        lbSeleccionaPdf.Text = seleccionPdf.SafeFileName
                        ' The default description is the file name without its extension, for
                        ' example "factura.pdf" becomes "factura". A description the user already
                        ' typed is kept.
                        If String.IsNullOrWhiteSpace(txbDescripcion.ValordelControl) Then _
                            txbDescripcion.ValordelControl = _
                            seleccionPdf.SafeFileName.Replace($"{IO.Path.GetExtension(seleccionPdf.FileName)}", "")

                        ' The whole file is read into memory. On an IOException the label is reset
                        ' and the method returns Nothing, so nothing is saved.
                        Dim pdfstream() As Byte = System.IO.File.ReadAllBytes(seleccionPdf.FileName)
                        adjunto.Descripcion = txbDescripcion.ValordelControl
                        adjunto.Categoria = txbCategoria.ValordelControl
                        adjunto.Documento = DocumentoActual.Secuencial
                        adjunto.FechaCrea = Date.Now
                        adjunto.Imagen = Nothing
                        adjunto.Archivo = pdfstream
                        adjunto.TipoArchivo = "PDF"
                        adjunto.UsuarioCrea = Parametros.UsuarioIngreso.Nombre
                        adjunto.TerminalCrea = Parametros.DatosSesionToken.Terminal
                    End If
                Catch ex As System.IO.IOException
                    PeldenixMensaje.Mostrar(ex.Message, "Error de Archivo", MessageBoxButton.OK, MessageBoxImage.Hand)
                    lbSeleccionaPdf.Text = "..."
                    adjunto = Nothing
                End Try

            Else
                PeldenixMensaje.Mostrar("Seleccione un archivo pdf primero", "ERROR", MessageBoxButton.OK, MessageBoxImage.Hand)
                adjunto = Nothing
            End If
        End If
        Return adjunto
    End Function


    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub Rbn_Checked(sender As Object, e As RoutedEventArgs)
        ValidarTipoArchivo()
    End Sub

    ''' <summary>
    ''' Both panels are hidden first, then only the one matching the checked button is shown.
    ''' </summary>
    Private Sub ValidarTipoArchivo()
        Try
            Me.imgDoc.Visibility = Visibility.Collapsed
            Me.pnlPdf.Visibility = Visibility.Collapsed
            If rbnImagen.IsChecked Then
                Me.imgDoc.Visibility = Visibility.Visible
                Me.pnlPdf.Visibility = Visibility.Collapsed
            ElseIf rbnPdf.IsChecked Then
                Me.imgDoc.Visibility = Visibility.Collapsed
                Me.pnlPdf.Visibility = Visibility.Visible
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BtnCargarPdf_Click(sender As Object, e As RoutedEventArgs)
        seleccionPdf.FileName = ""
        ' The return value is discarded; this call only opens the dialog and shows the chosen file
        ' name. The save button reads the same path again.
        Me.GetAdjunto()
    End Sub
    ''' <summary>
    ''' The loading overlay is removed before the result is checked. On success the response goes to
    ''' Cerrar, so whoever opened this window receives it.
    ''' </summary>
    Private Async Sub GuardarArchivo()
        Dim adjunto As DocumentoImg = Me.GetAdjunto
        If IsNothing(adjunto) Then Return
        PeldenixCargando.SetCargando(Me, "Guardando Adjunto...")
        ' The API call runs on the thread pool so the UI stays responsive while the overlay is
        ' shown.
        Dim responseTask = Task.Run(Function() ApiContabilidad.GuardarAdjunto(adjunto))
        Dim response As ApiResponse = Await responseTask
        PeldenixCargando.RemoveCargando(Me)
        If response.Resultado = ApiEstado.OK Then
            PeldenixVentana.Cerrar(response, Me)
        Else
            PeldenixMensaje.Mostrar(response.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
    End Sub

End Class
