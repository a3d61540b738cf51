Imports VelraRo
Imports ElreNor

''' <summary>
''' Portfolio reports of frmCuentaCPEstadoCartera by salesperson and by municipality, with the options of
''' the general status report (GetRptCuentaCPEstadoCartera): cut type, third-party and account ranges,
''' due filter, address and account state. The layouts have no instalment column, so mostrarCuotasYEst
''' changes nothing there. CreaDocumentoCarteraMultiple is the general status report itself.
''' </summary>
Public Class ReportesDocumentos

    ''' <summary>
    ''' Filters the list, then builds the salesperson layout with the filtered rows, and puts the
    ''' filter text in the header. tipoCorte and the three flags then set labels and visibility
    ''' before the pages are built.
    ''' </summary>
    Public Shared Function CarteraVendedores(tercero As String, informesSeparados As Boolean, tipoCorte As String, nitDesde As String, nitHasta As String,
                                             cuentaDesde As String, cuentaHasta As String, incluyeTodasOficinas As Boolean, todos As Boolean, vencidas As Boolean,
                                             porVencer As Boolean, entreFechas As Boolean, fechaDesde As Date, fechaHasta As Date, conDireccion As Boolean,
                                             mostrarCuotasYEst As Boolean, conObservaciones As Boolean, conEstadoCuenta As Boolean, agruparPor As String,
                                             listaEstadoCartera As List(Of SaldosDetalles), reportSesion As ReportSesionInfo) As DevExpress.XtraReports.UI.XtraReport
        ' Starts empty and is filled ByRef by FiltrarCartera, so the header call below must come
        ' after the filter call to get the due filter and range text.
        Dim valorParametros As String = ""
        listaEstadoCartera = FiltrarCartera(listaEstadoCartera, todos, vencidas, porVencer, entreFechas, fechaDesde, fechaHasta, nitDesde, nitHasta, cuentaDesde, cuentaHasta, valorParametros)
        Dim reporte As rptCarteraVendedor = ReportControllerContabilidad.GetRptCarteraVendedor(reportSesion, listaEstadoCartera, cuentaDesde, cuentaHasta, conObservaciones, agruparPor, informesSeparados, incluyeTodasOficinas)
        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera("Informe General de Cartera por Vendedor", reportSesion, True, valorParametros, TipoLogoReporte.LogoEmpresa, TipoLogoReporte.Automatico, Nothing)
        ' Only the exact value "C" gives the portfolio label. Any other value, such as "P" or an
        ' empty string, gives the payables label.
        reporte.lbTipoCPTotal.Text = IIf(tipoCorte = "C", "Total cartera:", "Total cuentas por pagar:")
        ' With no address, both the third-party and the account address labels are hidden.
        If conDireccion = False Then
            reporte.lbDireccionTercero.Visible = False
            reporte.lbDireccionCuenta.Visible = False
        End If
        ' Without the account state, its title and the overdue text label are hidden together.
        If conEstadoCuenta = False Then
            reporte.titleCartera.Visible = False
            reporte.lbTextoVencido.Visible = False
        End If
        ' Built after every label and visibility change, so the pages reflect them.
        reporte.CreateDocument()
        Return reporte
    End Function

    ''' <summary>
    ''' The municipality form of the salesperson report, with the same filtering and header steps.
    ''' It has no separate-reports option, and conDireccion hides only the third-party address
    ''' label.
    ''' </summary>
    Public Shared Function CreaDocumentoCarteraMunicipios(nitDesde As String, nitHasta As String, cuentaDesde As String, cuentaHasta As String, incluyeTodasOficinas As Boolean,
                                                          todos As Boolean, vencidas As Boolean, tipoCorte As String, porVencer As Boolean, entreFechas As Boolean,
                                                          fechaDesde As Date, fechaHasta As Date, conDireccion As Boolean, mostrarCuotasYEst As Boolean,
                                                          conObservaciones As Boolean, conEstadoCuenta As Boolean, agruparPor As String,
                                                          listaEstadoCartera As List(Of SaldosDetalles), reportSesion As ReportSesionInfo) As DevExpress.XtraReports.UI.XtraReport
        Dim valorParametros As String = ""
        listaEstadoCartera = FiltrarCartera(listaEstadoCartera, todos, vencidas, porVencer, entreFechas, fechaDesde, fechaHasta, nitDesde, nitHasta, cuentaDesde, cuentaHasta, valorParametros)
        Dim reporte As rptCarteraMunicipio = ReportControllerContabilidad.GetRptCarteraMunicipio(reportSesion, listaEstadoCartera, cuentaDesde, cuentaHasta, conObservaciones, agruparPor, incluyeTodasOficinas)
        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera("Informe General de Cartera Por Municipio", reportSesion, True, valorParametros, TipoLogoReporte.LogoEmpresa, TipoLogoReporte.Automatico, Nothing)
        ' As in the salesperson report, any tipoCorte other than "C" gives the payables label.
        reporte.lbTipoCPTotal.Text = IIf(tipoCorte = "C", "Total cartera:", "Total cuentas por pagar:")
        If conDireccion = False Then
            reporte.lbDireccionTercero.Visible = False
        End If
        ' Built only after the address label is set, so the pages include that change.
        reporte.CreateDocument()
        Return reporte
    End Function

    ''' <summary>
    ''' The general status report of the portfolio (GetRptCuentaCPEstadoCartera) with these options.
    ''' </summary>
    Public Shared Function CreaDocumentoCarteraMultiple(nitDesde As String, nitHasta As String, cuentaDesde As String, cuentaHasta As String, incluyeTodasOficinas As Boolean,
                                                        todos As Boolean, vencidas As Boolean, tipoCorte As String, porVencer As Boolean, entreFechas As Boolean,
                                                        fechaDesde As Date, fechaHasta As Date, conDireccion As Boolean, mostrarCuotasYEst As Boolean,
                                                        conObservaciones As Boolean, conEstadoCuenta As Boolean, agruparPor As String,
                                                        listaEstadoCartera As List(Of SaldosDetalles), reportSesion As ReportSesionInfo) As DevExpress.XtraReports.UI.XtraReport
        ' No FiltrarCartera call here. The unfiltered list and every option are handed to
        ' GetRptCuentaCPEstadoCartera as they are.
        Return ReportControllerContabilidad.GetRptCuentaCPEstadoCartera(reportSesion, todos, vencidas, porVencer, entreFechas, cuentaDesde, cuentaHasta, nitDesde, nitHasta, listaEstadoCartera, tipoCorte, fechaDesde, fechaHasta, conEstadoCuenta, agruparPor, mostrarCuotasYEst, conDireccion, conObservaciones, incluyeTodasOficinas)
    End Function

    ''' <summary>
    ''' The due filters are checked in the order of GetRptCuentaCPEstadoCartera; the first one set decides.
    ''' The dates count only for "vencen entre", and both limits are strict.
    ''' </summary>
    Private Shared Function FiltrarCartera(lista As List(Of SaldosDetalles), todos As Boolean, vencidas As Boolean, porVencer As Boolean, entreFechas As Boolean,
                                           fechaDesde As Date, fechaHasta As Date, nitDesde As String, nitHasta As String, cuentaDesde As String,
                                           cuentaHasta As String, ByRef valorParametros As String) As List(Of SaldosDetalles)
        If todos = True Then
            valorParametros = "TODOS LOS ESTADOS" & vbCrLf
        ElseIf vencidas = True Then
            valorParametros = "SOLO LOS VENCIDOS" & vbCrLf
            ' Example: with vencidas and porVencer both True, only this branch runs, so only
            ' overdue rows remain.
            lista = lista.Where(Function(s) s.Vencido = True).ToList
        ElseIf porVencer = True Then
            valorParametros = "SOLO POR VENCER" & vbCrLf
            lista = lista.Where(Function(s) s.Vencido = False).ToList
        ElseIf entreFechas = True Then
            valorParametros = "VENCEN ENTRE  " & fechaDesde.ToString("dd/MM/yyyy") & " - " & fechaHasta.ToString("dd/MM/yyyy") & vbCrLf
            ' Example: with limits 01/03/2024 and 31/03/2024, a row due 15/03 stays, while rows
            ' due exactly on 01/03 or 31/03 are dropped.
            lista = lista.Where(Function(s) s.FechaVence > fechaDesde And s.FechaVence < fechaHasta).ToList
        End If
        ' Always appended, even when the ranges are empty, so the header always shows the four
        ' range captions.
        valorParametros = valorParametros & "Cuenta Desde:  " & cuentaDesde & "  Cuenta Hasta:  " & cuentaHasta & "  Nit Desde:  " & nitDesde & "  Nit Hasta:  " & nitHasta
        Return lista
    End Function

End Class
