Imports DevExpress.XtraReports.UI

''' <summary>
''' Delivery note. Plain form of its layout, which is not in the repository: one row per
''' RemisionConsulta with its main fields and its contract in the SubContrato band under it, its
''' lines (Movimientos) below, its totals in the report footer and the user in the page footer.
''' </summary>
Public Class rptRemision
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly lbUsuario As XRLabel = Etiqueta("lbUsuario")
    Public ReadOnly SubContrato As New SubBand With {.Name = "SubContrato"}

    Public Sub New()
        Dim filas = Armar(Me, {subHeader}, {"TipoComp", "IdTipoComp", "Seccomp", "FechaRemision", "Tercero", "Comentario"}, {lbUsuario})
        filas.SubBands.Add(Alinear(SubContrato, Etiqueta("ttNumContrato", "Contrato"), Campo("NumContrato")))
        Detalle(Me, "DetalleMovimientos", "Movimientos", {"Producto", "Descripcion", "Cantidad", "Valor", "ValIva", "ValorTotalFinal"})
        Agregar(Me, New ReportFooterBand With {.Name = "ReportFooter"}, Etiqueta("ttTotales", "Totales"), Campo("ValorMov"), Campo("ValorIva"), Campo("ValorTotal"))
    End Sub

End Class
