Imports DevExpress.XtraReports.UI

''' <summary>
''' Client order. Plain form of its layout, which is not in the repository: one row per
''' OrdenCompraConsulta with its main fields, its lines (Movimientos) below it, its totals in the
''' report footer and the user in the page footer.
''' </summary>
Public Class rptOrdenCompraClientes
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly lbUsuario As XRLabel = Etiqueta("lbUsuario")

    Public Sub New()
        Armar(Me, {subHeader}, {"TipoComp", "IdTipoComp", "Seccomp", "Fecha", "Tercero", "Comentario"}, {lbUsuario})
        Detalle(Me, "DetalleMovimientos", "Movimientos", {"Producto", "Descripcion", "Cantidad", "Valor", "ValIva", "ValorTotalFinal"})
        Agregar(Me, New ReportFooterBand With {.Name = "ReportFooter"}, Etiqueta("ttTotales", "Totales"), Campo("ValorMov"), Campo("ValorIva"), Campo("ValorTotal"))
    End Sub

End Class
