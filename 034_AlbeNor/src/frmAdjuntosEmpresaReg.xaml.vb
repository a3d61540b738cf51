' Builds a company attachment record and saves it through
' VelraRo.Seguridad.Seguridad.GuardarAdjunto on a background task. The record comes either from
' the image in the image editor or from a PDF, Word or Excel file picked in a WinForms open-file
' dialog. The radio buttons choose between the two modes and decide whether the image editor or
' the file panel is visible. GetAdjunto is the shared builder: the load button calls it to pick a
' file, and Agregar calls it again through GuardarArchivo. On that second call it reuses the
' FileName the dialog remembers instead of reopening it. A successful save closes the window with
' the API response, and Cancelar closes it with Nothing.
Imports System.IO
Imports System.Windows
Imports System.Windows.Forms
Imports VelraRo

Public Class frmAdjuntosEmpresaReg
    ''' <summary>
    ''' This is a field so that the file chosen by the load button is still known when Agregar
    ''' builds the record.
    ''' </summary>
    Dim seleccionAdjunto As New OpenFileDialog

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        rbnImagen.IsChecked = True
    End Sub

    Private Sub BtnCargarAjunto_Click(sender As Object, e As RoutedEventArgs)
        ' A fresh dialog has an empty FileName, so each load click forgets the earlier choice and
        ' the dialog opens again.
        seleccionAdjunto = New OpenFileDialog
        lbSeleccionaAdjunto.Text = "..."
        ' The returned record is discarded, because this call only picks the file and fills the
        ' label and description. In image mode without an image, it just shows the error.
        GetAdjunto()
    End Sub
    ''' <summary>
    ''' Returns Nothing after showing an error when the image or file is missing or an IOException
    ''' occurs. If neither radio button is checked, it returns a record with no fields set. The
    ''' audit fields come from the session values in Parametros.
    ''' </summary>
    Private Function GetAdjunto() As AdjuntosEmpresa
        Dim adjunto As New AdjuntosEmpresa
        'Validamos si estamos en la opcion de la imagen, de lo contrario usamos la opcion del Documento para el archivo
        If rbnImagen.IsChecked Then
            If imgAdjunto.HasImage Then
                adjunto.Descripcion = txbDescripcion.ValordelControl
                adjunto.Categoria = txbCategoria.ValordelControl
                adjunto.Empresa = Parametros.EmpresaIngreso.Codigo
                adjunto.FechaCrea = DateTime.Now
                ' Image mode always stores the fixed extension png.
                adjunto.Extension = "png"
                adjunto.Archivo = imgAdjunto.EditValue
                adjunto.UsuarioCrea = Parametros.UsuarioIngreso.Nombre
                adjunto.TerminalCrea = Parametros.DatosSesionToken.Terminal
            Else
                PeldenixMensaje.Mostrar("Seleccione una imagen primero.", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                adjunto = Nothing
            End If
        ElseIf rbnPdf.IsChecked Then
            seleccionAdjunto.Filter = "Archivos Pdf (.pdf)|*.pdf|Archivos Word|*.docx|Archivos Excel|*.xlsx"
            seleccionAdjunto.FilterIndex = 1
            seleccionAdjunto.Multiselect = False
            Dim resdoc As DialogResult = DialogResult.None
            ' A FileName left over from the load button counts as already chosen, so Agregar saves
            ' that file without showing the dialog again.
            If Not String.IsNullOrWhiteSpace(seleccionAdjunto.FileName) Then
                resdoc = DialogResult.OK
            Else
                resdoc = seleccionAdjunto.ShowDialog()
            End If
            If resdoc = DialogResult.OK Then
                Try
                    If Not String.IsNullOrWhiteSpace(seleccionAdjunto.FileName) Then
                        lbSeleccionaAdjunto.Text = seleccionAdjunto.SafeFileName
                        If String.IsNullOrWhiteSpace(txbDescripcion.ValordelControl) Then
                            ' Fills an empty description with the file name minus its extension;
                            ' for example, Contrato.pdf gives Contrato.
                            txbDescripcion.ValordelControl = seleccionAdjunto.SafeFileName.Replace($"{Path.GetExtension(seleccionAdjunto.FileName)}", "")
                        End If
                        ' The whole file is read into memory. Only IOException is caught here.
                        Dim image As Byte() = System.IO.File.ReadAllBytes(seleccionAdjunto.FileName)
                        adjunto.Descripcion = txbDescripcion.ValordelControl
                        adjunto.Categoria = txbCategoria.ValordelControl
                        adjunto.Empresa = Parametros.EmpresaIngreso.Codigo
                        adjunto.FechaCrea = DateTime.Now
                        adjunto.Archivo = image
                        ' Stores the extension without the dot and in lower case; for example,
                        ' Informe.DOCX gives docx.
                        adjunto.Extension = Path.GetExtension(seleccionAdjunto.FileName).Replace(".", "").ToLower()
                        adjunto.UsuarioCrea = Parametros.UsuarioIngreso.Nombre
                        adjunto.TerminalCrea = Parametros.DatosSesionToken.Terminal
                    End If
                Catch ex As IO.IOException
                    PeldenixMensaje.Mostrar(ex.Message, "Error de Archivo", MessageBoxButton.OK, MessageBoxImage.Error)
                    ' Resetting the label and returning Nothing makes GuardarArchivo skip the
                    ' save.
                    lbSeleccionaAdjunto.Text = "..."
                    adjunto = Nothing
                End Try
            Else
                ' Reached when the user cancels the dialog.
                PeldenixMensaje.Mostrar("Seleccione un archivo primero", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                adjunto = Nothing
            End If
        End If
        Return adjunto
    End Function

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub BtnAgregar_Click(sender As Object, e As RoutedEventArgs)
        GuardarArchivo()
    End Sub
    Private Sub Rbn_Checked(sender As Object, e As RoutedEventArgs)
        ValidarTipoArchivo()
    End Sub

    Private Sub ValidarTipoArchivo()
        Try
            ' Both are hidden first, so if neither radio button is checked, neither the image nor
            ' the panel is shown.
            imgAdjunto.Visibility = Visibility.Hidden
            pnlAdjunto.Visibility = Visibility.Hidden
            If rbnImagen.IsChecked Then
                imgAdjunto.Visibility = Visibility.Visible
                pnlAdjunto.Visibility = Visibility.Hidden
            ElseIf rbnPdf.IsChecked Then
                imgAdjunto.Visibility = Visibility.Hidden
                pnlAdjunto.Visibility = Visibility.Visible
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Async Sub GuardarArchivo()
        ' GetAdjunto runs on the UI thread because it reads controls and may open a dialog. Only
        ' the API call goes to Task.Run.
        Dim adjunto = GetAdjunto()
        If Not IsNothing(adjunto) Then
            PeldenixCargando.SetCargando(Me, "Guardando Adjunto...")
            Dim responses = Await Task.Run(Function() VelraRo.Seguridad.Seguridad.GuardarAdjunto(adjunto))
            PeldenixCargando.RemoveCargando(Me)
            If responses.Resultado = ApiEstado.OK Then
                ' On ApiEstado.OK the whole response becomes the window result. Otherwise the
                ' window stays open and shows DetalleTexto, so the user can try again.
                PeldenixVentana.Cerrar(responses, Me)
            Else
                PeldenixMensaje.Mostrar(responses.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

End Class
