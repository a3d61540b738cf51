Imports DevExpress.XtraReports.UI

''' <summary>
''' Serials per office and product. Plain form of its layout, which is not in the repository: one
''' row per InformeSerialesProducto with its main fields, the office name under the header, user and
''' terminal in the page footer; the DetailReport band prints the ListaSeriales of each product.
''' </summary>
Public Class rptConsultarSerialesProductos
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly IbNomOficina As XRLabel = Etiqueta("IbNomOficina")
    Public ReadOnly lbUsuario As XRLabel = Etiqueta("lbUsuario")
    Public ReadOnly lbTerminal As XRLabel = Etiqueta("lbTerminal")
    Public ReadOnly DetailReport As DetailReportBand

    Public Sub New()
        Armar(Me, {subHeader, IbNomOficina}, {"Producto", "Nombre", "Bodega", "NomBodega", "Existencia", "NumSeriales"}, {lbUsuario, lbTerminal})
        DetailReport = Detalle(Me, "DetailReport", "ListaSeriales", {"Serial", "DocEntra", "FechaEntra", "DocSale", "FechaSale", "Estado"})
    End Sub

End Class
