' Builds the procedure step-history report: a new rptHistorialTramite gets the shared header and a
' footer with the session user's login and terminal. It is then bound to the given history rows
' and has its pages generated by CreateDocument before being returned.
Imports SolvoTra

Public Class ReportControllerTramite

    Public Shared Function ImprimirHistorialTramite(ReportSesion As ReportSesionInfo, datosReporte As List(Of TramitePasosHistorial)) As DevExpress.XtraReports.UI.XtraReport
        Dim report As New rptHistorialTramite
        report.subHeader.ReportSource = ReportController.GetReporteCabecera("", ReportSesion, True, Nothing, TipoLogoReporte.LogoEmpresa, TipoLogoReporte.Automatico, Nothing)
        report.subFooter.ReportSource = ReportController.GetReportePiePagina(ReportSesion.Usuario.Login, ReportSesion.Usuario.Terminal, Nothing)
        report.DataSource = datosReporte
        report.CreateDocument()
        Return report
    End Function

End Class
