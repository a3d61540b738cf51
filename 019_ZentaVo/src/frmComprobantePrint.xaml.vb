' Lets the user pick a printer, paper size, orientation, copies and tray, then turns one
' accounting voucher into a DevExpress report that is printed, previewed or emailed as a PDF. On
' load, the control lists installed printers and the three paper sizes, fetches the voucher by
' SecuencialDocumento off the UI thread, and disables the output buttons if no voucher arrives.
' Each button calls MenuImprimir, which first runs AsignarVariables to copy the on-screen choices
' into the public properties and then builds the report from them. The chosen tray is passed
' through the paperSourceCode field to the StartPrint handler, because the tray can only be set on
' the PrintDocument at print time.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Resources
Imports System.Drawing.Printing
Imports System.IO
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports MelnoLia
Imports VelraRo
Imports BelneLio
Imports AlbeNor
Imports PrireNor
Imports ElreNor
Imports System.Threading.Tasks

''' <summary>
''' The caller can preset the public properties before the control loads, because they seed the
''' initial selections. They hold the user's choices once any button is used.
''' </summary>
Public Class frmComprobantePrint

#Region "VARIABLES"
    ''' <summary>
    ''' Filled only in UserControl_Loaded, one entry per installed printer, and bound to
    ''' lstImpresoras.
    ''' </summary>
    Dim ListaImpresoras As New List(Of ImpresoraSistema)
    Dim ListaPapeles As New List(Of TipoPapel)
    ''' <summary>
    ''' Declared without a type, so it is an Object. MenuImprimir sets it just before
    ''' CreateDocument, and PrintingSystem_StartPrint compares it with each tray's RawKind.
    ''' </summary>
    Dim paperSourceCode = 0
    Public Property SecuencialDocumento As Integer
    ''' <summary>
    ''' Stays Nothing when the fetch fails or returns no rows, and then the print, preview and email
    ''' buttons are disabled.
    ''' </summary>
    Private Property DocumentoActual As DocumentoContabilidadConsulta
#End Region


#Region "PROPIEDADES DE SALIDA"
    ''' <summary>
    ''' Besides being outputs, TamañoPapel, EsHorizontal and Copias are read on load as the starting
    ''' selections.
    ''' </summary>
    Public Property NombreImpresora As String
    Public Property TamañoPapel As TamañoPagina
    Public Property EsHorizontal As Boolean
    Public Property Copias As Integer = 1
    Public Property BandejaNumero As Integer
