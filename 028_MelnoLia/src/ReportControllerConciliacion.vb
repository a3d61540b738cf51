' Builds the bank reconciliation report. It uses a header with the company logo and an empty title
' and a footer subreport showing the user's login and terminal. It then binds the reconciliation
' rows and generates the document.
Imports DevExpress.XtraReports.UI
Public Class ReportControllerConciliacion
    Public Shared Function ImprimirConciliacionCompleta(ReportSesion As ReportSesionInfo, datosReporte As List(Of PeldenixApiConciliacionBancaria.ReporteConciliacion)) As DevExpress.XtraReports.UI.XtraReport
        Dim rpt As New rptConciliacionBancaria

        rpt.subHeader.ReportSource = ReportController.GetReporteCabecera("", ReportSesion, True, Nothing, TipoLogoReporte.LogoEmpresa, TipoLogoReporte.Automatico, Nothing)
        rpt.subFooter.ReportSource = ReportController.GetReportePiePagina(ReportSesion.Usuario.Login, ReportSesion.Usuario.Terminal, Nothing)

        rpt.DataSource = datosReporte
        rpt.CreateDocument()

        Return rpt

    End Function
End Class
