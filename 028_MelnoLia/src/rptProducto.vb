Imports DevExpress.XtraReports.UI

''' <summary>
''' Product list. Plain form of its layout, which is not in the repository: one row per Producto
''' with its main fields.
''' </summary>
Public Class rptProducto
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")

    Public Sub New()
        Armar(Me, {subHeader}, {"Codigo", "Nombre", "Referencia", "NombreCategoria", "NombreMarca", "PrecioVenta", "Existencia", "Estado"}, {subFooter})
    End Sub

End Class
