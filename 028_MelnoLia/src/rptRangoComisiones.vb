Imports DevExpress.XtraReports.UI

''' <summary>
''' Commission ranges. Plain form of its layout, which is not in the repository: no rows of its own;
''' the builder hands the sales ranges to DetalleVentas and the portfolio ranges to DetalleCartera.
''' </summary>
Public Class rptRangoComisiones
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")
    Public ReadOnly DetalleVentas As DetailReportBand
    Public ReadOnly DetalleCartera As DetailReportBand

    Public Sub New()
        Armar(Me, {subHeader}, {}, {subFooter})
        DetalleVentas = Detalle(Me, "DetalleVentas", "", {"CodigoConfiguracion", "NombreConfiguracion", "LiqIvaIncluido", "Vigente"})
        DetalleCartera = Detalle(Me, "DetalleCartera", "", {"CodigoConfiguracion", "NombreConfiguracion", "FormaCalculoDias"})
    End Sub

End Class
