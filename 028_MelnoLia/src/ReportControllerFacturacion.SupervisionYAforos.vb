' Builds DevExpress report objects for product supervision, gauging (aforo) and purchase/sales
' summaries. Each builder fills labels, binds a data source, attaches header or footer subreports,
' and calls CreateDocument before returning. The supervision report pairs a main report with a
' price subreport, and both are filtered from the same input list. The aforo report takes its
' display flags from the first row of its data. A private helper picks a document lookup address
' from the electronic invoicing configuration.
Imports DevExpress.Utils.Serializing
Imports System.Drawing.Printing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.Parameters
Imports VelraRo
Imports PrireNor
Imports System.Data.SqlClient
Imports MelnoLia.Legalizacion
Imports ZalvaBex
Imports ElreNor
Imports GarroRa
Imports SolvoTra
Imports RalteDex
Imports PeldenixApiConciliacionBancaria
Imports DevExpress.XtraReports.Native

''' <summary>
''' Este es el controlador de los reportes
''' </summary>
Partial Public Class ReportControllerFacturacion

    ''' <summary>
    ''' The main report's detail lists items whose Surtido is false, and the embedded price report
    ''' lists items whose ValorOK is false. All counts and percentages are written to labels before
    ''' either data source is set.
    ''' </summary>
    Public Shared Function GetRptSupervision(listaSupervision As List(Of SupervisionProductoConsulta), Categoria As Categorias, Bodega As Bodegas, reportSesion As ReportSesionInfo) As XtraReport

        'Se crea el objeto del reporte principal
        Dim rptSupervision = New rptSupervision()
        ' Created up front because its labels are filled alongside the main report's, and it is
        ' attached as the subreport only at the end.
        Dim rptSupervicionPrecios = New rptSupervicionPrecios()

        'Se llena el encabezado
        rptSupervision.lbOficina.Text = reportSesion.Oficina.NombreOficinaConCodigo
        rptSupervision.lbBodega.Text = $"Bodega: {Bodega.Nombre}"
        rptSupervision.lbCategoria.Text = $"Categoria: {Categoria.CodigoCategoria} - {Categoria.NombreCategoria}"
        rptSupervision.lbCantidadSupervision.Text = listaSupervision.Count().ToString()

        'Se calcula la información de los surtidos
        Dim cantSurtidos = (From s In listaSupervision Where s.Surtido).Count()
        ' Each item falls into exactly one of the two counts, so together they add up to the total
        ' shown above.
        Dim cantNoSurtidos = (From s In listaSupervision Where Not s.Surtido).Count()
        rptSupervision.lbCantidadSurtido.Text = cantSurtidos.ToString()
        rptSupervision.lbCantidadNSurtido.Text = cantNoSurtidos.ToString()

        'Si la cantidad de no surtidos es 0 se oculta del reporte
        If cantNoSurtidos <= 0 Then
            rptSupervision.Detail.Visible = False
            rptSupervision.pnlColumnasNoSurtidos.Visible = False
            rptSupervision.lbTituloNSurtido.Visible = False
        End If

        'Se calculan los porcentajes
        Dim porcSurtido = If(listaSupervision.Count = 0, 0.0, Math.Round(cantSurtidos / listaSupervision.Count * 100, 2))
        Dim porcNoSurtido = If(listaSupervision.Count = 0, 0.0, Math.Round(cantNoSurtidos / listaSupervision.Count * 100, 2))
        rptSupervision.lbPorcSurtido.Text = $"{porcSurtido}%"
        rptSupervision.lbPorcNoSurtido.Text = $"{porcNoSurtido}%"

        'Se calcula la información de los precios
        Dim cantPreciosOK = (From s In listaSupervision Where s.ValorOK).Count()
        Dim cantPreciosNoOK = (From s In listaSupervision Where Not s.ValorOK).Count()
        rptSupervicionPrecios.lbCantidadSupervision.Text = listaSupervision.Count.ToString()
        rptSupervicionPrecios.lbCantPrecioOK.Text = cantPreciosOK.ToString()
        rptSupervicionPrecios.lbCantPrecioError.Text = cantPreciosNoOK.ToString()

        'Si la cantidad de precios no OK es 0 se oculta del reporte
        If cantPreciosNoOK <= 0 Then
            ' The price-error header and the subreport's detail band are hidden here.
            rptSupervicionPrecios.PageHeaderNoPrecio.Visible = False
            rptSupervicionPrecios.Detail.Visible = False
        End If

        'Se calculan los porcentajes
        Dim porcPreciosOk = If(listaSupervision.Count = 0, 0.0, Math.Round(cantPreciosOK / listaSupervision.Count * 100, 2))
        Dim porcPreciosNoOk = If(listaSupervision.Count = 0, 0.0, Math.Round(cantPreciosNoOK / listaSupervision.Count * 100, 2))
        rptSupervicionPrecios.lbPorcPrecioOk.Text = $"{porcPreciosOk}%"
        rptSupervicionPrecios.lbPorcPrecioError.Text = $"{porcPreciosNoOk}%"

        'Se crea la lista de no surtidos
        rptSupervision.DataSource = (From s In listaSupervision Where Not s.Surtido)

        'Se crea la lista de precios con error
        rptSupervicionPrecios.DataSource = From s In listaSupervision Where Not s.ValorOK

        'Se asignan los subreportes
        rptSupervision.XrSubreport1.ReportSource = rptSupervicionPrecios

        ' Renders the pages here, so the caller receives a report that is already generated,
        ' subreport included.
        rptSupervision.CreateDocument()

        Return rptSupervision
    End Function

    ''' <summary>
    ''' The driver band and the watermark depend only on the first row of datosAforo, whatever the
    ''' later rows hold.
    ''' </summary>
    Public Shared Function GetRptAforos(reportSesion As ReportSesionInfo,
                                        oficina As Oficina,
                                        datosAforo As List(Of AforoReporte), imprimirPrecios As Boolean) As XtraReport

        Dim rptAforo = New rptAforo()
        ' First throws InvalidOperationException on an empty list, so at least one row is
        ' required.
        Dim aforo = (From a In datosAforo).First()

        ' A positive Transportadora shows the driver info band. Zero or a negative value hides it.
        If aforo.Transportadora > 0 Then
            rptAforo.BandInfoConductor.Visible = True
        Else
            rptAforo.BandInfoConductor.Visible = False
        End If

        If aforo.Anulado Then
            ' Anulado is True inside this branch, so the watermark is always switched on here.
            ' Otherwise the report's default is left untouched.
            rptAforo.DrawWatermark = aforo.Anulado
            rptAforo.Watermark.Text = "ANULADO"
        End If

        ' Hides both the per-row value column and the total value.
        If Not imprimirPrecios Then
            rptAforo.titleValor.Visible = False
            rptAforo.lbValor.Visible = False
            rptAforo.titleTotalValor.Visible = False
            rptAforo.lbTotalValor.Visible = False
        End If

        ' The header is built by the shared ReportController and titled with the office name.
        rptAforo.subHeader.ReportSource = ReportController.GetReporteCabecera(String.Format("Aforo de la Oficina {0}", oficina.Nombre), reportSesion, True, "", TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)

        rptAforo.DataSource = datosAforo

        rptAforo.lbUsuario.Text = reportSesion.Usuario.Nombre
        rptAforo.lbTerminal.Text = reportSesion.Usuario.Terminal

        rptAforo.CreateDocument()

        Return rptAforo
    End Function

    ''' <summary>
    ''' Differs from the third-party variant only in the report class it uses. Both share the same
    ''' header title and a footer built from GetReportePiePagina with all arguments Nothing.
    ''' </summary>
    Public Shared Function GetRptComprasVentasPorProducto(datosConsulta As List(Of InformeComprasVentas), reportSesion As ReportSesionInfo) As XtraReport
        Dim report As New rptInformeComprasVentas
        report.subHeader.ReportSource = ReportController.GetReporteCabecera("Informe de Compras y Ventas de Productos", reportSesion, True, "", TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)

        report.DataSource = datosConsulta

        report.subFooter.ReportSource = ReportController.GetReportePiePagina(Nothing, Nothing, Nothing)

        report.CreateDocument()

        Return report
    End Function

    Public Shared Function GetRptComprasVentasPorTercero(datosConsulta As List(Of InformeComprasVentas), reportSesion As ReportSesionInfo) As XtraReport
        Dim report As New rptInformeComprasVentasTercero
        report.subHeader.ReportSource = ReportController.GetReporteCabecera("Informe de Compras y Ventas de Productos", reportSesion, True, "", TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)

        report.DataSource = datosConsulta

        report.subFooter.ReportSource = ReportController.GetReportePiePagina(Nothing, Nothing, Nothing)

        report.CreateDocument()

        Return report
    End Function

    ''' <summary>
    ''' Returns Nothing when the configuration is Nothing. Otherwise, Ambiente True selects the
    ''' production catalogue host and False selects the test host. The cufe is inserted as the
    ''' document key without URL encoding.
    ''' </summary>
    Private Shared Function GetUrlDocDian(configuracionElectronica As FacturaElectronica,
                                          cufe As String) As String
        Dim url As String = Nothing

        If configuracionElectronica IsNot Nothing Then
            If configuracionElectronica.Ambiente Then
                url = $"https://catalogo-vpfe.dian.gov.co/User/SearchDocument?documentkey={cufe}"
            Else
                url = $"https://catalogo-vpfe-hab.dian.gov.co/User/SearchDocument?documentkey={cufe}"
            End If
        End If

        Return url
    End Function

End Class
