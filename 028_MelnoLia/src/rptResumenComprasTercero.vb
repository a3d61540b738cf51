Imports DevExpress.XtraReports.UI

''' <summary>
''' Purchases per supplier. Plain form of its layout, which is not in the repository: one row per
''' ResumenComprasTercero with its main fields.
''' </summary>
Public Class rptResumenComprasTercero
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")

    Public Sub New()
        Armar(Me, {subHeader}, {"Tercero", "NombreTercero", "Ciudad", "TipoDoc", "Cantidad", "Costo", "ValorIva", "ValorCompra"}, {subFooter})
    End Sub

End Class
