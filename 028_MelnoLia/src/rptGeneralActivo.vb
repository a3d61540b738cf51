Imports DevExpress.XtraReports.UI

''' <summary>
''' Sheet of one fixed asset. Plain form of its layout, which is not in the repository: one row per
''' ActivoCatalogo with its main fields, its useful lives in the report footer and user and terminal
''' in the page footer.
''' </summary>
Public Class rptGeneralActivo
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly lbUsuario As XRLabel = Etiqueta("lbUsuario")
    Public ReadOnly lbTerminal As XRLabel = Etiqueta("lbTerminal")
    Public ReadOnly VidaUtilLocal As XRLabel = Etiqueta("VidaUtilLocal")
    Public ReadOnly vidaUtilNIIF As XRLabel = Etiqueta("vidaUtilNIIF")

    Public Sub New()
        Armar(Me, {subHeader}, {"Codigo", "NumeroPlaca", "Nombre", "NombreTipo", "Marca", "Modelo", "NumSerie", "FechaIngreso", "ValorHistorico", "VrDepreciacionAcumulada", "DesUbic", "DesResponsable"}, {lbUsuario, lbTerminal})
        Agregar(Me, New ReportFooterBand With {.Name = "ReportFooter"}, Etiqueta("ttVidaUtilLocal", "Vida útil local"), VidaUtilLocal, Etiqueta("ttVidaUtilNIIF", "Vida útil NIIF"), vidaUtilNIIF)
    End Sub

End Class
