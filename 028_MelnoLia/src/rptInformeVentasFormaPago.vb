Imports DevExpress.XtraReports.UI

''' <summary>
''' Sales per payment method. Plain form of its layout, which is not in the repository: one row per
''' InformeVentasFormaPago with its main fields, the payment-method summary (rptResumenFormaPago) in
''' the report footer.
''' </summary>
Public Class rptInformeVentasFormaPago
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")
    Public ReadOnly rptResumenFormaPago As XRSubreport = Subreporte("rptResumenFormaPago")

    Public Sub New()
        Armar(Me, {subHeader}, {"TipoComp", "Numero", "Fecha", "NombreCliente", "Nombre_FP", "Valor_FP", "ValorTotal"}, {subFooter})
        Agregar(Me, New ReportFooterBand With {.Name = "ReportFooter"}, rptResumenFormaPago)
    End Sub

End Class
