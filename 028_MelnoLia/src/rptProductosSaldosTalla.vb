Imports DevExpress.XtraReports.UI

''' <summary>
''' Product stock per size. Plain form of its layout, which is not in the repository: one row per
''' InformeSaldoProductos with its main fields; the group bands by office, warehouse, brand and
''' category, with their quantity and value totals, stay hidden until the builder groups by them.
''' </summary>
Public Class rptProductosSaldosTalla
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly GroupHeaderOficina As GroupHeaderBand
    Public ReadOnly GroupHeaderBodega As GroupHeaderBand
    Public ReadOnly GroupHeaderMarca As GroupHeaderBand
    Public ReadOnly GroupHeaderCategoria As GroupHeaderBand
    Public ReadOnly GroupFooterOficina As GroupFooterBand
    Public ReadOnly GroupFooterBodega As GroupFooterBand
    Public ReadOnly GroupFooterMarca As GroupFooterBand
    Public ReadOnly GroupFooterCategoria As GroupFooterBand

    Public Sub New()
        Armar(Me, {subHeader}, {"Codigo", "Nombre", "Talla", "Cantidad", "CostoPromedio", "Valor"})
        GroupHeaderOficina = Grupo(Me, "GroupHeaderOficina", "NombreOficina")
        GroupHeaderBodega = Grupo(Me, "GroupHeaderBodega", "NombreBodega")
        GroupHeaderMarca = Grupo(Me, "GroupHeaderMarca", "NombreMarca")
        GroupHeaderCategoria = Grupo(Me, "GroupHeaderCategoria", "NomCategoria")
        GroupFooterOficina = Agregar(Me, New GroupFooterBand With {.Name = "GroupFooterOficina"}, Total("Cantidad"), Total("Valor"))
        GroupFooterBodega = Agregar(Me, New GroupFooterBand With {.Name = "GroupFooterBodega"}, Total("Cantidad"), Total("Valor"))
        GroupFooterMarca = Agregar(Me, New GroupFooterBand With {.Name = "GroupFooterMarca"}, Total("Cantidad"), Total("Valor"))
        GroupFooterCategoria = Agregar(Me, New GroupFooterBand With {.Name = "GroupFooterCategoria"}, Total("Cantidad"), Total("Valor"))
        For Each banda As Band In {GroupHeaderOficina, GroupHeaderBodega, GroupHeaderMarca, GroupHeaderCategoria, GroupFooterOficina, GroupFooterBodega, GroupFooterMarca, GroupFooterCategoria}
            banda.Visible = False
        Next
    End Sub

End Class
