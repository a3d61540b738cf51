' A WPF user control that lets the user attach a PDF to an extrajudicial obligation, preview it in
' an embedded viewer, and save it. On load, it fills the file name, extension and bytes from the
' obligation's existing attachment. Picking a file clears the viewer and keeps the raw bytes in
' ArchivoEmbargo. The view button streams those bytes into the viewer and enlarges the window.
' Saving validates the form, copies the form state into DocumentoActual as Base64, then either
' registers it with AdjuntosManager or sends it to the treasury API, and closes the window on
' success.
Imports DevExpress.Xpf.DocumentViewer
Imports DevExpress.Xpf.PdfViewer
Imports MaterialDesignThemes.Wpf
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports AlbeNor
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Media


Partial Public Class frmAdjuntarEmbargo
    Inherits UserControl
    ''' <summary>
    ''' Makes the Loaded initialization run only once, because WPF can raise Loaded again when the
    ''' control is re-added to the visual tree.
    ''' </summary>
    Private CargoForm As Boolean
    ''' <summary>
    ''' Raw bytes of the current PDF; Nothing or zero length means no file, which both the view and
    ''' save buttons check.
    ''' </summary>
    Private ArchivoEmbargo As Byte()
    Private NombreArchivoPDF As String
    Private Extension As String
    ''' <summary>
    ''' Stream handed to the viewer, kept in a field so it stays alive while the viewer reads it; it
    ''' is disposed before being replaced and in LimpiarPdf.
    ''' </summary>
    Private pdfStream As MemoryStream
    Private visorVisible As Boolean = False 'esto me controla si el visor esta visible normalmente se carga la venta en 200 cuando el visor no esta visible esto lo hago para que quede un tamaño pequeño y cuando rquiera visualizar podra desplegar esta vista
    Public ObligacionExtActual As ObligacionExtrajudicial
    ''' <summary>
    ''' Created up front so the With block in SetDocumentoActual has an instance to fill;
    ''' ObtenerAdjunto may replace it with Nothing, which GetDocumentoActual handles by creating a
    ''' new one.
    ''' </summary>
    Dim DocumentoActual As New DocumentoAdjunto
    Private ListaConceptos As List(Of ConceptoTesoreria)

    ''' <summary>
    ''' Points AppLogger at the treasury log endpoint under the current login; it is called on every
    ''' Loaded, not only the first.
    ''' </summary>
    Private Sub SetLogger()
        Dim endpoint = "/Tesoreria/SetTesoreria.asmx/GuardarLog"
        AppLogger.Configure(New ApiAppLogWriter(endpoint), Parametros.UsuarioIngreso.Login)
    End Sub

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        SetLogger()
        If Not CargoForm Then
            PeldenixCargando.SetCargando(Me, "Cargando...")

            SetDocumentoActual()

            PeldenixCargando.RemoveCargando(Me)
            CargoForm = True
        End If
    End Sub
    Private Sub btnAdjuntarEmbargo_Click(sender As Object, e As RoutedEventArgs)
        ' Short-circuit: the replace prompt only appears when the obligation already has a
        ' document id, and anything other than No continues to the file dialog.
        If String.IsNullOrEmpty(ObligacionExtActual.IdDocumentoAdjunto) OrElse
       AlbeNor.PeldenixMensaje.Mostrar("Ya existe un documento adjunto para esta obligación. ¿Desea reemplazarlo con un nuevo archivo?", "Confirmar reemplazo", MessageBoxButton.YesNo, MessageBoxImage.Question) <> MessageBoxResult.No Then

            Dim openFileDialog As New System.Windows.Forms.OpenFileDialog()
            openFileDialog.Filter = "Archivos PDF (*.pdf)|*.pdf"
            openFileDialog.Title = "Seleccionar documento PDF"

            If openFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Try
                    ' Resets the viewer and window before reading, so if ReadAllBytes fails
                    ' ArchivoEmbargo stays Nothing and saving is refused by the empty-file check.
                    LimpiarPdf()
                    ArchivoEmbargo = System.IO.File.ReadAllBytes(openFileDialog.FileName)
                    NombreArchivoPDF = openFileDialog.FileName
                    txbNombrePdf.ValordelControl = IO.Path.GetFileName(openFileDialog.FileName)
                    ' The extension comes from the chosen path, so it is whatever the file
                    ' actually has, even though the filter only lists .pdf.
                    Extension = System.IO.Path.GetExtension(openFileDialog.FileName)


                    btnVerPDF.IsEnabled = True

                Catch ex As Exception
                    AlbeNor.PeldenixMensaje.Mostrar($"Error al cargar el PDF: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Disposes the stream, detaches the viewer, shrinks the window back to 200 by 800 if it was
    ''' expanded, and clears the bytes and path; the name text box and btnVerPDF are left as they
    ''' are.
    ''' </summary>
    Private Sub LimpiarPdf()
        If pdfStream IsNot Nothing Then
            pdfStream.Dispose()
            pdfStream = Nothing
        End If

        pdfViewer.DocumentSource = Nothing

        If visorVisible Then
            borderVisor.Visibility = Visibility.Collapsed
            PeldenixVentana.SetAltoVentana(Me, 200)
            PeldenixVentana.SetAnchoVentana(Me, 800)
            PeldenixVentana.CentrarVentana(Me)
            visorVisible = False
        End If

        ArchivoEmbargo = Nothing
        NombreArchivoPDF = ""
    End Sub
    Private Sub btnVerPdf_Click(sender As Object, e As RoutedEventArgs)
        If ArchivoEmbargo IsNot Nothing AndAlso ArchivoEmbargo.Length > 0 Then
            ' While the viewer is open, further clicks do nothing; LimpiarPdf resets visorVisible
            ' so a newly picked file is reloaded on the next click.
            If Not visorVisible Then 'aqui reviso si el visor esta visible si no esta aqui expando el borde que contiene el visor y cargo el pdf y dimensiono el control antes de mostrarlo
                borderVisor.Visibility = Visibility.Visible
                ' CargarPdfEnVisor is an Async Sub, so it isn't awaited and the resize below runs
                ' while the stream is still being built.
                CargarPdfEnVisor(ArchivoEmbargo)

                Dim screenWidth = SystemParameters.PrimaryScreenWidth
                Dim screenHeight = SystemParameters.PrimaryScreenHeight

                ' Caps the window to fit the screen, e.g. on 1920x1080 the height is Min(950, 864)
                ' = 864 and the width is Min(1050, 1632) = 1050.
                Dim altoVentana = Math.Min(950, screenHeight * 0.8)
                Dim anchoVentana = Math.Min(1050, screenWidth * 0.85)
                PeldenixVentana.SetAltoVentana(Me, altoVentana)
                PeldenixVentana.SetAnchoVentana(Me, anchoVentana)
                PeldenixVentana.CentrarVentana(Me)


                visorVisible = True
            End If
        Else
            AlbeNor.PeldenixMensaje.Mostrar("No hay un PDF adjuntado para ver.", "Aviso", MessageBoxButton.OK, MessageBoxImage.Information)
        End If
    End Sub
    ''' <summary>
    ''' Copies the form state into DocumentoActual just before saving, and writes the suggested
    ''' value back onto the obligation so the API call can read it.
    ''' </summary>
    Private Sub GetDocumentoActual()
        If DocumentoActual Is Nothing Then
            DocumentoActual = New DocumentoAdjunto
        End If

        DocumentoActual.ArchivoBase64 = BytesToBase64(ArchivoEmbargo)

        DocumentoActual.UsuarioAdjunta = Parametros.UsuarioIngreso.Login
        DocumentoActual.NombreArchivo = CType(txbNombrePdf.ValordelControl, String)
        DocumentoActual.ExtensionArchivo = Extension
        ' The attach date is reset on every save, overwriting the date loaded from an existing
        ' attachment.
        DocumentoActual.FechaAdjunto = Date.Now
        DocumentoActual.Descripcion = $"Documento de embargo - Obligación N° {ObligacionExtActual.NumObligacion} - {ObligacionExtActual.NombreTipoObligacion}"
        ObligacionExtActual.ValorSugerido = CType(txbValorSugerido.ValordelControl, Decimal)

    End Sub
    ''' <summary>
    ''' Loads the existing attachment from one of two sources, but only when the obligation has a
    ''' DocumentoAdjunto; the suggested value is always loaded.
    ''' </summary>
    Private Sub SetDocumentoActual()
        If ObligacionExtActual.DocumentoAdjunto IsNot Nothing Then
            If ObligacionExtActual.Nuevo Then
                ' For new obligations the attachment is looked up by obligation id in
                ' AdjuntosManager, where btnGuardar stored it, and the obligation's own
                ' DocumentoAdjunto only acts as a flag.
                DocumentoActual = AdjuntosManager.Instance.ObtenerAdjunto(ObligacionExtActual.IdObligacionExtrajudicial)

                If DocumentoActual IsNot Nothing Then
                    txbNombrePdf.ValordelControl = DocumentoActual.NombreArchivo
                    Extension = DocumentoActual.ExtensionArchivo
                    ArchivoEmbargo = ConvertirBase64ABytes(DocumentoActual.ArchivoBase64)
                    btnVerPDF.IsEnabled = True
                End If
            Else
                'carga la información del adjunto
                txbNombrePdf.ValordelControl = ObligacionExtActual.DocumentoAdjunto.NombreArchivo
                Extension = ObligacionExtActual.DocumentoAdjunto.ExtensionArchivo

                ' Fills the form's own instance field by field, and takes IdDocumentoAdjunto from
                ' the obligation rather than from the attachment.
                With DocumentoActual
                    .ArchivoBase64 = ObligacionExtActual.DocumentoAdjunto.ArchivoBase64
                    .UsuarioAdjunta = ObligacionExtActual.DocumentoAdjunto.UsuarioAdjunta
                    .ExtensionArchivo = ObligacionExtActual.DocumentoAdjunto.ExtensionArchivo
                    .NombreArchivo = ObligacionExtActual.DocumentoAdjunto.NombreArchivo
                    .Descripcion = ObligacionExtActual.DocumentoAdjunto.Descripcion
                    .FechaAdjunto = ObligacionExtActual.DocumentoAdjunto.FechaAdjunto
                    .IdDocumentoAdjunto = ObligacionExtActual.IdDocumentoAdjunto
                End With
                ' If the Base64 is blank or invalid, ArchivoEmbargo becomes Nothing while the view
                ' button stays enabled, so viewing then shows the no-PDF notice.
                ArchivoEmbargo = ConvertirBase64ABytes(DocumentoActual.ArchivoBase64)
                btnVerPDF.IsEnabled = True
            End If
        End If

        txbValorSugerido.ValordelControl = ObligacionExtActual.ValorSugerido
    End Sub
    ''' <summary>
    ''' Order matters: validate required fields, require bytes, build DocumentoActual, then save
    ''' locally or remotely.
    ''' </summary>
    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        If Not ValidarControles(gridDocAdjunto) Then
            AlbeNor.PeldenixMensaje.Mostrar("Complete los campos obligatorios.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            Return
        End If

        If ArchivoEmbargo Is Nothing OrElse ArchivoEmbargo.Length = 0 Then
            AlbeNor.PeldenixMensaje.Mostrar("Debe seleccionar un documento PDF.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            Return
        End If

        GetDocumentoActual()

        ' New obligations, or obligations with no document id, are kept in AdjuntosManager with no
        ' API call. Setting DocumentoAdjunto makes a reopened form take the AdjuntosManager path
        ' in SetDocumentoActual.
        If ObligacionExtActual.Nuevo OrElse String.IsNullOrEmpty(ObligacionExtActual.IdDocumentoAdjunto) Then
            AdjuntosManager.Instance.AgregarAdjunto(ObligacionExtActual.IdObligacionExtrajudicial, DocumentoActual)
            PeldenixNotificacion.Mostrar("Documento agregado correctamente", titulo:="Obligaciones extrajudiciales", duracionSegundos:=3, colorFondo:=Brushes.Green, TipoNotificacion:=TipoNotificacion.NoAplica)
            PeldenixVentana.Cerrar(True, Me)
            ObligacionExtActual.DocumentoAdjunto = DocumentoActual
            Return
        End If



        PeldenixCargando.SetCargando(Me, "Guardando documento...")

        ' Runs the API call on a worker thread so the loading overlay stays responsive; it sends
        ' the obligation id, concept code and the ValorSugerido set by GetDocumentoActual.
        Dim apiResult As ApiResponse = Await Task.Run(Function() ApiTesoreria.GuardarDocAdjunto(DocumentoActual, ObligacionExtActual.IdObligacionExtrajudicial, ObligacionExtActual.CodConceptoTesoreria, ObligacionExtActual.ValorSugerido))
        PeldenixCargando.RemoveCargando(Me)

        If apiResult.Resultado = ApiEstado.Ok Then
            PeldenixNotificacion.Mostrar("Documento guardado correctamente", titulo:="Obligaciones extrajudiciales", duracionSegundos:=3, colorFondo:=Brushes.Green, TipoNotificacion:=TipoNotificacion.NoAplica)
            PeldenixVentana.Cerrar(True, Me)
        Else
            ' Shows the entry at index 1 of Detalle as the error text; the window stays open so
            ' the user can retry.
            AlbeNor.PeldenixMensaje.Mostrar(apiResult.Detalle.Item(1), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub
    Private Sub btnCancelar_Click(sender As Object, e As RoutedEventArgs)
        ' Closes with Nothing as the result, unlike the True passed after a successful save.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    Private Function BytesToBase64(bytes As Byte()) As String
        If bytes Is Nothing OrElse bytes.Length = 0 Then
            Return String.Empty
        End If

        Return Convert.ToBase64String(bytes)
    End Function
    ''' <summary>
    ''' Builds the stream on a worker thread, then assigns DocumentSource after the Await, back on
    ''' the UI context; empty or Nothing input does nothing.
    ''' </summary>
    Private Async Sub CargarPdfEnVisor(pdfBytes As Byte())

        If pdfBytes IsNot Nothing AndAlso pdfBytes.Length > 0 Then
            Try
                AlbeNor.PeldenixCargando.SetCargando(Me, "Cargando documento PDF...")

                Await Task.Run(
                Sub()
                    ' Disposes any earlier stream before replacing it, so repeated loads don't
                    ' leave open streams behind.
                    If pdfStream IsNot Nothing Then
                        pdfStream.Dispose()
                    End If
                    pdfStream = New MemoryStream(pdfBytes)
                End Sub)
                pdfViewer.DocumentSource = pdfStream

                AlbeNor.PeldenixCargando.RemoveCargando(Me)
            Catch ex As Exception
                AlbeNor.PeldenixCargando.RemoveCargando(Me)
                AlbeNor.PeldenixMensaje.Mostrar($"Error al cargar el PDF: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Returns Nothing for blank or malformed input after telling the user, and callers treat
    ''' Nothing as having no file.
    ''' </summary>
    Private Function ConvertirBase64ABytes(base64String As String) As Byte()
        Try
            If String.IsNullOrWhiteSpace(base64String) Then
                Return Nothing
            End If

            Return System.Convert.FromBase64String(base64String)
        Catch ex As FormatException
            AlbeNor.PeldenixMensaje.Mostrar("El string no es un Base64 válido.", "Error de conversión", MessageBoxButton.OK, MessageBoxImage.Error)
            Return Nothing
        Catch ex As Exception
            AlbeNor.PeldenixMensaje.Mostrar($"Error al convertir Base64: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Walks the visual tree recursively and marks every empty required control instead of stopping
    ''' at the first, so all missing fields are highlighted at once.
    ''' </summary>
    Private Function ValidarControles(grid As DependencyObject) As Boolean
        Dim ocurrioerror As Boolean = False
        For i As Integer = 0 To VisualTreeHelper.GetChildrenCount(grid) - 1
            Dim hijo As DependencyObject = VisualTreeHelper.GetChild(grid, i)

            If TypeOf hijo Is PeldenixTexto Then
                Dim controlTexto = DirectCast(hijo, PeldenixTexto)
                If controlTexto.EsObligatorio AndAlso String.IsNullOrWhiteSpace(controlTexto.ValordelControl) Then
                    controlTexto.TieneErrorControl = True
                    ocurrioerror = True
                End If
            ElseIf TypeOf hijo Is PeldenixBusq Then
                Dim controlBusq = DirectCast(hijo, PeldenixBusq)
                If controlBusq.EsObligatorio AndAlso String.IsNullOrWhiteSpace(controlBusq.ValordelControl) Then
                    controlBusq.TieneErrorControl = True
                    ocurrioerror = True
                End If
            ElseIf TypeOf hijo Is PeldenixTexto AndAlso DirectCast(hijo, PeldenixTexto).ModoComboBox Then
                Dim controlCombo = DirectCast(hijo, PeldenixTexto)
                If controlCombo.EsObligatorio AndAlso String.IsNullOrWhiteSpace(controlCombo.ValordelControl) Then
                    controlCombo.TieneErrorControl = True
                    ocurrioerror = True
                End If
            End If

            ' Recurses into any element with children, so controls nested in panels are checked
            ' too; a failure in any subtree makes the whole result False.
            If VisualTreeHelper.GetChildrenCount(hijo) > 0 Then
                If Not ValidarControles(hijo) Then ocurrioerror = True
            End If
        Next

        Return Not ocurrioerror
    End Function

End Class
