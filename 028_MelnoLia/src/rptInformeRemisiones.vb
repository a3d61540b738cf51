Imports DevExpress.XtraReports.UI

''' <summary>
''' Delivery notes. Plain form of its layout, which is not in the repository: one row per
''' RemisionesInforme with its main fields.
''' </summary>
Public Class rptInformeRemisiones
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")

    Public Sub New()
        Armar(Me, {subHeader}, {"NombreRemision", "FechaRemision", "Tercero", "NombreCliente", "Producto", "Descripcion", "Cantidad", "Pendiente", "Factura"}, {})
    End Sub

End Class
