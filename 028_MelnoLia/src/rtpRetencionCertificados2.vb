Imports DevExpress.XtraReports.UI

''' <summary>
''' Withholding certificates. Plain form of its layout, which is not in the repository: one row per
''' third party (RetencionCertificados or Retencion) with its withheld value and base.
''' </summary>
Public Class rtpRetencionCertificados2
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")

    Public Sub New()
        Armar(Me, {subHeader}, {"Identificacion", "NombreTercero", "ValBase", "ValRetenido"}, {subFooter})
    End Sub

End Class