#End Region

    Private Sub LstImpresoras_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        If IsNothing(lstImpresoras.SelectedItem) Then Return

        Dim printDoc = New PrintDocument

        Dim ImpresoraSeleccionada As ImpresoraSistema = lstImpresoras.SelectedItem
        printDoc.PrinterSettings.PrinterName = ImpresoraSeleccionada.Nombre
        ' The tray list comes from the selected printer's own PaperSources, so it is rebuilt on
        ' every printer change, and the first tray is preselected.
        txbBandeja.ItemsSource = printDoc.PrinterSettings.PaperSources
        txbBandeja.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Copies the current choices into the output properties; a paper size must be selected
    ''' first. With no printer selected (none installed or listing failed) NombreImpresora is kept.
    ''' </summary>
    Private Sub AsignarVariables()

        Dim impresora As ImpresoraSistema = lstImpresoras.SelectedItem
        If Not IsNothing(impresora) Then NombreImpresora = impresora.Nombre

        Dim tamañoPap As TipoPapel = lstTamañosPapel.SelectedItem
        ' The names match the three entries built in UserControl_Loaded. Any other name falls back
        ' to Carta.
        Select Case tamañoPap.Nombre
            Case "Carta"
                TamañoPapel = TamañoPagina.Carta
            Case "Oficio"
                TamañoPapel = TamañoPagina.Oficio
            Case "Media Carta"
                TamañoPapel = TamañoPagina.MediaCarta
            Case Else
                TamañoPapel = TamañoPagina.Carta
        End Select

        ' Index 0 is portrait. Any other index means landscape.
        If lstOrientacion.SelectedIndex = 0 Then
            EsHorizontal = False
        Else
            EsHorizontal = True
        End If

        Copias = txbCopias.ValordelControl
        BandejaNumero = txbBandeja.ValordelControl

    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub BtnEmail_Click(sender As Object, e As RoutedEventArgs)
        MenuImprimir(ImprimirAccion.Email)
    End Sub

    Private Sub BtnVistaPrevia_Click(sender As Object, e As RoutedEventArgs)
        MenuImprimir(ImprimirAccion.VistaPrevia)
    End Sub

    Private Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        MenuImprimir(ImprimirAccion.Impresora)
    End Sub

    ''' <summary>
    ''' Runs when the report's printing system starts a print job, because MenuImprimir attaches it
    ''' before CreateDocument.
    ''' </summary>
    Private Sub PrintingSystem_StartPrint(sender As Object, e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        ' Zero or negative keeps the default tray. Otherwise the first tray whose RawKind matches
        ' the chosen one is used, and if none matches the default stays.
        If paperSourceCode > 0 Then
            For i = 0 To e.PrintDocument.PrinterSettings.PaperSources.Count - 1
                If e.PrintDocument.PrinterSettings.PaperSources.Item(i).RawKind = paperSourceCode Then
                    e.PrintDocument.DefaultPageSettings.PaperSource = e.PrintDocument.PrinterSettings.PaperSources(i)
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub MenuImprimir(accion As ImprimirAccion)
        AsignarVariables()
        Dim documento = DocumentoActual

        ' For example, TipoComprobante "X", IdComprobante 5 and NumeroDocumento "001" give "X-5
        ' 001". The same name is used in the email subject, the body and the PDF attachment name.
        Dim nombreDoc = documento.TipoComprobante & "-" & documento.IdComprobante & " " & documento.NumeroDocumento
        Dim correo = ""
        Dim asunto = ""
        Dim contenido = ""
        Dim rtp As XtraReport = ReportControllerContabilidad.GetRptDocumento(DocumentoActual, Parametros.GetReportSesion())

        '***********************AQUI INICAMOS LAS VARIABLES GLOBALES, NUMERO DE COPIAS, PAPEL, Y ORIENTACION DE PAPEL ****************************
        rtp.PrinterName = NombreImpresora
        ' Media Carta uses a custom paper kind with a PageHeight of 1397 in the report's units. A
        ' TamañoPapel value outside these three cases leaves the report's own paper kind
        ' unchanged.
        Select Case TamañoPapel
            Case TamañoPagina.Carta
                rtp.PaperKind = PaperKind.Letter
            Case TamañoPagina.Oficio
                rtp.PaperKind = PaperKind.Legal

            Case TamañoPagina.MediaCarta
                rtp.PaperKind = PaperKind.Custom
                rtp.PageHeight = 1397
        End Select

        ' Landscape is only turned on here, before CreateDocument. The print and preview branches
        ' set it again both ways after the document has been created.
        If (EsHorizontal = True) Then
            rtp.Landscape = True
        End If

        ' The handler cannot see BandejaNumero at print time, so the tray is copied into the
        ' shared field first.
        paperSourceCode = BandejaNumero
        AddHandler rtp.PrintingSystem.StartPrint, AddressOf PrintingSystem_StartPrint
        rtp.CreateDocument()

        Select Case accion
            Case ImprimirAccion.Impresora
                If EsHorizontal = True Then
                    rtp.Landscape = True
                Else
                    rtp.Landscape = False
                End If
                Dim printTool As ReportPrintTool = New ReportPrintTool(rtp, False)

                ' Print runs once per copy, so three copies send three separate jobs, and zero or
                ' a negative count prints nothing.
                For i = 1 To Copias
                    printTool.Print()
                Next

            Case ImprimirAccion.VistaPrevia
                If EsHorizontal = True Then
                    rtp.Landscape = True
                Else
                    rtp.Landscape = False
                End If
                AlbeNor.PeldenixRptVisualizar.PrevisualizarReporte(rtp, Nothing, True)
            Case ImprimirAccion.Email
                ' The recipient defaults to the client's email and stays empty when the voucher
                ' has no client object.
                Dim cliente As BelneLio.Cliente = documento.TerceroObjeto
                If Not IsNothing(cliente) Then
                    correo = cliente.Email
                End If

                asunto = "Documento Contable, " + nombreDoc

                contenido = "Adjunto a este correo se encuentra el documento " + nombreDoc + " en formato PDF."
                Dim EnviaFacturaEmail As New frmEnviaEmail
                EnviaFacturaEmail.Correo = correo
                EnviaFacturaEmail.Asunto = asunto
                EnviaFacturaEmail.Contenido = contenido

                ' The dialog lets the user edit the recipient, subject and body, so the values are
                ' read back from it afterwards.
                Dim confirmaEmail = PeldenixVentana.Mostrar(EnviaFacturaEmail, "Enviar Email", Me, 0, 0, False, False, 0, SizeToContent.Manual)
                ' A cancelled dialog (Nothing) sends nothing.
                If Not IsNothing(confirmaEmail) Then
                    correo = EnviaFacturaEmail.Correo
                    asunto = EnviaFacturaEmail.Asunto
                    contenido = EnviaFacturaEmail.Contenido
                Else
                    Exit Sub
                End If

                'Crear lista emails
                Dim email As New EmailCorreo
                email.CorreoDestino = correo
                email.Asunto = asunto
                email.Contenido = contenido

                ' The earlier example becomes "X-5 001.pdf" as the attachment name.
                nombreDoc = nombreDoc & ".pdf"
                Dim reportStream As MemoryStream = New MemoryStream()
                ' The PDF is exported into memory only, and its bytes become the single
                ' attachment.
                rtp.ExportToPdf(reportStream, Nothing)
                Dim reportBytes As Byte() = reportStream.ToArray()

                email.Adjuntos.Add(New EmailAdjunto With {.Nombre = nombreDoc, .Archivo = reportBytes})

                'Enviar Email
                Dim resp = ApiGeneral.EnviarCorreo(email)
                ' Any result other than OK shows the API's detail text as an error.
                If resp.Resultado = ApiEstado.OK Then
                    PeldenixMensaje.Mostrar("Correo Electronico enviado correctamente", "OK", MessageBoxButton.OK)
                Else
                    PeldenixMensaje.Mostrar(resp.DetalleTexto, "Error al enviar el correo", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Async Sub lets the voucher fetch below run without blocking the UI, while the printer and
    ''' paper lists appear immediately.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        lstImpresoras.Items.Clear()
        lstTamañosPapel.Items.Clear()

        Try
            Dim arrImpresorasSistema(PrinterSettings.InstalledPrinters.Count - 1) As String
            Dim docImpresora = New PrinterSettings
            Dim indiceImpresora As Integer
            For impresora = 0 To PrinterSettings.InstalledPrinters.Count - 1 Step 1
                arrImpresorasSistema(impresora) = PrinterSettings.InstalledPrinters(impresora)
                ListaImpresoras.Add(New ImpresoraSistema With {.Nombre = arrImpresorasSistema(impresora)})

                ' A new PrinterSettings starts on the system default printer, so that printer is
                ' preselected. If no name matches, indiceImpresora stays 0 and the first printer
                ' is selected.
                If docImpresora.PrinterName = arrImpresorasSistema(impresora) Then
                    indiceImpresora = impresora
                End If

            Next

            lstImpresoras.ItemsSource = ListaImpresoras
            lstImpresoras.SelectedIndex = indiceImpresora

        Catch ex As Exception
            btnImprimir.IsEnabled = False
            PeldenixMensaje.Mostrar("No esta disponible el servicio de impresion", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

        ListaPapeles.Add(New TipoPapel With {.Nombre = "Carta"})
        ListaPapeles.Add(New TipoPapel With {.Nombre = "Oficio"})
        ListaPapeles.Add(New TipoPapel With {.Nombre = "Media Carta"})
        lstTamañosPapel.ItemsSource = ListaPapeles
        ' The enum value is used directly as the list index, so its order must match the three
        ' entries added just above.
        lstTamañosPapel.SelectedIndex = Me.TamañoPapel


        Dim fechaTrabajo As Date
        fechaTrabajo = Parametros.FechaTrabajo
        Dim DetMensaje = fechaTrabajo.ToString("MMMM")

        If Me.EsHorizontal = True Then
            lstOrientacion.SelectedIndex = 1
        Else
            lstOrientacion.SelectedIndex = 0
        End If

        PeldenixCargando.SetCargando(Me, "Preparando Documento...")
        ' GetDocumento runs on the thread pool while the loading overlay is shown. It returns a
        ' status in Item1 and a list of vouchers in Item2.
        Dim resp = Await Task.Run(Function() ApiContabilidad.GetDocumento(SecuencialDocumento, True, 0, Nothing, 0, True))
        PeldenixCargando.RemoveCargando(Me)

        If resp.Item1.Resultado = ApiEstado.OK Then
            If Not IsNothing(resp.Item2) Then
                If resp.Item2.Count > 0 Then
                    ' Only the first returned voucher is used.
                    DocumentoActual = resp.Item2.Item(0)
                End If
            End If
        End If

        If Not IsNothing(DocumentoActual) Then
            If DocumentoActual.Secuencial > 0 Then
                If Not IsNothing(DocumentoActual.ComprobanteObjeto) Then
                    ' The voucher's page-size codes 1, 2 and 3 override the caller's paper size.
                    ' Any other code keeps the preset value.
                    If DocumentoActual.ComprobanteObjeto.TamañoPagina = 1 Then
                        TamañoPapel = TamañoPagina.Carta
                    ElseIf DocumentoActual.ComprobanteObjeto.TamañoPagina = 2 Then
                        TamañoPapel = TamañoPagina.Oficio
                    ElseIf DocumentoActual.ComprobanteObjeto.TamañoPagina = 3 Then
                        TamañoPapel = TamañoPagina.MediaCarta
                    End If
                End If
            End If
            lstTamañosPapel.SelectedIndex = Me.TamañoPapel
        Else
            ' Without a voucher there is nothing to print, preview or email.
            btnImprimir.IsEnabled = False
            btnVistaPrevia.IsEnabled = False
            btnEmail.IsEnabled = False
        End If

        ' Shows the preset copy count. AsignarVariables reads it back before each output.
        txbCopias.ValordelControl = Me.Copias
        btnImprimir.Focus()

    End Sub

End Class
