Imports DevExpress.XtraReports.UI

''' <summary>
''' Sales and returns per price list and promotion. Plain form of its layout, which is not in the
''' repository: one row per VentasProductoPromocionesInforme with its main fields, user and terminal
''' in the page footer.
''' </summary>
Public Class rptInformeVentasPorListayPromocion
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly lbUsuario As XRLabel = Etiqueta("lbUsuario")
    Public ReadOnly lbTerminal As XRLabel = Etiqueta("lbTerminal")

    Public Sub New()
        Armar(Me, {subHeader}, {"Codigo", "Nombre", "Presenta", "ListaPrecio", "Promocion", "PorcPromo", "Cantidad", "Vrtotal"}, {lbUsuario, lbTerminal})
    End Sub

End Class
