' Builds DevExpress treasury reports from row lists that the caller has already queried, with one
' shared function per report layout. Every function runs the same steps on a new report instance:
' it attaches the common header subreport from ReportController.GetReporteCabecera, attaches the
' footer showing the session user's login and terminal, binds the list as DataSource and calls
' CreateDocument. Nothing is stored between calls, so each call yields an independent report. The
' data source has to be bound before CreateDocument, because page generation reads the rows at
' that moment.
Imports ElreNor

Public Class ReportControllerTesoreria

    Public Shared Function ImprimirCuentaBancaria(ReportSesion As ReportSesionInfo, datosReporte As List(Of CuentaBancariaVista)) As DevExpress.XtraReports.UI.XtraReport
        Dim report As New rptCuentasBancarias
        ' The header gets an empty title and Nothing as its parameter text, with the LogoEmpresa
        ' and Automatico logo options, so no filter summary is printed under it.
        report.subHeader.ReportSource = ReportController.GetReporteCabecera("", ReportSesion, True, Nothing, TipoLogoReporte.LogoEmpresa, TipoLogoReporte.Automatico, Nothing)
        report.subFooter.ReportSource = ReportController.GetReportePiePagina(ReportSesion.Usuario.Login, ReportSesion.Usuario.Terminal, Nothing)
        report.DataSource = datosReporte
        ' CreateDocument generates the pages now, so the caller receives a report whose pages
        ' already exist; changing DataSource afterwards would require generating the document
        ' again.
        report.CreateDocument()
        Return report
    End Function

    ''' <summary>
    ''' Takes the same CuentaBancariaVista rows as ImprimirCuentaBancaria; only the layout differs,
    ''' rptBancosCuentas instead of rptCuentasBancarias.
    ''' </summary>
    Public Shared Function ImprimirBancosCuentas(ReportSesion As ReportSesionInfo, datosReporte As List(Of CuentaBancariaVista)) As DevExpress.XtraReports.UI.XtraReport
        Dim report As New rptBancosCuentas
        report.subHeader.ReportSource = ReportController.GetReporteCabecera("", ReportSesion, True, Nothing, TipoLogoReporte.LogoEmpresa, TipoLogoReporte.Automatico, Nothing)
        report.subFooter.ReportSource = ReportController.GetReportePiePagina(ReportSesion.Usuario.Login, ReportSesion.Usuario.Terminal, Nothing)
        report.DataSource = datosReporte
        report.CreateDocument()
        Return report
    End Function

    Public Shared Function ImprimirChequeras(ReportSesion As ReportSesionInfo, datosReporte As List(Of ChequeraDTO)) As DevExpress.XtraReports.UI.XtraReport
        Dim report As New rptChequeraBanco
        report.subHeader.ReportSource = ReportController.GetReporteCabecera("", ReportSesion, True, Nothing, TipoLogoReporte.LogoEmpresa, TipoLogoReporte.Automatico, Nothing)
        report.subFooter.ReportSource = ReportController.GetReportePiePagina(ReportSesion.Usuario.Login, ReportSesion.Usuario.Terminal, Nothing)
        report.DataSource = datosReporte
        report.CreateDocument()
        Return report
    End Function

    ''' <summary>
    ''' Reuses the rptChequeraBanco layout from ImprimirChequeras but binds BancoAgrupado rows
    ''' instead of ChequeraDTO rows, so the layout's field bindings are resolved against that type.
    ''' </summary>
    Public Shared Function ImprimirChequerasBancos(ReportSesion As ReportSesionInfo, datosReporte As List(Of BancoAgrupado)) As DevExpress.XtraReports.UI.XtraReport
        Dim report As New rptChequeraBanco
        report.subHeader.ReportSource = ReportController.GetReporteCabecera("", ReportSesion, True, Nothing, TipoLogoReporte.LogoEmpresa, TipoLogoReporte.Automatico, Nothing)
        report.subFooter.ReportSource = ReportController.GetReportePiePagina(ReportSesion.Usuario.Login, ReportSesion.Usuario.Terminal, Nothing)
        report.DataSource = datosReporte
        report.CreateDocument()
        Return report
    End Function

    Public Shared Function ImprimirHistorialPagosObligacion(ReportSesion As ReportSesionInfo, datosReporte As List(Of ObligacionConPagosReporte)) As DevExpress.XtraReports.UI.XtraReport
        Dim report As New rptHistorialPagosObligacion
        report.subHeader.ReportSource = ReportController.GetReporteCabecera("", ReportSesion, True, Nothing, TipoLogoReporte.LogoEmpresa, TipoLogoReporte.Automatico, Nothing)
        report.subFooter.ReportSource = ReportController.GetReportePiePagina(ReportSesion.Usuario.Login, ReportSesion.Usuario.Terminal, Nothing)
        report.DataSource = datosReporte
        report.CreateDocument()
        Return report
    End Function

    Public Shared Function ImprimirPagosPorTercero(ReportSesion As ReportSesionInfo, datosReporte As List(Of PagosPorTerceroReporte)) As DevExpress.XtraReports.UI.XtraReport
        Dim report As New rptPagosPorTercero
        report.subHeader.ReportSource = ReportController.GetReporteCabecera("", ReportSesion, True, Nothing, TipoLogoReporte.LogoEmpresa, TipoLogoReporte.Automatico, Nothing)
        report.subFooter.ReportSource = ReportController.GetReportePiePagina(ReportSesion.Usuario.Login, ReportSesion.Usuario.Terminal, Nothing)
        report.DataSource = datosReporte
        report.CreateDocument()
        Return report
    End Function

    Public Shared Function ImprimirObligacionesExt(ReportSesion As ReportSesionInfo, datosReporte As List(Of ObligacionExtrajudicial)) As DevExpress.XtraReports.UI.XtraReport
        Dim report As New rptObligacionesExt
        report.subHeader.ReportSource = ReportController.GetReporteCabecera("", ReportSesion, True, Nothing, TipoLogoReporte.LogoEmpresa, TipoLogoReporte.Automatico, Nothing)
        report.subFooter.ReportSource = ReportController.GetReportePiePagina(ReportSesion.Usuario.Login, ReportSesion.Usuario.Terminal, Nothing)
        report.DataSource = datosReporte
        report.CreateDocument()
        Return report
    End Function

    ''' <summary>
    ''' Built the same way as the other functions here; any selection of which obligations are due
    ''' happens before the list reaches this method, since it is bound unchanged.
    ''' </summary>
    Public Shared Function ImprimirObligacionesVencer(ReportSesion As ReportSesionInfo, datosReporte As List(Of ObligacionesVencerReporte)) As DevExpress.XtraReports.UI.XtraReport
        Dim report As New rptObligacionesVencer
        report.subHeader.ReportSource = ReportController.GetReporteCabecera("", ReportSesion, True, Nothing, TipoLogoReporte.LogoEmpresa, TipoLogoReporte.Automatico, Nothing)
        report.subFooter.ReportSource = ReportController.GetReportePiePagina(ReportSesion.Usuario.Login, ReportSesion.Usuario.Terminal, Nothing)
        report.DataSource = datosReporte
        report.CreateDocument()
        Return report
    End Function

End Class
