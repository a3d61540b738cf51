' Runs a print dialog for one business document of the kind named by TipoDoc. On load it lists
' installed printers, paper sizes and orientation, then fetches the document and its comprobante,
' which supplies page size, the POS flag and margins. The print, preview and email buttons all go
' through MenuImprimir. It first copies the dialog choices into the public properties with
' AsignarVariables, builds an XtraReport from the matching report controller, and then applies
' either the POS printer or the chosen printer, paper and orientation. The chosen tray reaches the
' printer only through the paperSourceCode field, which the StartPrint handler reads when printing
' begins. Callers set TipoDoc and SecuencialDocumento, and optionally a preloaded PedidoActual,
' RemisionActual or OrdenCompraActual, before the control loads.
Imports System.Drawing.Printing
Imports Devexpress.XtraReports.UI
Imports devexpress.xtrareports.Parameters
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports RenraVik
Imports MelnoLia
Imports AlbeNor
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents

Public Class frmDocumentoPrint
    Inherits UserControl
    ''' <summary>
    ''' Selects the load and report branch; the code recognises DOCUMENTO, COTIZACION, PEDIDO,
    ''' REMISION and ORDEN, and any other value matches no branch in UserControl_Loaded or
    ''' MenuImprimir.
    ''' </summary>
    Public Property TipoDoc As String = "DOCUMENTO"
    Public Property SecuencialDocumento As Integer
    Public Property BaseDatosDocumentos As String
    ''' <summary>
    ''' Source of page size, POS flag and POS model. Filled during load from the fetched document,
    ''' quotation or purchase order, or left as the caller set it for PEDIDO and REMISION.
    ''' </summary>
    Public Property ComprobanteActual As Comprobante
    ''' <summary>
    ''' Private, so only the DOCUMENTO branch of the load sets it; its Movimientos arrive sorted by
    ''' Item.
    ''' </summary>
    Private Property DocumentoActual As DocumentoInventarioConsulta
    Public Property CotizacionActual As CotizacionConsulta
    ''' <summary>
    ''' PedidoActual, RemisionActual and OrdenCompraActual are fetched on load only while still
    ''' Nothing, so a caller can hand in an object that is already loaded.
    ''' </summary>
    Public Property PedidoActual As Pedido
    Public Property RemisionActual As RemisionConsulta
    Public Property OrdenCompraActual As OrdenCompraConsulta

    Public Property NombreImpresora As String
    ''' <summary>
    ''' Its numeric value doubles as the index into lstTamañosPapel, whose list order is Carta,
    ''' Oficio, Media Carta.
    ''' </summary>
    Public Property TamañoPapel As TamañoPagina
    Public Property EsHorizontal As Boolean
    ''' <summary>
    ''' Pushed into txbCopias at the end of load and read back by AsignarVariables; printing runs
    ''' once per copy, so 0 or less prints nothing.
    ''' </summary>
    Public Property Copias As Integer = 1
    ''' <summary>
    ''' Tray value read from txbBandeja; it is later compared against each PaperSource.RawKind when
    ''' printing starts.
    ''' </summary>
    Public Property BandejaNumero As Integer

    Private ListaImpresoras As New List(Of ImpresoraSistema)
    Private ListaPapeles As New List(Of TipoPapel)
    ''' <summary>
    ''' Handoff from MenuImprimir to PrintingSystem_StartPrint; 0, which is also the initial value,
    ''' keeps the printer's default tray.
    ''' </summary>
    Private paperSourceCode As Object = 0

    ''' <summary>
    ''' Shows the API error text, then closes the hosting window; the caller keeps running
    ''' afterwards, so the load code relies on the still-Nothing document to skip its later steps.
    ''' </summary>
    Public Sub mostarError(detalleTexto As String)
        PeldenixMensaje.Mostrar(detalleTexto, String.Format("Error Cargando {0}", TipoDoc), MessageBoxButton.OK, MessageBoxImage.Error)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    ''' <summary>
    ''' Same as mostarError but with a fixed message, used when the API reports OK yet returns no
    ''' object.
    ''' </summary>
    Public Sub mostrarErrorGeneralDocumento()
        PeldenixMensaje.Mostrar("Los datos del documento no se pudieron consultar correctamente", "Error Cargando Documento", MessageBoxButton.OK, MessageBoxImage.Error)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    ''' <summary>
    ''' Rebinds the tray list to the paper sources of the newly chosen printer by pointing a new
    ''' PrintDocument at it, and selects the first tray so a value is always chosen.
    ''' </summary>
    Private Sub LstImpresoras_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        If Not IsNothing(lstImpresoras.SelectedItem) Then
            Dim d As New PrintDocument
            Dim impresora As ImpresoraSistema = lstImpresoras.SelectedItem
            d.PrinterSettings.PrinterName = impresora.Nombre
            txbBandeja.ItemsSource = d.PrinterSettings.PaperSources
            txbBandeja.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Copies the current dialog selections into the public properties; MenuImprimir calls it
    ''' first, so every later step reads these properties rather than the controls.
    ''' </summary>
    Private Sub AsignarVariables()
        Dim impresora As ImpresoraSistema = lstImpresoras.SelectedItem
        NombreImpresora = impresora.Nombre
        Dim Papel As TipoPapel = lstTamañosPapel.SelectedItem
        Select Case Papel.Nombre
            Case "Carta"
                TamañoPapel = TamañoPagina.Carta
            Case "Oficio"
                TamañoPapel = TamañoPagina.Oficio
            Case "Media Carta"
                TamañoPapel = TamañoPagina.MediaCarta
            ' Any unrecognised paper name falls back to Carta.
            Case Else
                TamañoPapel = TamañoPagina.Carta
        End Select

        ' Index 0 of lstOrientacion means portrait; any other index means landscape.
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
    ''' <summary>
    ''' All three action buttons funnel into MenuImprimir and differ only in the ImprimirAccion they
    ''' pass.
    ''' </summary>
    Private Sub BtnEmail_Click(sender As Object, e As RoutedEventArgs)
        Try
            MenuImprimir(ImprimirAccion.ENVIAREMAIL)
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Private Sub BtnVistaPrevia_Click(sender As Object, e As RoutedEventArgs)
        Try
            MenuImprimir(ImprimirAccion.VISTAPREVIA)
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Private Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        Try
            MenuImprimir(ImprimirAccion.IMPRIMIR)
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the report starts sending to the printer, after MenuImprimir has set
    ''' paperSourceCode, and picks the first paper source whose RawKind equals that code. Example:
    ''' code 15 with sources of RawKind 7 and 15 selects the second; no match leaves the default
    ''' tray.
    ''' </summary>
    Private Sub PrintingSystem_StartPrint(sender As Object, e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        If paperSourceCode > 0 Then
            Dim i As Integer
            For i = 0 To e.PrintDocument.PrinterSettings.PaperSources.Count - 1
                If e.PrintDocument.PrinterSettings.PaperSources.Item(i).RawKind = paperSourceCode Then
                    e.PrintDocument.DefaultPageSettings.PaperSource = e.PrintDocument.PrinterSettings.PaperSources(i)
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Email is unavailable while POS printing is chosen and is re-enabled when the box is cleared.
    ''' </summary>
    Private Sub chbImprimirPos_Checked(sender As Object, e As RoutedEventArgs)
        If chbImprimirPos.IsChecked.GetValueOrDefault = True Then
            btnEmail.IsEnabled = False
        Else
            btnEmail.IsEnabled = True
        End If
    End Sub

    ''' <summary>
    ''' Printer and paper lists are filled before the document is fetched, so the comprobante's page
    ''' size can later reselect an existing entry.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        pnlCotizacion.Visibility = Visibility.Collapsed
        lstImpresoras.Items.Clear()
        lstTamañosPapel.Items.Clear()

        Try
            Dim ListaNom(System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1) As String
            Dim defaultPrinter As New System.Drawing.Printing.PrinterSettings()
            ' Pos stays 0 when the default printer is not found, so the first printer is selected
            ' instead.
            Dim Pos As Integer
            For i = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
                ListaNom(i) = System.Drawing.Printing.PrinterSettings.InstalledPrinters.Item(i)
                ListaImpresoras.Add(New ImpresoraSistema With {.Nombre = ListaNom(i)})
                If defaultPrinter.PrinterName = ListaNom(i) Then
                    Pos = i
                End If
            Next

            lstImpresoras.ItemsSource = ListaImpresoras
            lstImpresoras.SelectedIndex = Pos
        Catch ex As Exception
            ' A failure while listing printers disables only Print; preview and email stay usable.
            btnImprimir.IsEnabled = False
            PeldenixMensaje.Mostrar("No esta disponible el servicio de impresion", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        ''selecciono el tamaño de las paginas
        ListaPapeles.Add(New TipoPapel With {.Nombre = "Carta"})
        ListaPapeles.Add(New TipoPapel With {.Nombre = "Oficio"})
        ListaPapeles.Add(New TipoPapel With {.Nombre = "Media Carta"})
        lstTamañosPapel.ItemsSource = ListaPapeles
        ' Uses the enum value as the list index, so the caller's initial TamañoPapel shows until a
        ' comprobante overrides it.
        lstTamañosPapel.SelectedIndex = TamañoPapel
        If EsHorizontal Then
            lstOrientacion.SelectedIndex = 1
        Else
            lstOrientacion.SelectedIndex = 0
        End If

        'CONSULTO EL DOCUMENTO SI ES QUE SE TRATA DE UNO PARA PODER OBTENER EL COMPROBANTE 
        If TipoDoc = "DOCUMENTO" Then
            PeldenixCargando.SetCargando(Me, "Preparando Documento...")
            ' The API call runs on a worker thread while the loading overlay shows; the result is
            ' a tuple of status and document.
            Dim dataDoc = Await Task.Run(Function() ApiFacturacion.GetDocumentoPorSecuencial(SecuencialDocumento, "", 0, BaseDatosDocumentos))
            PeldenixCargando.RemoveCargando(Me)
            If dataDoc.Item1.Resultado = ApiEstado.OK Then
                If Not IsNothing(dataDoc.Item2) Then
                    With dataDoc.Item2
                        ' Sorts movements by Item so the reports list lines in item order.
                        .Movimientos = .Movimientos.OrderBy(Function(m) m.Item).ToList
                    End With
                    DocumentoActual = dataDoc.Item2
                Else
                    mostrarErrorGeneralDocumento()
                End If
            Else
                mostarError(dataDoc.Item1.DetalleTexto)
            End If
            ' Only a saved document, with Secuencial above 0 and a comprobante attached, supplies
            ' ComprobanteActual.
            If Not IsNothing(DocumentoActual) Then
                If DocumentoActual.Secuencial > 0 Then
                    If Not IsNothing(DocumentoActual.ObjetoComprobante) Then
                        ComprobanteActual = DocumentoActual.ObjetoComprobante
                    End If
                End If
            End If
        ElseIf TipoDoc = "COTIZACION" Then
            pnlCotizacion.Visibility = Visibility.Visible
            ' Templates load before the quotation, so txbPlantilla has choices when MenuImprimir
            ' reads its selection.
            Await CargarPlantillas()
            PeldenixCargando.SetCargando(Me, "Preparando Cotización...")
            Dim dataCot As (Resultado As ApiResponse, Valor As CotizacionConsulta) = Await Task.Run(Function() ApiFacturacion.GetCotizacionPorSecuencial(SecuencialDocumento))
            PeldenixCargando.RemoveCargando(Me)
            If dataCot.Resultado.Resultado = ApiEstado.OK Then
                If Not IsNothing(dataCot.Valor) Then
                    CotizacionActual = dataCot.Valor
                Else
                    mostrarErrorGeneralDocumento()
                End If
            Else
                mostarError(dataCot.Resultado.DetalleTexto)
            End If
            If Not IsNothing(CotizacionActual) Then
                If CotizacionActual.Secuencial > 0 Then
                    If Not IsNothing(CotizacionActual.ObjetoComprobante) Then
                        ComprobanteActual = CotizacionActual.ObjetoComprobante
                    End If
                End If
            End If
        ElseIf TipoDoc = "PEDIDO" Then 'CARGO EL PEDIDO 
            ' Email is hidden for PEDIDO, REMISION and ORDEN, which is why MenuImprimir builds a
            ' report name only for DOCUMENTO and COTIZACION.
            btnEmail.Visibility = Visibility.Collapsed
            If IsNothing(PedidoActual) Then
                PeldenixCargando.SetCargando(Me, "Preparando Pedido...")
                Dim dataPedido As (Resultado As ApiResponse, Valor As Pedido) = Await Task.Run(Function() ApiPedidos.GetPedidoPorCodigo(SecuencialDocumento, False, True, False, True, True))
                PeldenixCargando.RemoveCargando(Me)
                If dataPedido.Resultado.Resultado = ApiEstado.OK Then
                    If Not IsNothing(dataPedido.Valor) Then
                        PedidoActual = dataPedido.Valor
                    Else
                        mostrarErrorGeneralDocumento()
                    End If
                Else
                    mostarError(dataPedido.Resultado.DetalleTexto)
                End If
            End If
        ElseIf TipoDoc = "REMISION" Then
            btnEmail.Visibility = Visibility.Collapsed
            If IsNothing(RemisionActual) Then
                PeldenixCargando.SetCargando(Me, "Preparando Remision...")
                Dim respuesta = ApiFacturacion.GetRemisionPorSecuencial(SecuencialDocumento, Nothing)
                PeldenixCargando.RemoveCargando(Me)
                If respuesta.Item1.Resultado = ApiEstado.OK Then
                    If Not IsNothing(respuesta.Item2) Then
                        RemisionActual = respuesta.Item2
                    Else
                        mostrarErrorGeneralDocumento()
                    End If
                Else
                    mostarError(respuesta.Item1.DetalleTexto)
                End If
            End If
        ElseIf TipoDoc = "ORDEN" Then
            btnEmail.Visibility = Visibility.Collapsed
            If IsNothing(OrdenCompraActual) Then
                PeldenixCargando.SetCargando(Me, "Preparando Orden...")
                Dim respuesta = ApiFacturacion.GetOrdenPorSecuencial(SecuencialDocumento, Nothing)
                PeldenixCargando.RemoveCargando(Me)
                If respuesta.Item1.Resultado = ApiEstado.OK Then
                    If Not IsNothing(respuesta.Item2) Then
                        OrdenCompraActual = respuesta.Item2
                    Else
                        mostrarErrorGeneralDocumento()
                    End If
                Else
                    mostarError(respuesta.Item1.DetalleTexto)
                End If

                ' The comprobante is taken from the purchase order only when it was fetched here;
                ' a preloaded OrdenCompraActual leaves ComprobanteActual as the caller set it.
                If Not IsNothing(OrdenCompraActual) Then
                    If OrdenCompraActual.Secuencial > 0 Then
                        If Not IsNothing(OrdenCompraActual.ObjetoComprobante) Then
                            ComprobanteActual = OrdenCompraActual.ObjetoComprobante
                        End If
                    End If
                End If
            End If
        End If

        ' Comprobante page codes 1, 2 and 3 map to Carta, Oficio and Media Carta; any other code
        ' keeps the current TamañoPapel. The POS box then follows the comprobante's FacturaPos.
        If Not IsNothing(ComprobanteActual) Then
            If ComprobanteActual.TamañoPagina = 1 Then
                TamañoPapel = TamañoPagina.Carta
            ElseIf ComprobanteActual.TamañoPagina = 2 Then
                TamañoPapel = TamañoPagina.Oficio
            ElseIf ComprobanteActual.TamañoPagina = 3 Then
                TamañoPapel = TamañoPagina.MediaCarta
            End If
            lstTamañosPapel.SelectedIndex = TamañoPapel
            chbImprimirPos.IsChecked = ComprobanteActual.FacturaPos
        End If

        ' Starts checked; only the VE and DV branch of MenuImprimir reads it.
        chbImprimirConComponentes.IsChecked = True
        'CARGO LOS VALORES DE LA IMPRESORA 
        txbCopias.ValordelControl = Copias
        btnImprimir.Focus()
    End Sub

    ''' <summary>
    ''' Fetches templates on a worker thread and binds them only when at least one exists. An error
    ''' or an empty list is shown to the user, and the result is True in every case, so callers
    ''' cannot tell a failure from it.
    ''' </summary>
    Public Async Function CargarPlantillas() As Task(Of Boolean)
        Dim dataPlant As (Resultado As ApiResponse, Valor As List(Of Plantilla)) = Await Task.Run(Function() ApiGeneral.GetPlantillas(0, Nothing, True))
        If dataPlant.Resultado.Resultado = ApiEstado.OK Then
            If dataPlant.Valor.Count > 0 Then
                txbPlantilla.ItemsSource = dataPlant.Valor
            Else
                PeldenixMensaje.Mostrar("No Existen Plantillas Registradas", "Plantillas", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar(dataPlant.Resultado.DetalleTexto, "Error Consultando Plantillas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Reads the dialog, picks a report for the document type, chooses POS or normal printer setup,
    ''' applies comprobante margins, renders once with CreateDocument, then prints, previews or
    ''' emails.
    ''' </summary>
    Private Async Sub MenuImprimir(accion As ImprimirAccion)
        Try
        'tomo todos los valores de la impresora para preparar el reporte
        AsignarVariables()
        ' Stays empty for the other types; it is used only for the email subject, body and PDF
        ' name.
        Dim NombreReporte As String = ""

        If TipoDoc = "DOCUMENTO" Then
            ' Built as type, id and sequence; for example TipoComprobante FV, IdTipoComprobante 1
            ' and SecComprobante 250 give "FV-1 250".
            NombreReporte = DocumentoActual.TipoComprobante & "-" & DocumentoActual.IdTipoComprobante & " " & DocumentoActual.SecComprobante
        ElseIf TipoDoc = "COTIZACION" Then
            NombreReporte = CotizacionActual.TipoComp & "-" & CotizacionActual.IdTipoComp & " " & CotizacionActual.SecComp
        End If

        Dim Reporte As XtraReport = Nothing
        If TipoDoc = "DOCUMENTO" Then
            ' Codes VE and DV get the invoice report with the components option, NP and TR get
            ' their own layouts, and every other code gets the generic inventory report.
            If DocumentoActual.TipoDocumento = "VE" Or DocumentoActual.TipoDocumento = "DV" Then
                Dim ConComponentes As Boolean = chbImprimirConComponentes.IsChecked
                Reporte = ReportControllerFacturacion.GetRptFacturaDeVentas(DocumentoActual, Parametros.GetReportSesion, ConComponentes)
            ElseIf DocumentoActual.TipoDocumento = "NP" Then
                Reporte = ReportControllerFacturacion.GetRptNotaProduccion(DocumentoActual, Parametros.GetReportSesion)
            ElseIf DocumentoActual.TipoDocumento = "TR" Then
                ' Transfers print from their movement list, fetched here; a failed fetch shows the
                ' API message and stops before any report is built.
                Dim ListaMov = ApiFacturacion.GetMovimientosTrasladoInventario(DocumentoActual.Secuencial)
                If ListaMov.Item1.Resultado <> ApiEstado.OK Then
                    PeldenixMensaje.Mostrar(ListaMov.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                    Exit Sub
                End If
                Reporte = ReportControllerFacturacion.GetRptTrasladoInventario(ListaMov.Item2, Parametros.GetReportSesion)
            Else
                Reporte = ReportControllerFacturacion.GetRptDocumentoInventario(DocumentoActual, Parametros.GetReportSesion, Nothing)
            End If
        ElseIf TipoDoc = "COTIZACION" Then
            ' SelectedItem can be Nothing when no template was loaded; it is passed through
            ' unchanged.
            Dim Plantilla As Plantilla = txbPlantilla.SelectedItem
            Reporte = ReportControllerFacturacion.GetRptCotizacion(CotizacionActual, Parametros.GetReportSesion, Plantilla)
        ElseIf TipoDoc = "PEDIDO" Then
            Reporte = ReportControllerPedidos.GetRptPedido(Parametros.GetReportSesion, PedidoActual)
        ElseIf TipoDoc = "REMISION" Then
            Reporte = ReportControllerFacturacion.GetRptRemision(RemisionActual, Parametros.GetReportSesion)
        ElseIf TipoDoc = "ORDEN" Then
            Reporte = ReportControllerFacturacion.GetRptOrdenCompra(OrdenCompraActual, Parametros.GetReportSesion)
        End If

        Dim Pos As Nullable(Of Boolean) = chbImprimirPos.IsChecked
        ' POS printing needs a comprobante and, except for orders, a loaded document; without them
        ' EsPos is False whatever the checkbox says.
        Dim EsPos As Nullable(Of Boolean) = If(Not IsNothing(ComprobanteActual) AndAlso (TipoDoc = "ORDEN" OrElse Not IsNothing(DocumentoActual)), Pos, False)
        ' A blank POS printer name in RegistroWindows.Inicio turns off POS output even when EsPos
        ' is True; a Nothing EsPos counts as False.
        If Not String.IsNullOrWhiteSpace(RegistroWindows.Inicio.Nombre_Pos) AndAlso EsPos Then
            If TipoDoc = "ORDEN" Then
                ' Every POS model yields the 8-inch order layout.
                Select Case ComprobanteActual.ModeloFacturaPos
                    Case ModeloFacturaPOS.PRECARGADO8PULG
                        Reporte = ReportControllerFacturacion.GetReporteOrdenPos8(OrdenCompraActual, Parametros.GetReportSesion)
                    Case Else
                        Reporte = ReportControllerFacturacion.GetReporteOrdenPos8(OrdenCompraActual, Parametros.GetReportSesion)
                End Select

            Else
                ' Only PRECARGADO5PULG selects the 5-inch invoice; every other model uses the
                ' 8-inch layout.
                Select Case ComprobanteActual.ModeloFacturaPos
                    Case ModeloFacturaPOS.PRECARGADO5PULG
                        Reporte = ReportControllerFacturacion.GetRptFacturaPos5(DocumentoActual, Parametros.GetReportSesion)
                    Case ModeloFacturaPOS.PRECARGADO8PULG
                        Reporte = ReportControllerFacturacion.GetRptFacturaPos8(DocumentoActual, Parametros.GetReportSesion)
                    Case Else
                        Reporte = ReportControllerFacturacion.GetRptFacturaPos8(DocumentoActual, Parametros.GetReportSesion)

                End Select
            End If

            ' POS output goes to the configured POS printer with warnings and the status dialog
            ' suppressed, and is forced to portrait; the dialog's printer, paper and tray are not
            ' applied.
            Reporte.PrinterName = RegistroWindows.Inicio.Nombre_Pos
            Reporte.ShowPrintMarginsWarning = False
            Reporte.ShowPrintStatusDialog = False
            Reporte.AssignPrintTool(New ReportPrintTool(Reporte))
            EsHorizontal = False
        Else

            ' PEDIDO keeps the report's own printer and page settings; only the warnings are
            ' suppressed and portrait is forced, and no tray handler is attached.
            If TipoDoc = "PEDIDO" Then
                Reporte.ShowPrintMarginsWarning = False
                Reporte.ShowPrintStatusDialog = False
                Reporte.AssignPrintTool(New ReportPrintTool(Reporte))
                EsHorizontal = False
            Else
                Reporte.PrinterName = NombreImpresora

                Select Case TamañoPapel
                    Case TamañoPagina.Carta
                        Reporte.PaperKind = System.Drawing.Printing.PaperKind.Letter
                    Case TamañoPagina.Oficio
                        Reporte.PaperKind = System.Drawing.Printing.PaperKind.Legal
                    Case TamañoPagina.MediaCarta
                        Reporte.PaperKind = System.Drawing.Printing.PaperKind.Custom
                        ' Media Carta has no standard PaperKind here, so a custom width and height
                        ' are set in report units.
                        Reporte.PageWidth = 2100
                        Reporte.PageHeight = 1397
                End Select

                If EsHorizontal = True Then
                    Reporte.Landscape = True
                End If
                ' Stored in the field because the StartPrint handler receives only the event
                ' arguments.
                paperSourceCode = BandejaNumero
                AddHandler Reporte.PrintingSystem.StartPrint, AddressOf PrintingSystem_StartPrint
            End If

        End If


        ' Comprobante margins, in the order left, right, top, bottom, replace whatever the chosen
        ' layout set, POS layouts included; they apply only when DocumentoActual is loaded.
        If Not IsNothing(DocumentoActual) Then
            If Not IsNothing(DocumentoActual.ObjetoComprobante) Then
                Reporte.Margins = New System.Drawing.Printing.Margins(DocumentoActual.ObjetoComprobante.MargenIzquierdo,
                                                       DocumentoActual.ObjetoComprobante.MargenDerecho,
                                                       DocumentoActual.ObjetoComprobante.MargenSuperior,
                                                       DocumentoActual.ObjetoComprobante.MargenInferior)
            End If
        End If


        ' Renders the pages once; printing, preview and PDF export all use this generated
        ' document.
        Reporte.CreateDocument()
        Select Case accion
            Case ImprimirAccion.IMPRIMIR
                Reporte.Landscape = EsHorizontal
                Dim printTool As New ReportPrintTool(Reporte)
                ' Each pass sends a full job, so Copias 3 makes three separate print jobs.
                For i = 1 To Copias
                    printTool.Print()
                Next


            Case ImprimirAccion.VISTAPREVIA
                Reporte.Landscape = EsHorizontal
                PeldenixRptVisualizar.PrevisualizarReporte(Reporte, Nothing, True)

            Case ImprimirAccion.ENVIAREMAIL


                ' The recipient comes from the document's customer or the quotation's
                ' TerceroObjeto; without one the address starts empty for the user to fill in.
                Dim SendCliente As Cliente = Nothing
                If TipoDoc = "DOCUMENTO" Then
                    SendCliente = DocumentoActual.Cliente
                ElseIf TipoDoc = "COTIZACION" Then
                    SendCliente = CotizacionActual.TerceroObjeto
                End If

                Dim ClienteEmail As String = ""
                If Not IsNothing(SendCliente) Then
                    ClienteEmail = SendCliente.Email
                End If

                Dim Asunto As String = "Documento, " & NombreReporte
                Dim Contenido As String = "Adjunto a este correo se encuentra el documento " & NombreReporte & " en formato PDF."
                ' Each stored attachment adds one body line, while the subject changes only once;
                ' two attachments append two lines.
                If Not IsNothing(DocumentoActual) AndAlso DocumentoActual.Adjuntos.Count > 0 Then
                    Asunto &= ", y Otros Adjuntos"
                    For Each item In DocumentoActual.Adjuntos
                        Contenido &= $"{vbNewLine} Adjunto a este correo se encuentra el documento {item.Descripcion} en formato {item.Ext.ToUpper}."
                    Next
                End If

                Dim VistaEnvioEmail As New frmEnviaEmail With {.Correo = ClienteEmail, .Asunto = Asunto, .Contenido = Contenido}
                Dim ResPregunta = PeldenixVentana.Mostrar(VistaEnvioEmail, "Enviar Email", Me, 0, 0, False, False, 0, SizeToContent.Manual)

                ' A Nothing result means the dialog was dismissed, so nothing is exported or sent;
                ' otherwise the user's edits replace the proposed address, subject and body.
                If Not IsNothing(ResPregunta) Then
                    ClienteEmail = VistaEnvioEmail.Correo
                    Asunto = VistaEnvioEmail.Asunto
                    Contenido = VistaEnvioEmail.Contenido

                    Dim NuevoEmail As New EmailCorreo() With {.CorreoDestino = ClienteEmail, .Asunto = Asunto, .Contenido = Contenido}
                    ' The extension is added only now, so the subject and body keep the bare name.
                    NombreReporte &= ".pdf"
                    Dim NewExport As New System.IO.MemoryStream
                    ' The PDF is exported to memory and attached as bytes, without writing a file.
                    Reporte.ExportToPdf(NewExport)
                    Dim contenidoPDF As Byte() = NewExport.ToArray()
                    NuevoEmail.Adjuntos.Add(New EmailAdjunto() With {.Nombre = NombreReporte, .Archivo = contenidoPDF})
                    If Not IsNothing(DocumentoActual) AndAlso DocumentoActual.Adjuntos.Count > 0 Then
                        For Each item In DocumentoActual.Adjuntos
                            Dim NomArchivo As String = $"{item.Descripcion}.{item.Ext}"
                            NuevoEmail.Adjuntos.Add(New EmailAdjunto() With {.Nombre = NomArchivo, .Archivo = item.Archivo})
                        Next
                    End If

                    Dim respuesta As ApiResponse

                    PeldenixCargando.SetCargando(Me, "Enviando Correo Electrónico...")
                    ' Sends on a worker thread behind the loading overlay, then reports the API
                    ' outcome.
                    respuesta = Await Task.Run(Function() ApiGeneral.EnviarCorreo(NuevoEmail))
                    PeldenixCargando.RemoveCargando(Me)


                    If respuesta.Resultado = ApiEstado.OK Then
                        PeldenixMensaje.Mostrar("Correo Electronico enviado correctamente", "OK", MessageBoxButton.OK)
                    Else
                        PeldenixMensaje.Mostrar(respuesta.DetalleTexto(), "Error al enviar el correo", MessageBoxButton.OK, MessageBoxImage.Error)
                    End If
                End If
        End Select
        Catch ex As Exception
            ' Any exception while building, printing or sending ends the action with its message,
            ' and the dialog stays open.
            PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

End Class
