Imports DevExpress.XtraReports.UI

''' <summary>
''' Individualized products. Plain form of its layout, which is not in the repository: one row per
''' ProductoIndividualizadoInforme with its main fields.
''' </summary>
Public Class rptProductoIndividualizadoInforme
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")

    Public Sub New()
        Armar(Me, {subHeader}, {"Codigo", "Referencia", "Nombre", "CodOficina", "Bodega", "EstadoDescripcion", "FechaEntra", "FechaSale", "Datos"}, {subFooter})
    End Sub

End Class
