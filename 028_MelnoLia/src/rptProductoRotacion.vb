Imports DevExpress.XtraReports.UI

''' <summary>
''' Inventory rotation. Plain form of its layout, which is not in the repository: one row per
''' RotacionProductos with its main fields, user and terminal in the page footer.
''' </summary>
Public Class rptProductoRotacion
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly lbUsuario As XRLabel = Etiqueta("lbUsuario")
    Public ReadOnly lbTerminal As XRLabel = Etiqueta("lbTerminal")

    Public Sub New()
        Armar(Me, {subHeader}, {"Codigo", "Nombre", "CodBodega", "UltCompra", "UltVenta", "CantidadFinal", "CostoVenta", "Rotacion", "DiasAlmacen"}, {lbUsuario, lbTerminal})
    End Sub

End Class
