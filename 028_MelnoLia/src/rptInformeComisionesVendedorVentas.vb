Imports DevExpress.XtraReports.UI

''' <summary>
''' Sales commissions per seller. Plain form of its layout, which is not in the repository: one row
''' per ComisionVendedorVentas with its main fields.
''' </summary>
Public Class rptInformeComisionesVendedorVentas
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")

    Public Sub New()
        Armar(Me, {subHeader}, {"Vend", "NombreVendedor", "NombreTipo", "Codigo", "NombreProducto", "TotalCantidad", "TotalTotal", "BaseCalculo", "Porcentaje", "ValorComision"}, {subFooter})
    End Sub

End Class
