' Builds DevExpress payroll reports: pay stubs in four layouts, a payroll summary and an income
' and withholding certificate, plus previews filled with demo data. The stub entry point picks a
' layout from the payroll parameters. Each layout attaches the shared payroll header as a
' subreport, and two layouts also attach the user footer. Each then binds the detail rows,
' optionally merged per concept by AgruparConceptos, and renders with CreateDocument. Preview
' methods feed a fixed demo session and demo rows through the same builders, then swap the header
' logo and render again.
Imports VelraRo
Imports RalteDex
Imports DevExpress.XtraReports.UI

Public Class ReportControllerNomina
    ''' <summary>
    ''' Maps ModeloDesprendible to a layout: 4 uses GetRptDesprendibleNomina_4, 2 uses _3, 3 uses
    ''' _Nuevo, and any other value, including 0 or 1, falls through to _2. The returned report has
    ''' already been rendered by the chosen builder.
    ''' </summary>
    Public Shared Function GetRptDesprendibleNomina(ByVal reportSesion As ReportSesionInfo, ByVal parametrosNomina As NominaParametros, ByVal oficinaActual As Oficina, ByVal listaNominasDetallados As List(Of ConsultaNominaDetallado), Optional agruparConceptos As Boolean = True) As DevExpress.XtraReports.UI.XtraReport
        Dim rpt As DevExpress.XtraReports.UI.XtraReport = Nothing

        Select Case parametrosNomina.ModeloDesprendible
            Case 4
                rpt = GetRptDesprendibleNomina_4(reportSesion, oficinaActual, listaNominasDetallados, agruparConceptos)
            Case 2
                rpt = GetRptDesprendibleNomina_3(reportSesion, oficinaActual, listaNominasDetallados, agruparConceptos)
            Case 3
                rpt = GetRptDesprendibleNomina_Nuevo(reportSesion, oficinaActual, listaNominasDetallados, agruparConceptos)
            Case Else
                rpt = GetRptDesprendibleNomina_2(reportSesion, oficinaActual, listaNominasDetallados, agruparConceptos)
        End Select

        Return rpt
    End Function

    ''' <summary>
    ''' Default layout. The header subreport gets the title and office, and the footer subreport
    ''' gets the session user's login and terminal, so reportSesion.Usuario must be set. Subreport
    ''' sources and the data source are assigned before CreateDocument, because the pages are
    ''' generated from whatever is set at that moment.
    ''' </summary>
    Public Shared Function GetRptDesprendibleNomina_2(ByVal reportSesion As ReportSesionInfo, ByVal oficinaActual As Oficina, ByVal listaNominasDetallado As List(Of ConsultaNominaDetallado), Optional agruparConceptos As Boolean = True) As DevExpress.XtraReports.UI.XtraReport
        Dim rptDesp As New MelnoLia.RptDespredible()

        Dim rptHeader As DevExpress.XtraReports.UI.XtraReport = ReportController.GetReporteCabeceraNomina("Desprendible Pago Nomina", reportSesion, oficinaActual)
        rptDesp.subPiePagina.ReportSource = ReportController.GetReportePiePaginaNomina(reportSesion.Usuario.Login, reportSesion.Usuario.Terminal)
        rptDesp.subHeader.ReportSource = rptHeader
        rptDesp.DataSource = ResolverConceptos(listaNominasDetallado, agruparConceptos)
        rptDesp.CreateDocument()
        Return rptDesp
    End Function

    ''' <summary>
    ''' Returns the input list itself when agrupar is False, otherwise the merged list, so the
    ''' caller's rows are not modified either way.
    ''' </summary>
    Private Shared Function ResolverConceptos(ByVal lista As List(Of ConsultaNominaDetallado), ByVal agrupar As Boolean) As List(Of ConsultaNominaDetallado)
        If agrupar Then
            Return AgruparConceptos(lista)
        End If
        Return lista
    End Function

    ''' <summary>
    ''' Merges rows that share liquidation, concept description, concept code, type and deduction
    ''' flag into one row. Key fields on the anonymous type make the grouping compare by value.
    ''' Cantidad and ValorPago are summed, and every other field, Porcentaje included, is copied
    ''' from the group's first row. Groups keep the order in which each key first appears. Example:
    ''' two overtime rows in liquidation 1 with Cantidad 4 and 4 and ValorPago 36685 and 36686
    ''' become one row with Cantidad 8 and ValorPago 73371.
    ''' </summary>
    Private Shared Function AgruparConceptos(ByVal lista As List(Of ConsultaNominaDetallado)) As List(Of ConsultaNominaDetallado)
        ' Null or empty input is returned as is, so a null list stays null instead of reaching
        ' GroupBy.
        If lista Is Nothing OrElse lista.Count = 0 Then Return lista


        Return lista.GroupBy(Function(x) New With {Key .Liquidacion = x.LiquidacionId, Key .Descripcion = x.DescripcionConcepto, Key .Concepto = x.Concepto, Key .Tipo = x.Tipo, Key .EsDeduccion = x.EsDeduccion}).
            Select(Function(g)
                       ' Identity, period, contract, bank and social security fields are not part
                       ' of the key, so if they differ inside a group only the first row's values
                       ' survive.
                       Dim r = g.First()
                       ' A new object is built instead of editing r, so the source rows keep their
                       ' original amounts.
                       Dim clon = New ConsultaNominaDetallado() With {
                        .Identificacion = r.Identificacion,
                        .NombreEmpleado = r.NombreEmpleado,
                        .PeriodoId = r.PeriodoId,
                        .PeriodoPago = r.PeriodoPago,
                        .Mes = r.Mes,
                        .Año = r.Año,
                        .LiquidacionId = r.LiquidacionId,
                        .DescripcionConcepto = r.DescripcionConcepto,
                        .Concepto = r.Concepto,
                        .Tipo = r.Tipo,
                        .Cantidad = g.Sum(Function(x) x.Cantidad),
                        .Porcentaje = r.Porcentaje,
                        .ValorPago = g.Sum(Function(x) x.ValorPago),
                        .EsDeduccion = r.EsDeduccion,
                        .TipoContrato = r.TipoContrato,
                        .FechaContrato = r.FechaContrato,
                        .Sueldo = r.Sueldo,
                        .BancoCodigo = r.BancoCodigo,
                        .BancoNumeroCuenta = r.BancoNumeroCuenta,
                        .BancoTipoCuenta = r.BancoTipoCuenta,
                        .Eps = r.Eps,
                        .Afp = r.Afp,
                        .Arl = r.Arl,
                        .Caja = r.Caja
                    }
                       Return clon
                   End Function).
                   ToList()
    End Function
    ''' <summary>
    ''' Same assembly as _2 but with the rptDesprendibleVer2 layout; the selector reaches it for
    ''' model 2.
    ''' </summary>
    Public Shared Function GetRptDesprendibleNomina_3(ByVal reportSesion As ReportSesionInfo, ByVal oficinaActual As Oficina, ByVal listaNominasDetallado As List(Of ConsultaNominaDetallado), Optional agruparConceptos As Boolean = True) As DevExpress.XtraReports.UI.XtraReport
        Dim rptDesp As New rptDesprendibleVer2()

        Dim rptHeader As DevExpress.XtraReports.UI.XtraReport = ReportController.GetReporteCabeceraNomina("Desprendible Pago Nomina", reportSesion, oficinaActual)
        rptDesp.subPiePagina.ReportSource = ReportController.GetReportePiePaginaNomina(reportSesion.Usuario.Login, reportSesion.Usuario.Terminal)
        rptDesp.subHeader.ReportSource = rptHeader
        rptDesp.DataSource = ResolverConceptos(listaNominasDetallado, agruparConceptos)
        rptDesp.CreateDocument()
        Return rptDesp
    End Function

    ''' <summary>
    ''' Layout reached for model 3. Only the header subreport is assigned before binding and
    ''' rendering.
    ''' </summary>
    Public Shared Function GetRptDesprendibleNomina_Nuevo(ByVal reportSesion As ReportSesionInfo, ByVal oficinaActual As Oficina, ByVal listaNominasDetallado As List(Of ConsultaNominaDetallado), Optional agruparConceptos As Boolean = True) As DevExpress.XtraReports.UI.XtraReport
        Dim rptDesp As New RptDesprendible3()

        Dim rptHeader As DevExpress.XtraReports.UI.XtraReport = ReportController.GetReporteCabeceraNomina("Desprendible Pago Nomina", reportSesion, oficinaActual)
        rptDesp.subHeader.ReportSource = rptHeader
        rptDesp.DataSource = ResolverConceptos(listaNominasDetallado, agruparConceptos)
        rptDesp.CreateDocument()
        Return rptDesp
    End Function

    ''' <summary>
    ''' Layout reached for model 4, assembled the same way as _Nuevo with the RptDesprendible4
    ''' design.
    ''' </summary>
    Public Shared Function GetRptDesprendibleNomina_4(ByVal reportSesion As ReportSesionInfo, ByVal oficinaActual As Oficina, ByVal listaNominasDetallado As List(Of ConsultaNominaDetallado), Optional agruparConceptos As Boolean = True) As DevExpress.XtraReports.UI.XtraReport
        Dim rptDesp As New RptDesprendible4()

        Dim rptHeader As DevExpress.XtraReports.UI.XtraReport = ReportController.GetReporteCabeceraNomina("Desprendible Pago Nomina", reportSesion, oficinaActual)
        rptDesp.subHeader.ReportSource = rptHeader
        rptDesp.DataSource = ResolverConceptos(listaNominasDetallado, agruparConceptos)
        rptDesp.CreateDocument()
        Return rptDesp
    End Function

    ''' <summary>
    ''' Renders a sample stub for the given model without real payroll data. It uses the demo
    ''' session and its office, a parameter object carrying only the model, and five demo rows.
    ''' Grouping keeps all five rows because each row has a distinct concept. The header logo is
    ''' replaced afterwards.
    ''' </summary>
    Public Shared Function GetRptDesprendiblePreview(ByVal modelo As Byte) As DevExpress.XtraReports.UI.XtraReport
        Dim sesion = SesionDemo()
        Dim params As New NominaParametros With {.ModeloDesprendible = modelo}
        Dim reporte = GetRptDesprendibleNomina(sesion, params, sesion.Oficina, DatosDemo())
        PonerLogoPeldenix(reporte)
        Return reporte
    End Function

    ''' <summary>
    ''' Fixed sample company and office. Usuario is a newly created object, so the footer shows
    ''' whatever login and terminal a new Usuario holds, and the token and API URL are empty.
    ''' </summary>
    Private Shared Function SesionDemo() As ReportSesionInfo
        Return New ReportSesionInfo() With {
            .Empresa = New Empresa() With {
                .Codigo = 0,
                .Nombre = "EMPRESA EJEMPLO",
                .TipoPersona = "J",
                .Nit = 900123456,
                .DigitoVerificacion = 7,
                .ResponsableIVA = True,
                .ClasificacionIVA = 2
            },
            .Oficina = New Oficina() With {
                .Codigo = 0,
                .Nombre = "Sede Principal",
                .Direccion = "Calle 100 # 10-20",
                .Telefono1 = "601 0000000",
                .Telefono2 = "",
                .Ciudad = "Bogotá D.C.",
                .UsaLogoEmpresa = True,
                .DetalleComercial = ""
            },
            .Usuario = New Usuario(),
            .FechaTrabajo = Date.Today,
            .token = "",
            .UrlPeldenixApiHosted = ""
        }
    End Function

    ''' <summary>
    ''' Searches the whole report tree for the control named subHeader. If that control's source is
    ''' the payroll header design, the left logo is replaced with the embedded resource image; any
    ''' other case leaves the report unchanged.
    ''' </summary>
    Private Shared Sub PonerLogoPeldenix(reporte As DevExpress.XtraReports.UI.XtraReport)
        Dim subHeader = TryCast(reporte.FindControl("subHeader", True), DevExpress.XtraReports.UI.XRSubreport)
        If subHeader Is Nothing Then Return
        Dim header = TryCast(subHeader.ReportSource, rptCabeceraNomina)
        If header Is Nothing Then Return
        ' ImageUrl is cleared so the logo comes from the assigned Image rather than from a URL.
        header.LogoIzquierda.ImageUrl = ""
        header.LogoIzquierda.Image = My.Resources.LogoPeldenixFlat
        ' The builder already rendered the pages, so they are regenerated to show the new logo.
        reporte.CreateDocument()
    End Sub

    Private Shared Function DatosDemo() As List(Of ConsultaNominaDetallado)
        ' Builds one row for employee 1234567890 in liquidation 1 of the current month and year.
        ' Only description, concept, type, quantity, value and deduction flag vary, and
        ' BancoCodigo and Porcentaje are left unset.
        Dim fila = Function(desc As String, concepto As String, tipo As String, cantidad As Decimal, valor As Decimal, esDeduccion As Boolean) New ConsultaNominaDetallado() With {
            .Identificacion = 1234567890,
            .NombreEmpleado = "EMPLEADO DE EJEMPLO",
            .PeriodoId = 1,
            .PeriodoPago = "Mensual",
            .Mes = Date.Today.Month,
            .Año = Date.Today.Year,
            .LiquidacionId = 1,
            .DescripcionConcepto = desc,
            .Concepto = concepto,
            .Tipo = tipo,
            .Cantidad = cantidad,
            .ValorPago = valor,
            .EsDeduccion = esDeduccion,
            .TipoContrato = "Término Indefinido",
            .FechaContrato = New Date(Date.Today.Year - 1, 1, 15),
            .Sueldo = 1750905,
            .BancoNumeroCuenta = "1234567890",
            .BancoTipoCuenta = "Ahorros",
            .Eps = "EPS Ejemplo",
            .Afp = "AFP Ejemplo",
            .Arl = "ARL Ejemplo",
            .Caja = "Caja Ejemplo"
        }
        ' Three earnings and two deductions with distinct concept codes. Earnings total 1750905 +
        ' 249095 + 73371 = 2073371, and deductions total 70036 + 70036 = 140072.
        Return New List(Of ConsultaNominaDetallado) From {
            fila("Salario Básico", "001", "Devengado", 30, 1750905, False),
            fila("Auxilio de Transporte", "002", "Devengado", 30, 249095, False),
            fila("Horas Extra Diurnas", "003", "Devengado", 8, 73371, False),
            fila("Salud Empleado", "101", "Deducción", 1, 70036, True),
            fila("Pensión Empleado", "102", "Deducción", 1, 70036, True)
        }
    End Function

    ''' <summary>
    ''' Binds the certificate list directly to the layout and renders it, with no header or footer
    ''' subreport and no grouping.
    ''' </summary>
    Public Shared Function GetRptCertificadoIngresos(ByVal listaCertificados As List(Of CertificadoIngresosRetenciones)) As DevExpress.XtraReports.UI.XtraReport

        Dim rptCert As New RptCertificadoIngresos With {
            .DataSource = listaCertificados
        }

        rptCert.CreateDocument()
        Return rptCert
    End Function

    ''' <summary>
    ''' Builds sample certificate options for the previous calendar year from the demo company and
    ''' office, then overrides the payer name and the department and municipality codes. It passes
    ''' ArmarCertificados one demo employee with the same identification and contract date as the
    ''' demo rows.
    ''' </summary>
    Public Shared Function GetRptCertificadoIngresosPreview() As DevExpress.XtraReports.UI.XtraReport
        Dim sesion = SesionDemo()
        Dim opciones = OpcionesCertificado.DesdeSesion(sesion.Empresa, sesion.Oficina, Date.Today.Year - 1)
        opciones.NombrePagador = "NOMBRE DEL PAGADOR"
        opciones.CodigoDepartamento = "11"
        opciones.CodigoMunicipio = "001"

        Dim empleado = New NominaEmpleado() With {
            .Identificacion = 1234567890,
            .TipoIdentificacion = 13,
            .PrimerNombre = "EMPLEADO",
            .SegundoNombre = "DE",
            .PrimerApellido = "EJEMPLO",
            .SegundoApellido = "PELDENIX",
            .FechaContrato = New Date(Date.Today.Year - 1, 1, 15)
        }

        Return GetRptCertificadoIngresos(CertificadoIngresosRetenciones.ArmarCertificados(DatosDemoCertificado(), {empleado}.ToList(), opciones))
    End Function

    Private Shared Function DatosDemoCertificado() As List(Of ConsultaNominaDetallado)
        Dim añoAnterior As Integer = Date.Today.Year - 1
        ' Every row uses the same employee and the previous year. PeriodoId and LiquidacionId both
        ' equal the month, so each month is its own liquidation.
        Dim fila = Function(mes As Integer, desc As String, concepto As String, tipo As String, valor As Decimal, esDeduccion As Boolean) New ConsultaNominaDetallado() With {
            .Identificacion = 1234567890,
            .NombreEmpleado = "EMPLEADO DE EJEMPLO PELDENIX",
            .PeriodoId = mes,
            .Mes = mes,
            .Año = añoAnterior,
            .LiquidacionId = mes,
            .DescripcionConcepto = desc,
            .Concepto = concepto,
            .Tipo = tipo,
            .Cantidad = 1,
            .ValorPago = valor,
            .EsDeduccion = esDeduccion
        }
        Dim lista = New List(Of ConsultaNominaDetallado)
        ' Six recurring rows per month over 12 months give 72 rows: three earnings and three
        ' deductions.
        For mes As Integer = 1 To 12
            lista.Add(fila(mes, "Sueldo Basico", "Sueldo", "SalarioBase", 1750905, False))
            lista.Add(fila(mes, "Auxilio de Transporte", "AuxilioTransporte", "Subsidio", 200000, False))
            lista.Add(fila(mes, "Horas Extras Diurnas", "HED", "HED", 73371, False))
            lista.Add(fila(mes, "Aportes Salud", "Salud", "Parafiscal", 70036, True))
            lista.Add(fila(mes, "Aportes Pensión", "Pension", "Parafiscal", 70036, True))
            lista.Add(fila(mes, "Libranza Banco", "Libranza", "", 150000, True))
        Next
        ' One-off rows add the service bonus in June and December, and vacation, severance
        ' deposit, severance interest and income tax withholding in December, bringing the list to
        ' 78 rows.
        lista.Add(fila(6, "Prima de Servicios", "Prima", "Salarial", 975452, False))
        lista.Add(fila(12, "Prima de Servicios", "Prima", "Salarial", 975452, False))
        lista.Add(fila(12, "Vacaciones Disfrutadas", "Vacaciones", "", 729543, False))
        lista.Add(fila(12, "Cesantias Consignadas al Fondo", "Cesantías", "Consignada", 1950904, False))
        lista.Add(fila(12, "Intereses de Cesantias", "Cesantías", "Intereses", 234108, False))
        lista.Add(fila(12, "Retencion en la Fuente", "RetencionFuente", "ConceptoPersonalizadoDeduccion", 310000, True))
        Return lista
    End Function

    ''' <summary>
    ''' Binds the detail rows as received, without AgruparConceptos, under the header titled Resumen
    ''' Nomina plus the user footer.
    ''' </summary>
    Public Shared Function GetRptResumenNomina(ByVal reportSesion As ReportSesionInfo, ByVal oficinaActual As Oficina, ByVal listaNominasDetallado As List(Of ConsultaNominaDetallado)) As DevExpress.XtraReports.UI.XtraReport
        Dim rptDesp As New rptResumenNomina

        Dim rptHeader As DevExpress.XtraReports.UI.XtraReport = ReportController.GetReporteCabeceraNomina("Resumen Nomina", reportSesion, oficinaActual)
        rptDesp.subPiePagina.ReportSource = ReportController.GetReportePiePaginaNomina(reportSesion.Usuario.Login, reportSesion.Usuario.Terminal)
        rptDesp.subHeader.ReportSource = rptHeader
        rptDesp.DataSource = listaNominasDetallado
        rptDesp.CreateDocument()
        Return rptDesp
    End Function

End Class
