Imports DevExpress.DataAccess.ObjectBinding
Imports DevExpress.XtraReports.UI
Imports MelnoLia
Imports Xunit

''' <summary>
''' One test per report job of MelnoLia, run with the DevExpress
''' stand-in: the builder's report, its data source, parameters and bound fields.
''' </summary>
Public Class ReportesTests

    <Fact>
    Public Sub Plumbing_CabeceraPieYErrores()
        ' With False and an empty string as the last two arguments, the header shows the company,
        ' the office and the title passed in, and hides the parameters label; the test reads the
        ' three labels joined by "|" so one assertion checks them all.
        Dim cab = DirectCast(ReportController.GetReporteCabecera("Balance", Sesion(), False, ""), rptCabecera)
        Assert.Equal("Empresa Demo|Centro|Balance", String.Join("|", cab.lbNombreEmpresa.Text, cab.lbNombreOficina.Text, cab.lbNombreInforme.Text))
        Assert.False(cab.lbParametrosInforme.Visible)
        ' The footer takes user, terminal and module in that order, and each value lands unchanged
        ' in its own label.
        Dim pie = DirectCast(ReportController.GetReportePiePagina("ana", "PC1", "Contabilidad"), rptPiePagina)
        Assert.Equal("ana PC1 Contabilidad", String.Join(" ", pie.lbUsuario.Text, pie.lbPc.Text, pie.LbModuloPeldenix.Text))

        ' An error response built from one message is what the error report turns into rows.
        Dim resp = VelraRo.ApiResponse.CreateErrorResponse("Factura 7 rechazada")
        ' GetReporteErrores returns a task, read here with .Result; the report binds through its
        ' own ObjectDataSource1, which is also its DataSource, and that source holds exactly one
        ' ReporteError carrying the response's detail text.
        Dim rep = DirectCast(ReportController.GetReporteErrores(resp).Result, rptErrores)
        Assert.Same(rep.ObjectDataSource1, rep.DataSource)
        Assert.Equal("Factura 7 rechazada", DirectCast(rep.ObjectDataSource1.DataSource, List(Of VelraRo.ReporteError)).Single.TextoError)
    End Sub

    <Fact>
    Public Sub Contabilidad_BalancePruebaPorCentroDeCostos()
        ' Both rows carry the same debit of 50.5 at levels 1 and 2; the expected debit total is
        ' 50.50, not 101, so the two levels are not both added into the total.
        Dim lista As New List(Of ElreNor.BalancesPrueba) From {
            New ElreNor.BalancesPrueba With {.Cuenta = "1", .Nivel = 1, .SA = 100, .DB = 50.5D, .CR = 20, .SF = 130.5D},
            New ElreNor.BalancesPrueba With {.Cuenta = "11", .Nivel = 2, .SA = 100, .DB = 50.5D, .CR = 20, .SF = 130.5D}}
        ' Passing "CentroCostos" as the grouping makes both the cost-centre group band and the
        ' third-party detail band visible.
        Dim rpt = DirectCast(ReportControllerContabilidad.GetRptBalancePrueba("2", "1", "9", "01/03/2025", "31/03/2025", lista, "CentroCostos", Sesion()), rptBalancePrueba)
        ' The list given is the very object inside the ObjectDataSource, not a copy.
        Assert.Same(lista, DirectCast(rpt.DataSource, ObjectDataSource).DataSource)
        Assert.True(rpt.GrpCentroCosto.Visible AndAlso rpt.DetailTercero.Visible)
        ' Swapping the comma for a point keeps the check independent of the culture's decimal
        ' separator.
        Assert.Equal("50.50", rpt.lbTotalDB.Text.Replace(",", "."))
        Assert.Contains("Balance de Prueba", Cabecera(rpt.subHeader))
    End Sub

    ''' <summary>The listing of movements per third party keeps only the accounts of the third party asked for.</summary>
    <Fact>
    Public Sub Contabilidad_MovimientosTerceroFiltraElTercero()
        ' Two balances for the same account that differ only in the third party, 7 and 8.
        Dim lista As New List(Of ElreNor.SaldosAuxiliares) From {
            New ElreNor.SaldosAuxiliares With {.Cuenta = "1305", .Tercero = 7, .Movimientos = New List(Of ElreNor.MovimientoAuxiliar)},
            New ElreNor.SaldosAuxiliares With {.Cuenta = "1305", .Tercero = 8, .Movimientos = New List(Of ElreNor.MovimientoAuxiliar)}}
        ' Unlike the trial balance, this report's DataSource is a plain list, already filtered to
        ' the third party passed as Tercero.
        Dim rpt = ReportControllerContabilidad.GetRptMovimientosTercero(lista, "Movimientos", "1", "9", "01/03/2025", "31/03/2025", Sesion(), Tercero:=8)
        Assert.Equal(8, DirectCast(rpt.DataSource, List(Of ElreNor.SaldosAuxiliares)).Single.Tercero)
    End Sub

    <Fact>
    Public Sub Documentos_TrasladoDeMercancia()
        ' The first line supplies the source document and the office names; the second, with
        ' TipoComp "TE" and SecComp 9, supplies the destination document.
        Dim lineas As New List(Of ZalvaBex.TrasladoInventario) From {
            New ZalvaBex.TrasladoInventario With {.Oficina = 1, .OficinaOrigen = "1", .OficinaDestino = "2", .TipoComp = "TR", .IdTipoComp = 1, .SecComp = 42,
                                                  .OficinaOrigenNombre = "Norte", .OficinaDestinoNombre = "Sur", .ValorC = 1500, .Usuario = "ana"},
            New ZalvaBex.TrasladoInventario With {.Oficina = 2, .OficinaOrigen = "1", .OficinaDestino = "2", .TipoComp = "TE", .IdTipoComp = 1, .SecComp = 9, .ValorC = 1500}}
        Dim rpt = DirectCast(ReportControllerFacturacion.GetRptTrasladoInventario(lineas, Sesion(), "N"), rptTrasladoInventario)
        ' Document numbers are built as type, dash, IdTipoComp, two spaces and the sequence padded
        ' to six digits: TR, 1 and 42 give "TR-1  000042", and TE, 1 and 9 give "TE-1  000009".
        Assert.Equal("TR-1  000042|TE-1  000009|Norte|Sur", String.Join("|", rpt.lbDocNo.Text, rpt.lbDocumentoDestino.Text, rpt.lbOficinaOrigen.Text, rpt.lbOficinaDestino.Text))
        ' Both lines have ValorC 1500 and the amount in words reads fifteen hundred, not three
        ' thousand, in upper case and wrapped in parentheses.
        Assert.Equal("( MIL QUINIENTOS PESOS )", Control(Of XRLabel)(rpt, "lbValorEnLetras").Text)
        ' A watermark image is set on the transfer report.
        Assert.NotNull(rpt.Watermark.Image)
        Assert.Same(lineas, rpt.DataSource)
    End Sub

    ''' <summary>The POS receipt's payment subreport lists every Otros row; its subtotal adds up only the payment methods (Clase FP).</summary>
    <Fact>
    Public Sub Documentos_ReciboPosFormasDePago()
        ' The receipt needs a Comprobante object on the document, given here with only its
        ' description.
        Dim doc As New ZalvaBex.DocumentoInventarioConsulta With {.ObjetoComprobante = New ElreNor.Comprobante With {.DescripcionComprobante = "Factura"}}
        ' One payment method (Clase "FP") of 1000 and one withholding (Clase "R") of 25 go into
        ' the same Otros collection.
        doc.Otros.Add(New ZalvaBex.DocumentoOtros With {.Clase = "FP", .Nombre = "Efectivo", .Valor = 1000})
        doc.Otros.Add(New ZalvaBex.DocumentoOtros With {.Clase = "R", .Nombre = "Retefuente", .Valor = 25})
        Dim rpt = ReportControllerFacturacion.GetRptFacturaPos8(doc, Sesion())
        Dim pagos = DirectCast(Control(Of XRSubreport)(rpt, "subFormasPago").ReportSource, RptFacturaPos8FormasPago)
        ' The payment subreport lists both Otros rows in the order they were added, whatever their
        ' Clase.
        Assert.Equal("Efectivo|Retefuente", String.Join("|", DirectCast(pagos.DataSource, List(Of ZalvaBex.DocumentoOtros)).Select(Function(o) o.Nombre)))
        ' The subtotal is 1000, not 1025, so the 25 of the "R" row is left out; both separators
        ' are stripped to ignore number formatting.
        Assert.Equal("1000", pagos.TxtSubTotal.Text.Replace(",", "").Replace(".", ""))
    End Sub

    <Fact>
    Public Sub Listados_InformeDiarioDeVentas()
        Dim filas As New List(Of ZalvaBex.InformeDiarioVentas)
        Dim formas As New List(Of ZalvaBex.ResumenFormaPagoAgrupada)
        ' Every list is empty and the flag is False; the office comes from the same session the
        ' report is built with.
        Dim rpt = DirectCast(ReportControllerFacturacion.GetRptInformeDiarioVentas(Sesion(), filas, formas, New List(Of ZalvaBex.ResumenVentasPorPC),
                                 New List(Of ZalvaBex.ConsecutivoDocumentoPorTipo), New List(Of ZalvaBex.ResumenDiarioVentas), False,
                                 New Date(2025, 3, 1), New Date(2025, 3, 31), Sesion().Oficina), rptInformeDiarioVentas)
        Assert.Same(filas, rpt.DataSource)
        Dim resumen = DirectCast(rpt.rptResumenFormaPago.ReportSource, rptResumenFormaPagoAgrupada)
        Assert.Same(formas, resumen.DataSource)
        ' The account cell of the payment-method summary is hidden with these arguments.
        Assert.False(resumen.celdaCuenta.Visible)
        ' The sales summary subreport is filled with a per-type summary report.
        Assert.IsType(Of rptResumenVentasPorTipo)(rpt.rptResumenVentas.ReportSource)
        ' The machines subreport is hidden with these arguments.
        Assert.False(rpt.rptInformeMaquinas.Visible)
        Assert.Contains("COMPROBANTE INFORME DIARIO", Cabecera(rpt.subHeader))
    End Sub

    <Fact>
    Public Sub Nomina_DesprendibleModelo4AgrupaConceptos()
        ' The lambda builds rows that differ only in ValorPago, sharing the liquidation, the
        ' concept and a quantity of 4.
        Dim fila = Function(v As Decimal) New RalteDex.ConsultaNominaDetallado With {.LiquidacionId = 1, .Concepto = "HED", .DescripcionConcepto = "Horas extra", .Cantidad = 4, .ValorPago = v}
        ' ModeloDesprendible 4 selects RptDesprendible4 as the report type.
        Dim rpt = ReportControllerNomina.GetRptDesprendibleNomina(Sesion(), New RalteDex.NominaParametros With {.ModeloDesprendible = 4}, Sesion().Oficina, {fila(100), fila(50)}.ToList())
        Assert.IsType(Of RptDesprendible4)(rpt)
        Dim datos = DirectCast(rpt.DataSource, List(Of RalteDex.ConsultaNominaDetallado)).Single
        ' The two rows merge into one for the same concept: quantity 4 + 4 = 8 and payment 100 +
        ' 50 = 150.
        Assert.Equal({8D, 150D}, {datos.Cantidad, datos.ValorPago})
    End Sub

    <Fact>
    Public Sub Presupuesto_DocumentoAnulado()
        ' Anulado set to True is what puts the void watermark on the budget document.
        Dim doc As New GarroRa.DocumentoPresupuesto With {.NombreTipoDocumento = "Disponibilidad", .NumeroDocumentoVigencia = "12", .FechaDoc = New Date(2025, 3, 5), .Anulado = True}
        Dim movs As New List(Of GarroRa.MovimientoPresupuesto) From {New GarroRa.MovimientoPresupuesto With {.ValorD = 2000}}
        Dim rpt = DirectCast(ReportControllerPresupuesto.GetRptDocumentoPresupuesto(doc, movs, Sesion()), rptDocumentoPresupuesto)
        Assert.Equal("A N U L A D O", rpt.Watermark.Text)
        ' The title is the document type in upper case, the number gets the "Nº: " prefix, and
        ' ValorD 2000 becomes the amount in words, here without the parentheses used in the
        ' transfer report.
        Assert.Equal("DISPONIBILIDAD|Nº: 12|DOS MIL PESOS", String.Join("|", rpt.lbTituloDocumento.Text, rpt.lbNumeroDocumento.Text, rpt.lbValorEnLetras.Text))
        ' With no beneficiary given on the document, the beneficiary row is hidden.
        Assert.False(Control(Of XRControl)(rpt, "filaBeneficiario").Visible)
        Assert.Same(movs, rpt.DataSource)
    End Sub

    <Fact>
    Public Sub Tesoreria_CuentasBancarias()
        Dim cuentas As New List(Of ElreNor.CuentaBancariaVista) From {New ElreNor.CuentaBancariaVista With {.NumCuenta = "001"}}
        Dim rpt = DirectCast(ReportControllerTesoreria.ImprimirCuentaBancaria(Sesion(), cuentas), rptCuentasBancarias)
        Assert.Same(cuentas, rpt.DataSource)
        ' The footer subreport is a rptPiePagina whose user label carries the value the test
        ' expects.
        Assert.Equal("ana", DirectCast(rpt.subFooter.ReportSource, rptPiePagina).lbUsuario.Text)
    End Sub

    <Fact>
    Public Sub Conciliacion_SubreportesDelEmparejamiento()
        Dim filas As New List(Of PeldenixApiConciliacionBancaria.ReporteConciliacion)
        Dim rpt = ReportControllerConciliacion.ImprimirConciliacionCompleta(Sesion(), filas)
        Assert.Same(filas, rpt.DataSource)
        Dim ctas = Control(Of XRSubreport)(rpt, "SubReportCtas")
        ' The subreport has one parameter binding, and its name matches the one parameter declared
        ' on the subreport's source report, so the bound value reaches that parameter.
        Assert.Equal("NumConcilia", ctas.ParameterBindings.Single.ParameterName)
        Assert.Equal("NumConcilia", ctas.ReportSource.Parameters.Single.Name)
    End Sub

    <Fact>
    Public Sub Activos_DepreciadosPorSucursal()
        Dim activos As New List(Of PrireNor.ActivoProcVal)
        ' True groups the assets by branch; "marzo" is passed as a plain text argument.
        Dim rpt = DirectCast(ReportControllerActivos.ImprimirActivoDepreciado(Sesion(), activos, "marzo", True), rptActivosDepreciados)
        Assert.True(rpt.Agrupa.Visible)
        ' The group band has exactly one group field, Sucursal.
        Assert.Equal("Sucursal", rpt.Agrupa.GroupFields.Single.FieldName)
        Assert.Equal("Ana|PC1", rpt.lbUsuario.Text & "|" & rpt.lbTerminal.Text)
        Assert.Same(activos, rpt.DataSource)
    End Sub

    <Fact>
    Public Sub Despacho_DocumentoAnulado()
        Dim items As New List(Of BrariNor.ConsultaGeneraDocumento)
        ' The fourth argument is Nothing here; the document number goes to IDFACT, the comment to
        ' TxbComentario, and True adds the void watermark text.
        Dim rpt = DirectCast(ReportControllerDespacho.GetRptDocumentoDespacho(Sesion(), items, Nothing, "Entrega parcial", "DE-1-5", True), RptDocumentoDespacho)
        Assert.Equal("DE-1-5|Entrega parcial|A N U L A D O", String.Join("|", rpt.IDFACT.Text, rpt.TxbComentario.Text, rpt.Watermark.Text))
        Assert.Same(items, rpt.DataSource)
    End Sub

    <Fact>
    Public Sub Pedidos_PedidoSinObservaciones()
        ' An order with only its Id set has no observations, so the observations title is hidden.
        Dim pedido As New RenraVik.Pedido With {.Id = 3}
        Dim rpt = DirectCast(ReportControllerPedidos.GetRptPedido(Sesion(), pedido), rptPedido)
        Assert.False(Control(Of XRLabel)(rpt, "lbTitleObservaciones").Visible)
        ' The single order is wrapped in a one-item list that becomes the DataSource.
        Assert.Same(pedido, DirectCast(rpt.DataSource, List(Of RenraVik.Pedido)).Single)
    End Sub

    <Fact>
    Public Sub Tramites_Historial()
        Dim pasos As New List(Of SolvoTra.TramitePasosHistorial)
        Dim rpt = DirectCast(ReportControllerTramite.ImprimirHistorialTramite(Sesion(), pasos), rptHistorialTramite)
        Assert.Same(pasos, rpt.DataSource)
        Assert.IsType(Of rptCabecera)(rpt.subHeader.ReportSource)
    End Sub

    <Fact>
    Public Sub Contabilidad_CarteraVendedoresSoloVencidas()
        ' Two balances of the same account, one 10 days overdue and one not overdue at all.
        Dim lista As New List(Of ElreNor.SaldosDetalles) From {
            New ElreNor.SaldosDetalles With {.Cuenta = "1305", .DiasMora = 10},
            New ElreNor.SaldosDetalles With {.Cuenta = "1305", .DiasMora = 0}}
        ' With these flags only overdue balances pass; "P" selects the payables wording and "1" to
        ' "99" is the NIT range shown in the header.
        Dim rpt = DirectCast(ReportesDocumentos.CarteraVendedores("", False, "P", "1", "99", "1305", "1305", False, False, True, False, False, Nothing, Nothing,
                                                                 False, False, True, True, "Cuenta", lista, Sesion()), rptCarteraVendedor)
        Assert.Equal(10, DirectCast(rpt.DataSource, List(Of ElreNor.SaldosDetalles)).Single.DiasMora)
        ' The "P" argument gives the "cuentas por pagar" total caption.
        Assert.Equal("Total cuentas por pagar:", rpt.lbTipoCPTotal.Text)
        Assert.False(rpt.lbDireccionTercero.Visible)
        Assert.Contains("SOLO LOS VENCIDOS", Cabecera(rpt.subHeader))
        ' The NIT range is printed with two spaces around each value.
        Assert.Contains("Nit Desde:  1  Nit Hasta:  99", Cabecera(rpt.subHeader))
    End Sub

End Class
