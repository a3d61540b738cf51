Imports DevExpress.XtraReports.UI

''' <summary>
''' Payment history of extrajudicial obligations. Plain form of its layout, which is not in the
''' repository: one row per ObligacionConPagosReporte with its main fields; its Pagos list prints
''' below each obligation.
''' </summary>
Public Class rptHistorialPagosObligacion
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")

    Public Sub New()
        Armar(Me, {subHeader}, {"NumObligacion", "NombreTercero", "NombreTipoObligacion", "FechaVencimiento", "ValorOriginalObligacion", "ValorTotalPagadoAcumulado", "SaldoPendiente", "EstadoNombre"}, {subFooter})
        Detalle(Me, "DetallePagos", "Pagos", {"FechaPago", "ComprobanteTesoreria", "ComprobanteContabilidad", "ValorPagado", "UsuarioRegistra"})
    End Sub

End Class
