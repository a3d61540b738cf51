Imports DevExpress.XtraReports.UI

''' <summary>
''' Inventory movements of a product. Plain form of its layout, which is not in the repository: one
''' row per MovimientosVentas with its main fields.
''' </summary>
Public Class rptMovimientosVentas
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")

    Public Sub New()
        Armar(Me, {subHeader}, {"Tipo", "FechaDoc", "DocumentoNombre", "TerceroNombre", "ProductoNombre", "CantEntra", "CantSale", "ValEntra", "ValSale"}, {subFooter})
    End Sub

End Class
