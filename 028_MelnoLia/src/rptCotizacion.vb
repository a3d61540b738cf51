Imports DevExpress.XtraReports.UI

''' <summary>
''' Quotation. Plain form of its layout, which is not in the repository: one row per
''' CotizacionConsulta with its main fields; its lines (Movimientos) print below it.
''' </summary>
Public Class rptCotizacion
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")

    Public Sub New()
        Armar(Me, {subHeader}, {"CodigoConTipo", "Fecha", "IdentificacionCliente", "NombreCliente", "Ciudad", "Asunto", "ValorTotal"}, {})
        Detalle(Me, "DetalleMovimientos", "Movimientos", {"Producto", "Nombre", "Cantidad", "ValorUnidad", "ValorIva", "ValorTotal"})
    End Sub

End Class
