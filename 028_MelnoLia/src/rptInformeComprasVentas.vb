Imports DevExpress.XtraReports.UI

''' <summary>
''' Purchases and sales per product. Plain form of its layout, which is not in the repository: one
''' row per InformeComprasVentas with its main fields.
''' </summary>
Public Class rptInformeComprasVentas
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")

    Public Sub New()
        Armar(Me, {subHeader}, {"Producto", "NombreProducto", "Tercero", "NombreTercero", "CantidadTotal", "ValorTotalSinIva", "IvaTotal", "ValorTotal"}, {subFooter})
    End Sub

End Class
