Imports DevExpress.XtraReports.UI

''' <summary>
''' Products whose price changes. Plain form of its layout, which is not in the repository: one row
''' per InformeProductosCambianPrecio with its main fields, user and terminal in the page footer.
''' </summary>
Public Class rptInformeProductosCambiaPrecios
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly lbUsuario As XRLabel = Etiqueta("lbUsuario")
    Public ReadOnly lbTerminal As XRLabel = Etiqueta("lbTerminal")

    Public Sub New()
        Armar(Me, {subHeader}, {"Producto", "Nombre", "NombrePres", "ValorMinimo", "ValorMedio", "ValorMaximo", "PrecioMedioNuevo", "FechaApli"}, {lbUsuario, lbTerminal})
    End Sub

End Class
