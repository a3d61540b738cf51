' A WPF user control that lists the billing periods of a subscription settlement in a grid and
' merges the order or invoice document of each period into one printable report. On load it
' defines the grid columns, fetches the periods for LiquidacionActual on a background thread
' behind a loading overlay, and binds them. The preview, print and email buttons all call
' GetReporteLiquidacion. That method walks the loaded period list, fetches each document by its
' sequential number, renders it and appends its pages to a single XtraReport. LiquidacionActual
' must be set before the control loads, and ReporteActual and reporteIncompleto carry the built
' report between clicks.
Imports AlbeNor
Imports System.Windows
Imports System.Windows.Controls
Imports ZalvaBex
Imports MelnoLia
Imports DevExpress.Xpf.Grid
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports System.Windows.Media.Animation
Imports ZentaVo
Imports PeldenixOffline
Imports AlbeNor.PeldenixVentana
Imports ZalvaBex.ApiFacturacion
Imports BelneLio.ApiGeneral
Imports DevExpress.Xpf.Core
Imports DradeNo.ApiPos
Imports BelneLio
Imports VelraRo

Public Class frmLiquidacionReporte

    ''' <summary>
    ''' Must be assigned before Loaded fires: its Id selects the periods to query, and its
    ''' ListaPeriodos receives them and drives report building.
    ''' </summary>
    Public Property LiquidacionActual As SuscripcionLiquidacion

    Public Property ReporteActual As XtraReport
    ''' <summary>
    ''' Set after the first load so that a repeated Loaded event, which WPF raises when the control
    ''' is re-attached to the visual tree, neither rebuilds the columns nor refetches.
    ''' </summary>
    Private cargoForm As Boolean = False
    ''' <summary>
    ''' True when a document lookup failed partway through, so the next request rebuilds the report
    ''' instead of reusing the partial one.
    ''' </summary>
    Private reporteIncompleto As Boolean = False

    Private Sub CrearGrillaPeriodos()
        ' Each Dato names a property of the bound period objects. The three money columns use the
        ' conditional decimal type.
        grillaPeriodos.Columnas =
             New ListaColumnaGrilla _
             From {
             New ColumnaGrilla With {.Dato = "Suscripcion", .Titulo = "Susc.", .AlineacionHeader = HorizontalAlignment.Left},
             New ColumnaGrilla With {.Dato = "Cliente", .Titulo = "Cliente", .AlineacionHeader = HorizontalAlignment.Left},
             New ColumnaGrilla With {.Dato = "ClienteEstab", .Titulo = "Estab.", .TipoDato = TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Center},
             New ColumnaGrilla With {.Dato = "ClienteNombre", .Titulo = "Cliente Nombre", .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
             New ColumnaGrilla With {.Dato = "PlanNombre", .Titulo = "Plan", .AlineacionHeader = HorizontalAlignment.Center},
             New ColumnaGrilla With {.Dato = "FechaDesde", .Titulo = "Fecha Desde", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center},
             New ColumnaGrilla With {.Dato = "FechaHasta", .Titulo = "Fecha Hasta", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center},
             New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Subtotal", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .Alineacion = HorizontalAlignment.Right},
             New ColumnaGrilla With {.Dato = "ValorImp", .Titulo = "Impuestos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .Alineacion = HorizontalAlignment.Right},
             New ColumnaGrilla With {.Dato = "ValorTotal", .Titulo = "Total", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .Alineacion = HorizontalAlignment.Right},
             New ColumnaGrilla With {.Dato = "TipoDocumentoFactura", .Titulo = "Tipo", .AlineacionHeader = HorizontalAlignment.Left},
             New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .AlineacionHeader = HorizontalAlignment.Left}
             }
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        ' Closes the control and passes no result.
        Cerrar(Nothing, Me)
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Me.cargoForm Then Return
        Me.CrearGrillaPeriodos()

        PeldenixCargando.SetCargando(Me, "Cargando Periodos Liquidados...")
        ' The overlay stays up until the query finishes. On an API error a message box is shown,
        ' and cargoForm is still set afterwards.
        Await CargarPeriodos(0)
        PeldenixCargando.RemoveCargando(Me)

        Me.cargoForm = True
    End Sub

    Private Async Function CargarPeriodos(Optional plan As Integer = 0) As Task(Of Boolean)
        ' Runs off the UI thread. The result is a tuple of a status object and the period list.
        Dim res = Await Task.Run(Function() ApiFacturacion.GetSuscripcionesPeriodos(0, LiquidacionActual.Id))

        ' On failure the grid and ListaPeriodos keep whatever they held before.
        If res.Item1.Resultado = ApiEstado.OK Then
            LiquidacionActual.ListaPeriodos = res.Item2
            Me.grillaPeriodos.Datos = LiquidacionActual.ListaPeriodos
        Else
            PeldenixMensaje.Mostrar(res.Item1.DetalleTexto, "Error consultando Periodos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Function GetReporteLiquidacion() As Task(Of XtraReport)
        ' The report is built once and kept in ReporteActual, so later preview, print or email
        ' clicks reuse it without querying the documents again, unless a lookup failed.
        If Not IsNothing(ReporteActual) AndAlso Not reporteIncompleto Then Return ReporteActual
        ' Cleared before each rebuild. Only a failed lookup below sets it again.
        reporteIncompleto = False
        Dim reporte As New XtraReport()
        ' Starts an empty document that the loop extends. Pages are appended in period order, so a
        ' 3-page order followed by a 1-page invoice gives a 4-page report.
        reporte.CreateDocument()

        PeldenixCargando.SetCargando(Me, "Generando Reporte...")

        ' Periods whose type is neither ORDEN nor FACTURA add no pages.
        For Each periodo In LiquidacionActual.ListaPeriodos
            If periodo.TipoDocumentoFactura = "ORDEN" Then
                ' DocumentoFactura holds the sequential number as text, and CInt throws if it is
                ' not numeric.
                Dim resOrd = Await Task.Run(Function() ApiFacturacion.GetOrdenPorSecuencial(CInt(periodo.DocumentoFactura), Nothing))
                If resOrd.Item1.Resultado = ApiEstado.OK Then
                    Dim rptOrden = Await Task.Run(Function() ReportControllerFacturacion.GetRptOrdenCompra(resOrd.Item2, Parametros.GetReportSesion))
                    reporte.ModifyDocument(Sub(x) x.AddPages(rptOrden.Pages))
                Else
                    PeldenixMensaje.Mostrar(resOrd.Item1.DetalleTexto, $"Error consultando Orden #{periodo.DocumentoFactura}", MessageBoxButton.OK, MessageBoxImage.Error)
                    reporteIncompleto = True
                    ' Stops at the first failure. Pages already added stay, and this partial
                    ' report is still returned and shown.
                    Exit For
                End If
            ElseIf periodo.TipoDocumentoFactura = "FACTURA" Then
                Dim resFact = Await Task.Run(Function() ApiFacturacion.GetDocumentoPorSecuencial(CInt(periodo.DocumentoFactura), "", 0, Nothing))
                If resFact.Item1.Resultado = ApiEstado.OK Then
                    Dim rptVenta = Await Task.Run(Function() ReportControllerFacturacion.GetRptFacturaDeVentas(resFact.Item2, Parametros.GetReportSesion, False))
                    reporte.ModifyDocument(Sub(x) x.AddPages(rptVenta.Pages))
                Else
                    PeldenixMensaje.Mostrar(resFact.Item1.DetalleTexto, $"Error consultando Factura #{periodo.DocumentoFactura}", MessageBoxButton.OK, MessageBoxImage.Error)
                    reporteIncompleto = True
                    Exit For
                End If
            End If
        Next

        ' Reached after both complete and interrupted loops, so the overlay is always cleared.
        PeldenixCargando.RemoveCargando(Me)

        Return reporte
    End Function

    Private Async Sub BtnVistaPrevia_Click(sender As Object, e As RoutedEventArgs)
        ' Storing the result in ReporteActual is what lets later clicks reuse it.
        Me.ReporteActual = Await GetReporteLiquidacion()
        Call PeldenixRptVisualizar.PrevisualizarReporte(Me.ReporteActual, "Reporte Liquidacion", False)
    End Sub

    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        Me.ReporteActual = Await GetReporteLiquidacion()

        ' Print sends the report to the default printer without showing a dialog.
        Dim previewTool As New ReportPrintTool(Me.ReporteActual, False)
        previewTool.Print()
    End Sub


    Private Async Sub BtnEmail_Click(sender As Object, e As RoutedEventArgs)
        ' Builds or reuses the report and stores it in ReporteActual.
        Me.ReporteActual = Await GetReporteLiquidacion()

    End Sub

End Class
