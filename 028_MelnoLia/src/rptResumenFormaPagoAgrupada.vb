Imports DevExpress.XtraReports.UI

''' <summary>
''' Summary per payment method, a subreport of the daily and sales reports. Plain form of its
''' layout, which is not in the repository: one row per ResumenFormaPagoAgrupada; the builder hides
''' the quantity cell (celdaCantidad) or the account and code cells (celdaCuenta, celdaCodigo).
''' </summary>
Public Class rptResumenFormaPagoAgrupada
    Inherits XtraReport

    Public ReadOnly celdaCantidad As XRLabel = Campo("Cantidad", "celdaCantidad")
    Public ReadOnly celdaCuenta As XRLabel = Campo("CodCuenta", "celdaCuenta")
    Public ReadOnly celdaCodigo As XRLabel = Campo("Codigo", "celdaCodigo")

    Public Sub New()
        Armar(Me, {}, {})
        Agregar(Me, New DetailBand With {.Name = "Detail"}, Campo("TipoDoc"), celdaCodigo, Campo("Nombre"), celdaCuenta, celdaCantidad, Campo("Valor"))
    End Sub

End Class
