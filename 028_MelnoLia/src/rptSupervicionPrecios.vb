Imports DevExpress.XtraReports.UI

''' <summary>
''' Price check of a shelf supervision, the subreport of rptSupervision. Plain form of its layout,
''' which is not in the repository: the supervised count and the right / wrong price counts and
''' percentages, the columns of the wrong prices (PageHeaderNoPrecio) and one row per product with
''' a wrong price.
''' </summary>
Public Class rptSupervicionPrecios
    Inherits XtraReport

    Public ReadOnly lbCantidadSupervision As XRLabel = Etiqueta("lbCantidadSupervision")
    Public ReadOnly lbCantPrecioOK As XRLabel = Etiqueta("lbCantPrecioOK")
    Public ReadOnly lbPorcPrecioOk As XRLabel = Etiqueta("lbPorcPrecioOk")
    Public ReadOnly lbCantPrecioError As XRLabel = Etiqueta("lbCantPrecioError")
    Public ReadOnly lbPorcPrecioError As XRLabel = Etiqueta("lbPorcPrecioError")
    Public ReadOnly PageHeaderNoPrecio As PageHeaderBand
    Public ReadOnly Detail As DetailBand

    Public Sub New()
        Armar(Me, {Alinear(New XRPanel With {.Name = "pnlSupervisados"}, Etiqueta("ttSupervisados", "Supervisados"), lbCantidadSupervision),
                   Alinear(New XRPanel With {.Name = "pnlPrecioOk"}, Etiqueta("ttPrecioOk", "Precio correcto"), lbCantPrecioOK, lbPorcPrecioOk),
                   Alinear(New XRPanel With {.Name = "pnlPrecioError"}, Etiqueta("ttPrecioError", "Precio errado"), lbCantPrecioError, lbPorcPrecioError)}, {})
        PageHeaderNoPrecio = Agregar(Me, New PageHeaderBand With {.Name = "PageHeaderNoPrecio"}, Titulos("Producto", "NombreProducto", "Precio"))
        Detail = Agregar(Me, New DetailBand With {.Name = "Detail"}, Campos("Producto", "NombreProducto", "Precio"))
    End Sub

End Class
