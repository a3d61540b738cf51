Imports DevExpress.XtraReports.UI

''' <summary>
''' Collector commissions. Plain form of its layout, which is not in the repository: one row per
''' ConsultaComisionVendedor with its main fields.
''' </summary>
Public Class rptComisionesVendedor
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")

    Public Sub New()
        Armar(Me, {subHeader}, {"NombreCobrador", "NumeroComprobante", "FechadeAbono", "NombreCliente", "DocumentoCxC", "ValorAbono", "BaseComision", "DiasVencido", "PorcentajeComision"}, {subFooter})
    End Sub

End Class
