Imports DevExpress.XtraReports.UI

''' <summary>
''' Shipment manifest of an office. Plain form of its layout, which is not in the repository: the
''' carrier and driver (BandInfoConductor) under the header, one row per AforoReporte with its main
''' fields and its declared value (titleValor, lbValor), the total value (titleTotalValor,
''' lbTotalValor) in the report footer and user and terminal in the page footer.
''' </summary>
Public Class rptAforo
    Inherits XtraReport

    Private Shared ReadOnly CamposAforo As String() = {"NumAforo", "FechaDoc", "NombreTercero", "NumGuia", "DireccionEnvio", "CiudadEnvio", "UnidadesTotal", "PesoTotal"}

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly lbUsuario As XRLabel = Etiqueta("lbUsuario")
    Public ReadOnly lbTerminal As XRLabel = Etiqueta("lbTerminal")
    Public ReadOnly titleValor As XRLabel = Etiqueta("titleValor", "Valor Declarado")
    Public ReadOnly lbValor As XRLabel = Campo("ValorDeclarado", "lbValor")
    Public ReadOnly titleTotalValor As XRLabel = Etiqueta("titleTotalValor", "Total Valor Declarado")
    Public ReadOnly lbTotalValor As XRLabel = Total("ValorDeclarado", "lbTotalValor")
    Public ReadOnly BandInfoConductor As GroupHeaderBand

    Public Sub New()
        Armar(Me, {subHeader}, {}, {lbUsuario, lbTerminal})
        BandInfoConductor = Agregar(Me, New GroupHeaderBand With {.Name = "BandInfoConductor"}, Campos("NombreTransportador", "PlacaVehi", "NomConductor", "IdConductor", "LicConductor"))
        Agregar(Me, New PageHeaderBand With {.Name = "PageHeader"}, Titulos(CamposAforo).Concat({titleValor}).ToArray())
        Agregar(Me, New DetailBand With {.Name = "Detail"}, Campos(CamposAforo).Concat({lbValor}).ToArray())
        Agregar(Me, New ReportFooterBand With {.Name = "ReportFooter"}, titleTotalValor, lbTotalValor)
    End Sub

End Class
