Imports DevExpress.XtraReports.UI

''' <summary>
''' Product conversion settings. Plain form of its layout, which is not in the repository: one row
''' per Conversion with its main fields, user and terminal in the page footer; the products
''' (DetailReportListProductos) and concepts (DetailReportListConceptos) of each conversion print
''' below it.
''' </summary>
Public Class rptEnsambleAsignarProducto
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly lbUsuario As XRLabel = Etiqueta("lbUsuario")
    Public ReadOnly lbTerminal As XRLabel = Etiqueta("lbTerminal")
    Public ReadOnly DetailReportListProductos As DetailReportBand
    Public ReadOnly DetailReportListConceptos As DetailReportBand

    Public Sub New()
        Armar(Me, {subHeader}, {"Secuencial", "NombreConversion", "Producto", "Nombre", "Existencia", "CostoPromedio", "ValorFinal"}, {lbUsuario, lbTerminal})
        DetailReportListProductos = Detalle(Me, "DetailReportListProductos", "ListaProductoEnsamble", {"CodProducto", "NombreProd", "Cantidad", "Costo", "Porcentaje"})
        DetailReportListConceptos = Detalle(Me, "DetailReportListConceptos", "ListaConceptos", {"CodigoConcepto", "Nombre", "Valor"})
    End Sub

End Class
