Imports DevExpress.XtraReports.UI

''' <summary>
''' Daily sales report. Plain form of its layout, which is not in the repository: one row per
''' InformeDiarioVentas with its main fields, and the summaries (payment methods, machines,
''' numbering, sales per type and invoicing machines) as subreports in the report footer.
''' </summary>
Public Class rptInformeDiarioVentas
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")
    Public ReadOnly rptResumenFormaPago As XRSubreport = Subreporte("rptResumenFormaPago")
    Public ReadOnly rptResumenVentasPorPC As XRSubreport = Subreporte("rptResumenVentasPorPC")
    Public ReadOnly rptConsecutivoDocumento As XRSubreport = Subreporte("rptConsecutivoDocumento")
    Public ReadOnly rptResumenVentas As XRSubreport = Subreporte("rptResumenVentas")
    Public ReadOnly rptInformeMaquinas As XRSubreport = Subreporte("rptInformeMaquinas")

    Public Sub New()
        Armar(Me, {subHeader}, {"TipoDoc", "Producto", "Nombre", "Cantidad", "ValorVenta", "ValorIva", "ValorTotal"}, {subFooter})
        Bands.Add(Apilar(New ReportFooterBand With {.Name = "ReportFooter"}, rptResumenFormaPago, rptResumenVentasPorPC, rptConsecutivoDocumento, rptResumenVentas, rptInformeMaquinas))
    End Sub

End Class
