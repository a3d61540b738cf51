Imports DevExpress.XtraReports.UI

''' <summary>
''' Payments of extrajudicial obligations per third party. Plain form of its layout, which is not in
''' the repository: one row per PagosPorTerceroReporte with its main fields.
''' </summary>
Public Class rptPagosPorTercero
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")

    Public Sub New()
        Armar(Me, {subHeader}, {"Identificacion", "NombreTercero", "TotalObligaciones", "TotalValorObligaciones", "TotalPagadoGeneral", "TotalPendienteGeneral"}, {subFooter})
    End Sub

End Class
