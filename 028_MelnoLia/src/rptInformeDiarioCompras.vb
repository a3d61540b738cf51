Imports DevExpress.XtraReports.UI

''' <summary>
''' Daily purchases report. Plain form of its layout, which is not in the repository: one row per
''' InformeDiarioCompras with its main fields, and the summaries (payment methods, numbering,
''' machines and purchases per type) as subreports in the report footer.
''' </summary>
Public Class rptInformeDiarioCompras
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")
    Public ReadOnly rptResumenFormaPago As XRSubreport = Subreporte("rptResumenFormaPago")
    Public ReadOnly rptConsecutivoDocumento As XRSubreport = Subreporte("rptConsecutivoDocumento")
    Public ReadOnly rptResumenVentasPorPC As XRSubreport = Subreporte("rptResumenVentasPorPC")
    Public ReadOnly rptResumenVentas As XRSubreport = Subreporte("rptResumenVentas")

    Public Sub New()
        Armar(Me, {subHeader}, {"TipoDoc", "Producto", "Nombre", "Cantidad", "ValorVenta", "ValorIva", "ValorTotal"}, {subFooter})
        Bands.Add(Apilar(New ReportFooterBand With {.Name = "ReportFooter"}, rptResumenFormaPago, rptConsecutivoDocumento, rptResumenVentasPorPC, rptResumenVentas))
    End Sub

End Class
