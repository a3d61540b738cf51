Imports BelneLio
Imports GarroRa
Imports VelraRo
Imports Xunit

''' <summary>
''' The budget row builders of BraneLia.Helper (pure transforms under the budget screens).
''' </summary>
Public Class HelperTests

    ''' <summary>
    ''' The name is "N" plus the code and is never checked. Only the code and the budget type byte
    ''' drive the helpers under test.
    ''' </summary>
    Private Shared Function Cta(codigo As String, tipo As Byte) As CuentaPto
        Return New CuentaPto With {.CodCtaPto = codigo, .NomCtaPto = "N" & codigo, .CodTipoPT = tipo}
    End Function

    ''' <summary>
    ''' The areas are looked up by Id, which imported rows give as text ("7", "8"), and are shown by
    ''' Nombre or Codigo in the built rows.
    ''' </summary>
    Private Shared ReadOnly Fuentes As New List(Of FuentePresupuestalEmpresa) From {New FuentePresupuestalEmpresa With {.CodFuenteF = "F1", .NomFuente = "Propios"}}
    Private Shared ReadOnly Areas As New List(Of Area) From {New Area With {.Id = 7, .Codigo = "A7", .Nombre = "Salud"}, New Area With {.Id = 8, .Codigo = "A8", .Nombre = "Obras"}}

    <Fact>
    Public Sub AgregarCuentasPadre_SubeHastaLaRaizSinRepetir()
        Dim plan = New List(Of ResPtoCtas) From {
            New ResPtoCtas With {.CodCtaPto = "1"}, New ResPtoCtas With {.CodCtaPto = "1.2"},
            New ResPtoCtas With {.CodCtaPto = "1.2.3"}, New ResPtoCtas With {.CodCtaPto = "1.2.4"}}
        ' "9.9" is not in the plan: walked but never added.
        Dim r = Helper.AgregarCuentasPadre(plan, New List(Of CuentaPto) From {Cta("1.2.4", 2), Cta(" 1.2.3 ", 2), Cta("9.9", 2)})
        ' Both leaves share the ancestors 1 and 1.2, yet each appears once, and the padded " 1.2.3
        ' " still matches, so codes are compared after trimming. The result follows 1, 1.2, 1.2.3,
        ' 1.2.4, which is the plan's order, not the input's, which started with 1.2.4.
        Assert.Equal({"1", "1.2", "1.2.3", "1.2.4"}, r.Select(Function(c) c.CodCtaPto))
    End Sub

    <Fact>
    Public Sub ProcesarMovimientosImportados_ValidaYConvierte()
        Dim cuentas = New List(Of CuentaPto) From {Cta("1.1", Helper.TipoPresupuestoIngresos), Cta("2.1", Helper.TipoPresupuestoGastos)}
        ' The valid batch puts income account 1.1 in ValorD and expense account 2.1 in ValorC. An
        ' empty ValorC is accepted as blank, Area "7" resolves to the area named Salud, and "40"
        ' parses to 40D.
        Dim ok = Helper.ProcesarMovimientosImportados(New List(Of MovimientoPtoImportacion) From {
            New MovimientoPtoImportacion With {.CtaPto = "1.1", .FuentePto = "F1", .Area = "7", .ValorD = "100", .ValorC = ""},
            New MovimientoPtoImportacion With {.CtaPto = "2.1", .FuentePto = "F1", .Area = "8", .ValorD = "0", .ValorC = "40"}}, cuentas, Fuentes, Areas)
        Assert.Empty(ok.Errores)
        Assert.Equal(2, ok.Movimientos.Count)
        Assert.Equal("Salud", ok.Movimientos(0).NombreArea)
        Assert.Equal(40D, ok.Movimientos(1).ValorC)

        ' Every row is checked; rows are numbered from 2 (the sheet's header is row 1); any error drops all movements.
        Dim mal = Helper.ProcesarMovimientosImportados(New List(Of MovimientoPtoImportacion) From {
            New MovimientoPtoImportacion With {.CtaPto = "1.1", .FuentePto = "F1", .Area = "7", .ValorD = "5"},
            New MovimientoPtoImportacion With {.CtaPto = "1.1", .FuentePto = "F1", .Area = "7", .ValorD = "6"},
            New MovimientoPtoImportacion With {.CtaPto = "2.1", .FuentePto = "F1", .Area = "8", .ValorD = "3"},
            New MovimientoPtoImportacion With {.CtaPto = "3.3", .FuentePto = "", .Area = "9", .ValorD = "x", .ValorC = "-1"}}, cuentas, Fuentes, Areas)
        Assert.Empty(mal.Movimientos)
        ' Row numbers are the list index plus 2. The second row repeats account, area and source
        ' of the first, so it is Fila 3. Account 2.1 is an expense but carries ValorD, the income
        ' column, so Fila 4 is rejected. The fourth row reports all five faults in the order
        ' account, source, area, income value, expense value.
        Assert.Equal({"Fila 3: la cuenta '1.1' ya viene con la misma área y fuente en otra fila.",
                      "Fila 4: la cuenta '2.1' es de gastos y trae valor en ingresos.",
                      "Fila 5: la cuenta '3.3' no existe o no es de movimiento.",
                      "Fila 5: la fuente es obligatoria.",
                      "Fila 5: el área '9' no existe.",
                      "Fila 5: el valor de ingresos 'x' no es un número válido.",
                      "Fila 5: el valor de gastos no puede ser negativo."}, mal.Errores)
        ' A Nothing list gives exactly one error and no exception.
        Assert.Equal("El archivo no tiene filas para importar.", Helper.ProcesarMovimientosImportados(Nothing, cuentas, Fuentes, Areas).Errores.Single)
    End Sub

    <Fact>
    Public Sub ArmarFilasPresupuestoInicial_IngresosDebitoGastosCredito()
        Dim cuentas = New List(Of CuentaPto) From {Cta("1.1", Helper.TipoPresupuestoIngresos), Cta("2.1", Helper.TipoPresupuestoGastos)}
        Dim movs = New List(Of MovimientoPresupuesto) From {
            New MovimientoPresupuesto With {.CtaPto = "2.1", .Area = 7, .ValorD = 999, .ValorC = 30},
            New MovimientoPresupuesto With {.CtaPto = "2.1", .Area = 8, .ValorC = 20},
            New MovimientoPresupuesto With {.CtaPto = "1.1", .Area = 7, .ValorD = 50},
            New MovimientoPresupuesto With {.CtaPto = "1.1", .Area = 8, .ValorC = 5}}
        ' In summary mode rows are merged by account and incomes come first even though the input
        ' starts with 2.1. Income 1.1 sums ValorD only: 50, ignoring the 5 credit. Expense 2.1
        ' sums ValorC only: 30 + 20 = 50, ignoring the 999 debit.
        Dim resumen = Helper.ArmarFilasPresupuestoInicial(movs, cuentas, Areas, False)
        Assert.Equal({"INGRESOS 1.1 50", "GASTOS 2.1 50"}, resumen.Select(Function(f) $"{f.TipoPresupuesto} {f.CtaPto} {f.Valor:0}"))
        Dim detalle = Helper.ArmarFilasPresupuestoInicial(movs, cuentas, Areas, True)
        ' The detail mode splits by area and shows its code. The 1.1 row in area 8, whose debit is
        ' zero, yields no row.
        Assert.Equal({"1.1 A7 50", "2.1 A7 30", "2.1 A8 20"}, detalle.Select(Function(f) $"{f.CtaPto} {f.CodigoArea} {f.Valor:0}"))
    End Sub

    <Fact>
    Public Sub ArmarFilasEjecucion_EtapasSignosYTraslados()
        Dim cuentas = New List(Of CuentaPto) From {Cta("2.1", Helper.TipoPresupuestoGastos)}
        Dim movs = New List(Of EjecucionPresupuestalMovimiento) From {
            New EjecucionPresupuestalMovimiento With {.IDSysTipo = EtapaEjecucionHelper.TipoPresupuestoInicial, .CtaPto = "2.1", .Area = 7, .ValorC = 1000},
            New EjecucionPresupuestalMovimiento With {.IDSysTipo = EtapaEjecucionHelper.TipoCDP, .CtaPto = "2.1", .Area = 7, .ValorC = 100},
            New EjecucionPresupuestalMovimiento With {.IDSysTipo = EtapaEjecucionHelper.TipoReduceCDP, .CtaPto = "2.1", .Area = 8, .ValorC = 30},
            New EjecucionPresupuestalMovimiento With {.IDSysTipo = EtapaEjecucionHelper.TipoTraslado, .CtaPto = "2.1", .Area = 7, .ValorC = 15, .ValorD = 4},
            New EjecucionPresupuestalMovimiento With {.IDSysTipo = EtapaEjecucionHelper.TipoSolicitudCDP, .CtaPto = "2.1", .Area = 7, .ValorC = 77}}
        ' With areas merged, Disponibilidades is the CDP 100 less the reduction 30 = 70, although
        ' the two sit in areas 7 and 8. On the transfer, ValorC 15 counts as a credit and ValorD 4
        ' as a counter-credit. The CDP request's 77 shows in none of the checked columns.
        Dim fila = Helper.ArmarFilasEjecucion(movs, cuentas, Areas, False).Single
        Assert.Equal(1000D, fila.Inicial)
        Assert.Equal(70D, fila.Disponibilidades)
        Assert.Equal(15D, fila.Creditos)
        Assert.Equal(4D, fila.Contracreditos)
        ' By area the same movements give one row for area 7 and one for area 8.
        Assert.Equal(2, Helper.ArmarFilasEjecucion(movs, cuentas, Areas, True).Count)
    End Sub
End Class
