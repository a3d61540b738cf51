Imports DevExpress.XtraReports.UI
Imports MelnoLia
Imports Xunit

''' <summary>
''' What the report builders of MelnoLia put in the report for plain input: titles, percentages,
''' fonts, the scope of totals and the group each footer closes.
''' </summary>
Public Class ReportesControladoresTests

    ''' <summary>Without product bounds the title names a product only when every row is on that one product.</summary>
    <Fact>
    Public Sub MovimientoInventario_TituloSinRangoDeProductos()
        Dim fila = Function(codigo As String) New ZalvaBex.BalanceInventario With {.Codigo = codigo, .Bodega = 1}
        Dim titulo = Function(lista As List(Of ZalvaBex.BalanceInventario))
                         Dim rpt = DirectCast(ReportControllerFacturacion.GetRptConsultaMovimientoInventario(Sesion(), lista, "01/03/2025", "31/03/2025", False), rptConsultaMovimientoInventario)
                         Return DirectCast(rpt.subHeader.ReportSource, rptCabecera).lbNombreInforme.Text
                     End Function
        Assert.Equal("Movimientos De Productos", titulo(New List(Of ZalvaBex.BalanceInventario)))
        Assert.Equal("Movimientos De Productos", titulo({fila("A1"), fila("B2")}.ToList()))
        Assert.Equal("Movimientos De Productos De A1 A A1", titulo({fila("A1"), fila("A1")}.ToList()))
    End Sub

    ''' <summary>An empty supervision prints 0% in every percentage, not NaN.</summary>
    <Fact>
    Public Sub Supervision_VaciaPorcentajesEnCero()
        Dim rpt = DirectCast(ReportControllerFacturacion.GetRptSupervision(New List(Of ZalvaBex.SupervisionProductoConsulta),
                                                                           New ZalvaBex.Categorias With {.CodigoCategoria = 1, .NombreCategoria = "Aseo"},
                                                                           New ZalvaBex.Bodegas With {.Codigo = 1, .Nombre = "Principal"}, Sesion()), rptSupervision)
        Dim precios = DirectCast(rpt.XrSubreport1.ReportSource, rptSupervicionPrecios)
        Assert.Equal("0%|0%|0%|0%", String.Join("|", rpt.lbPorcSurtido.Text, rpt.lbPorcNoSurtido.Text, precios.lbPorcPrecioOk.Text, precios.lbPorcPrecioError.Text))
    End Sub

    ''' <summary>A table cell takes the configured font size once: 7 pt with size 8 gives 8 pt.</summary>
    <Fact>
    Public Sub SetReportFont_CeldaEscaladaUnaVez()
        Dim celda As New XRTableCell With {.Name = "celda", .Font = New Drawing.Font("Arial", 7)}
        Dim fila As New XRTableRow
        fila.Cells.Add(celda)
        Dim tabla As New XRTable
        tabla.Controls.Add(fila)
        Dim detalle As New DetailBand With {.Name = "Detail"}
        detalle.Controls.Add(tabla)
        Dim rpt As New XtraReport
        rpt.Bands.Add(detalle)
        ReportControllerFacturacion.SetReportFont(rpt, "Arial", 8D)
        Assert.Equal(8.0F, celda.Font.Size, 2)
    End Sub

    ''' <summary>The TOTAL of a budget transfer adds up the whole document, not only the last page.</summary>
    <Fact>
    Public Sub TrasladoPresupuestal_TotalDeTodoElDocumento()
        Dim rpt = ReportControllerPresupuesto.GetRptTrasladoPresupuestal(New List(Of GarroRa.TrasladoInformeFila), "", Sesion())
        Assert.Equal(SummaryRunning.Report, Control(Of XRTableCell)(rpt, "lbTotalValor").Summary.Running)
    End Sub

    ''' <summary>In both orders the "Total Deudor" footer closes the third-party group and the subtotal the account group.</summary>
    <Theory>
    <InlineData("Cuenta")>
    <InlineData("Tercero")>
    Public Sub CarteraVendedores_PiesCierranSuGrupo(agruparPor As String)
        Dim rpt = ReportesDocumentos.CarteraVendedores("", False, "C", "", "", "", "", False, True, False, False, False, Nothing, Nothing,
                                                       True, False, True, True, agruparPor, New List(Of ElreNor.SaldosDetalles), Sesion())
        Dim nivelDe = Function(campo As String) {Control(Of GroupHeaderBand)(rpt, "GrupoTercero"), Control(Of GroupHeaderBand)(rpt, "GrupoCuenta")}.Single(Function(g) g.GroupFields.Single.FieldName = campo).Level
        Assert.Equal(nivelDe("Tercero"), Control(Of GroupFooterBand)(rpt, "PieGrupoTercero").Level)
        Assert.Equal(nivelDe("Cuenta"), Control(Of GroupFooterBand)(rpt, "PieGrupoCuenta").Level)
    End Sub

End Class
