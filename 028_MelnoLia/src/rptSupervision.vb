Imports DevExpress.XtraReports.UI

''' <summary>
''' Shelf supervision of a warehouse and category. Plain form of its layout, which is not in the
''' repository: office, warehouse, category and the supplied / not supplied counts and percentages
''' under one another, the columns of the products not supplied (pnlColumnasNoSurtidos) and one
''' row per such product in Detail, and the price check (XrSubreport1) in the report footer.
''' </summary>
Public Class rptSupervision
    Inherits XtraReport

    Public ReadOnly lbOficina As XRLabel = Etiqueta("lbOficina")
    Public ReadOnly lbBodega As XRLabel = Etiqueta("lbBodega")
    Public ReadOnly lbCategoria As XRLabel = Etiqueta("lbCategoria")
    Public ReadOnly lbCantidadSupervision As XRLabel = Etiqueta("lbCantidadSupervision")
    Public ReadOnly lbCantidadSurtido As XRLabel = Etiqueta("lbCantidadSurtido")
    Public ReadOnly lbPorcSurtido As XRLabel = Etiqueta("lbPorcSurtido")
    Public ReadOnly lbCantidadNSurtido As XRLabel = Etiqueta("lbCantidadNSurtido")
    Public ReadOnly lbPorcNoSurtido As XRLabel = Etiqueta("lbPorcNoSurtido")
    Public ReadOnly lbTituloNSurtido As XRLabel = Etiqueta("lbTituloNSurtido", "Productos no surtidos")
    Public ReadOnly pnlColumnasNoSurtidos As XRPanel = Alinear(New XRPanel With {.Name = "pnlColumnasNoSurtidos"}, Titulos("Producto", "NombreProducto", "ExistenciaBodega"))
    Public ReadOnly XrSubreport1 As XRSubreport = Subreporte("XrSubreport1")
    Public ReadOnly Detail As DetailBand

    Public Sub New()
        Armar(Me, {lbOficina, lbBodega, lbCategoria,
                   Alinear(New XRPanel With {.Name = "pnlSupervisados"}, Etiqueta("ttSupervisados", "Supervisados"), lbCantidadSupervision),
                   Alinear(New XRPanel With {.Name = "pnlSurtidos"}, Etiqueta("ttSurtidos", "Surtidos"), lbCantidadSurtido, lbPorcSurtido),
                   Alinear(New XRPanel With {.Name = "pnlNoSurtidos"}, Etiqueta("ttNoSurtidos", "No surtidos"), lbCantidadNSurtido, lbPorcNoSurtido),
                   lbTituloNSurtido, pnlColumnasNoSurtidos}, {})
        Detail = Agregar(Me, New DetailBand With {.Name = "Detail"}, Campos("Producto", "NombreProducto", "ExistenciaBodega"))
        Agregar(Me, New ReportFooterBand With {.Name = "ReportFooter"}, XrSubreport1)
    End Sub

End Class
