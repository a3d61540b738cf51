' A user control that queries the standard trial balance and shows it in a grid. On first load it
' sets up the grid columns, month lists and a default level of 6, then loads offices and the chart
' of accounts on background tasks. The query sends the chosen office, month range, account range
' and level to GetBalancePruebaStandar. The result is stored, filtered by movement type and
' totalled. Selecting a row opens that account's auxiliary movements for the same month range. The
' report button sends the stored list to the trial balance report. The shared cargoForm flag keeps
' setup from running twice and keeps filtering off until setup is done.
Imports VelraRo
Imports VelraRo.Seguridad
Imports ElreNor
Imports MelnoLia
Imports AlbeNor
Imports AlbeNor.Mensaje
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Windows
Imports System.Windows.Media

Public Class frmBalancePruebaEstandar
    Implements IObserver
#Region "Propiedades"

    ''' <summary>
    ''' Replaced by each successful query. Used for the totals and the report. It starts empty so
    ''' the report button's Count check works before any query.
    ''' </summary>
    Public Property ListaBalancePruebaEstandar As List(Of BalancesPrueba) = New List(Of BalancesPrueba)
    Public Property ListaMovimientosAuxiliares As New List(Of Movimiento) 'Lista para movimientos auxiliares

    ''' <summary>
    ''' Marked with a permission attribute and defaults to True. At the end of loading it decides
    ''' whether txbOficina is editable: the field is read-only when this is False.
    ''' </summary>
    <PermisoSistema(2280)> Private ModificarOficina As Boolean = True

    ''' <summary>
    ''' Set only as the last step of UserControl_Loaded. Later Loaded events skip setup, so columns
    ''' and format conditions are not built twice. FiltrarDatos does nothing while it is False.
    ''' </summary>
    Private cargoForm As Boolean

    ''' <summary>
    ''' Chart of accounts used to fill blank account bounds. The Count checks before Min/Max keep
    ''' those calls off an empty list.
    ''' </summary>
    Private ListaCuentas As New List(Of PlanDeCuentas)
    ''' <summary>
    ''' Blocks a second query from starting while one is still awaiting its result.
    ''' </summary>
    Private consultando = False
#End Region

#Region "Procedimientos"
    ''' <summary>
    ''' Rows whose EsdeMovimiento is True are drawn in 14pt bold. Each call adds another condition
    ''' to the grid, which is why it runs only inside the guarded load.
    ''' </summary>
    Public Sub CrearCondicionesGrilla()
        Dim condEstado = New DevExpress.Xpf.Grid.FormatCondition
        With condEstado
            .ApplyToRow = True
            .FieldName = "EsdeMovimiento"
            .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal
            .Value1 = True
            .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {
            .FontSize = 14,
            .FontWeight = System.Windows.FontWeights.Bold
            }
        End With

        grillaBalancePruebaEstandar.FormatoCondiciones.Add(condEstado)



    End Sub

    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnExportar.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        ImgBtnInforme.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnConsultar.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub
#Region "Grillas"

    ''' <summary>
    ''' EsdeMovimiento is a hidden column. It still carries the value that the bold row format and
    ''' the movement filter test.
    ''' </summary>
    Private Sub CrearGrillaBalanceEstandar()

        With grillaBalancePruebaEstandar
            .Columnas = New ListaColumnaGrilla From {
                New ColumnaGrilla With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center}, 'Codigo de la cuenta
                New ColumnaGrilla With {.Dato = "EsdeMovimiento", .Titulo = "Es de Movimiento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Visible = False},
                New ColumnaGrilla With {.Dato = "NomCuenta", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True}, 'Nombre de la cuenta
                New ColumnaGrilla With {.Dato = "SA", .Titulo = "Saldo Anterior", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right},
                New ColumnaGrilla With {.Dato = "DB", .Titulo = "Débitos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right, .ColorFondo = New BrushConverter().ConvertFrom("#e3e3e3")},
                New ColumnaGrilla With {.Dato = "CR", .Titulo = "Créditos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right, .ColorFondo = New BrushConverter().ConvertFrom("#add2d9")},
                New ColumnaGrilla With {.Dato = "SF", .Titulo = "Saldo Final", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right}
            }
        End With

    End Sub


#End Region
    ''' <summary>
    ''' Totals come from the full stored list, not from the rows left after the grid filter. Only
    ''' rows with Nivel = 1 are added. Example: two level-1 rows with SA 100 and 250.5 show
    ''' "$350.50", whatever deeper-level rows hold.
    ''' </summary>
    Private Sub CalcularSaldos()
        If IsNothing(ListaBalancePruebaEstandar) Then Exit Sub

        Dim TSA = ListaBalancePruebaEstandar.Where(Function(d) d.Nivel = 1).Sum(Function(d) d.SA)
        Dim TDB = ListaBalancePruebaEstandar.Where(Function(d) d.Nivel = 1).Sum(Function(d) d.DB)
        Dim TCR = ListaBalancePruebaEstandar.Where(Function(d) d.Nivel = 1).Sum(Function(d) d.CR)
        Dim TSF = ListaBalancePruebaEstandar.Where(Function(d) d.Nivel = 1).Sum(Function(d) d.SF)

        lbSaldoAnterior.Text = TSA.ToString("$#,##0.00")
        lbDebitos.Text = TDB.ToString("$#,##0.00")
        lbCreditos.Text = TCR.ToString("$#,##0.00")
        lbSaldoFinal.Text = TSF.ToString("$#,##0.00")
    End Sub
#Region "Botones y Controles"
    ''' <summary>
    ''' Resets the office, both months and both account bounds to their defaults and empties the
    ''' grid and totals. It does not reset the level or the stored list. Export and report stay
    ''' disabled until a query returns rows.
    ''' </summary>
    Private Sub Limpiar()
        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        cbxMesDesde.SelectedValue = Parametros.FechaTrabajo.Month
        cbxMesHasta.SelectedValue = Parametros.FechaTrabajo.Month
        txbCuentaDesde.ValordelControl = Nothing
        txbCuentaHasta.ValordelControl = Nothing
        grillaBalancePruebaEstandar.Datos = Nothing
        lbSaldoAnterior.Text = Nothing
        lbDebitos.Text = Nothing
        lbCreditos.Text = Nothing
        lbSaldoFinal.Text = Nothing
        btnExportar.IsEnabled = False
        btnInforme.IsEnabled = False
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As Windows.RoutedEventArgs)
        Limpiar()
    End Sub

    Private Sub BtnExportar_Click(sender As Object, e As Windows.RoutedEventArgs)

        grillaBalancePruebaEstandar.ExportarExcel()
    End Sub

    ''' <summary>
    ''' A blank level falls back to "6", the same default set on load.
    ''' </summary>
    Private Sub CbxNivel_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(cbxNivel.SelectedValue) Then cbxNivel.SelectedValue = "6"
    End Sub

    Private Sub TxbOficina_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then  'si esta vacio
            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo    'buscar la oficina de ingreso por defecto
        End If
    End Sub

    ''' <summary>
    ''' Keeps the range ordered: if Hasta is earlier than Desde, Hasta takes Desde's item. Example:
    ''' Desde 5, Hasta 3 gives Hasta 5. An equal or later Hasta is left alone.
    ''' </summary>
    Private Sub CbxMesHasta_SaleControl(sender As Object, e As EventArgs)
        Dim Desde = cbxMesDesde.SelectedValue
        Dim Hasta = cbxMesHasta.SelectedValue

        If Hasta >= Desde Then
            Exit Sub
        End If

        cbxMesHasta.SelectedItem = cbxMesDesde.SelectedItem
    End Sub

    ''' <summary>
    ''' Same rule as CbxMesHasta_SaleControl, so the order is kept whichever month is edited last.
    ''' </summary>
    Private Sub CbxMesDesde_SaleControl(sender As Object, e As EventArgs)
        Dim Desde = cbxMesDesde.SelectedValue
        Dim Hasta = cbxMesHasta.SelectedValue

        If Hasta >= Desde Then
            Exit Sub
        End If

        cbxMesHasta.SelectedItem = cbxMesDesde.SelectedItem
    End Sub

    ''' <summary>
    ''' A blank lower bound becomes the smallest Codigo in the loaded chart of accounts. If the list
    ''' is not loaded yet, the box stays blank.
    ''' </summary>
    Private Sub TxbCuentaDesde_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCuentaDesde.ValordelControl) Then  'Si esta vacio
            If ListaCuentas.Count > 0 Then txbCuentaDesde.ValordelControl = ListaCuentas.Min(Function(c) c.Codigo) 'Buscar la primera cuenta del plan de cuentas
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' A blank upper bound becomes the largest Codigo. Focus then moves to the query button whether
    ''' or not a value was filled in.
    ''' </summary>
    Private Sub TxbCuentaHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCuentaHasta.ValordelControl) Then  'Si esta vacio
            If ListaCuentas.Count > 0 Then txbCuentaHasta.ValordelControl = ListaCuentas.Max(Function(c) c.Codigo) 'Buscar la ultima cuenta del plan de cuentas
        End If
        EnfocarControlAsync(btnConsultar)
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region
#End Region
    ''' <summary>
    ''' Month ItemsSource is set before the month values so the values match list items. Offices are
    ''' loaded before the office code is assigned. CrearCondicionesGrilla and the cargoForm flag
    ''' come last.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As Windows.RoutedEventArgs)

        If cargoForm = True Then Exit Sub

        CargarImagenesFormulario()
        CrearGrillaBalanceEstandar()

        cbxMesDesde.ItemsSource = Parametros.ListaMeses
        cbxMesHasta.ItemsSource = Parametros.ListaMeses

        cbxMesDesde.ValordelControl = Parametros.FechaTrabajo.Month
        cbxMesHasta.ValordelControl = Parametros.FechaTrabajo.Month
        cbxNivel.ValordelControl = 6

        PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
        Await CargarOficinas()

        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo

        PeldenixCargando.SetText("Cargando Listado de Cuentas...", Me)
        Await CargarListaCuentas()

        PeldenixCargando.RemoveCargando(Me)
        Attach(Me)

        cbxNivel.Enfocar()

        txbOficina.SoloLectura = Not ModificarOficina

        CrearCondicionesGrilla()
        cargoForm = True
    End Sub

    ''' <summary>
    ''' Reloads offices or accounts when those notifications arrive. Other event types are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCuentas
                Await CargarListaCuentas()
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
        End Select
    End Sub


    ''' <summary>
    ''' Runs the office request off the UI thread and applies the list only on Ok, otherwise it
    ''' shows the error text. It returns True in both branches.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim CargarResultado = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))
        If CargarResultado.Item1.Resultado = ApiEstado.Ok Then txbOficina.ListaDatos = CargarResultado.Item2 Else PeldenixMensaje.Mostrar(CargarResultado.Item1.DetalleTexto, "Error cargando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)

        Return True
    End Function
    ''' <summary>
    ''' On Ok, the same list feeds ListaCuentas and both account boxes. On error the earlier list is
    ''' kept and a message is shown.
    ''' </summary>
    Public Async Function CargarListaCuentas() As Task(Of Boolean)
        Dim CargarResultado = Await Task.Run(Function() GetPlanDeCuentas)
        If CargarResultado.Item1.Resultado = ApiEstado.Ok Then
            ListaCuentas = CargarResultado.Item2
            txbCuentaDesde.ListaDatos = CargarResultado.Item2
            txbCuentaHasta.ListaDatos = CargarResultado.Item2
        Else
            PeldenixMensaje.Mostrar(CargarResultado.Item1.DetalleTexto, "Error consultando plan de cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Reports on the stored query result, not on the rows left after the grid filter. The title is
    ''' the office code, two spaces and the name, or empty when no office item is selected.
    ''' </summary>
    Private Async Sub BtnInforme_Click(sender As Object, e As Windows.RoutedEventArgs)
        If ListaBalancePruebaEstandar.Count <= 0 Then  'Si no se encontro ningun movimiento
            Exit Sub
        End If

        Dim Oficina = CType(txbOficina.ItemSeleccionado, Oficina)
        Dim Titulo = ""
        If Not IsNothing(Oficina) Then Titulo = Oficina.Codigo & "  " & Oficina.Nombre

        Dim CuentaDesde = txbCuentaDesde.ValordelControl
        Dim CuentaHasta = txbCuentaHasta.ValordelControl

        'Ajustar la fecha Hasta a partir del mes seleccionado
        Dim FechaDesde = PrimerDiaDelMes(New DateTime(Parametros.FechaTrabajo.Year, cbxMesDesde.SelectedValue, 1)).ToShortDateString
        Dim FechaHasta = UltimoDiaDelMes(New DateTime(Parametros.FechaTrabajo.Year, cbxMesHasta.SelectedValue, 1)).ToShortDateString

        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        Dim rptComprobante = Await Task.Run(Function() GetRptBalancePrueba(Titulo, CuentaDesde, CuentaHasta,
                                                                           FechaDesde,
                                                                           FechaHasta,
                                                                           ListaBalancePruebaEstandar, "Estandar", Parametros.GetReportSesion))
        PeldenixCargando.RemoveCargando(Me)
        PeldenixRptVisualizar.PrevisualizarReporte(rptComprobante)
    End Sub
    ''' <summary>
    ''' Account bounds that fail to parse as Long, including blanks, are sent as 0. Level, office
    ''' and months are passed as they are held by the controls.
    ''' </summary>
    Private Async Sub BtnConsultar_Click(sender As Object, e As Windows.RoutedEventArgs)
        If Not consultando Then
            consultando = True
            btnConsultar.IsEnabled = False

            Dim Nivel = cbxNivel.SelectedValue
            Dim Oficina = txbOficina.ValordelControl
            Dim CuentaDesde = 0L
            Dim CuentaHasta = 0L

            Dim MesDesde = cbxMesDesde.SelectedValue
            Dim MesHasta = cbxMesHasta.SelectedValue

            Long.TryParse(txbCuentaDesde.ValordelControl, CuentaDesde)
            Long.TryParse(txbCuentaHasta.ValordelControl, CuentaHasta)

            PeldenixCargando.SetCargando(Me, "Consultando Balance...")
            Dim ResultadoConsulta = Await Task.Run(Function() GetBalancePruebaStandar(CuentaDesde, CuentaHasta, MesDesde, MesHasta, Nivel, Oficina))
            PeldenixCargando.RemoveCargando(Me)

            ' The grid gets its data before FiltrarDatos so the filter applies to the new rows.
            ' The list is replaced before CalcularSaldos so totals match. On error the previous
            ' grid data and totals stay on screen.
            If ResultadoConsulta.Item1.Resultado = ApiEstado.Ok Then
                grillaBalancePruebaEstandar.Datos = ResultadoConsulta.Item2
                ListaBalancePruebaEstandar = ResultadoConsulta.Item2
                FiltrarDatos()
                CalcularSaldos()
                btnConsultar.IsEnabled = True


                ' Export and report are enabled only when the result has rows.
                If ListaBalancePruebaEstandar.Count > 0 Then
                    btnExportar.IsEnabled = True
                    btnInforme.IsEnabled = True
                End If
            Else
                PeldenixMensaje.Mostrar(ResultadoConsulta.Item1.DetalleTexto, "Error Generando el Balance de Prueba Estandar", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
            btnConsultar.IsEnabled = True
            btnConsultar.Focus()
            consultando = False
        End If
    End Sub

#Region "Funciones"
    ''' <summary>
    ''' Runs the same month range as the query, from day 1 of Desde to the last day of Hasta. The
    ''' last day comes from day 1 of the next month minus one day. Example: Hasta month 4 gives the
    ''' 1st of month 5 minus a day, which is the 30th. Movement rows and other rows call the same
    ''' form with a different optional flag set to True.
    ''' </summary>
    Private Sub GrillaBalancePruebaEstandar_SeleccionaItem(sender As Object, e As EventArgs)
        Dim Item = CType(grillaBalancePruebaEstandar.ItemSeleccionado, BalancesPrueba)
        If IsNothing(Item) Then Exit Sub

        Dim CuentaSeleccionada = Item.Cuenta
        Dim OficinaInicial = txbOficina.ValordelControl
        Dim FechaInicial = New DateTime(Parametros.FechaTrabajo.Year, cbxMesDesde.SelectedValue, 1)
        Dim FechaHasta = New DateTime(Parametros.FechaTrabajo.Year, cbxMesHasta.SelectedValue, 1)
        FechaHasta = FechaHasta.AddMonths(1)
        Dim FechaFinal = FechaHasta.AddDays(-1)

        If Item.EsdeMovimiento Then
            frmMovimientoAuxiliarOpciones.AbrirAuxiliaresCuenta(Me, CuentaSeleccionada, FechaInicial, FechaFinal, OficinaInicial, , , , , , , , , , True) 'Verificamos si tiene detalles
        Else
            frmMovimientoAuxiliarOpciones.AbrirAuxiliaresCuenta(Me, CuentaSeleccionada, FechaInicial, FechaFinal, OficinaInicial, , , , , , , , True, , False) 'Verificamos si tiene detalles
        End If
    End Sub
    ''' <summary>
    ''' Day 0 of the following month is read as the last day of the given month. Example: February
    ''' in a leap year gives the 29th. For December, month 13 rolls into the next year, so the
    ''' result is the 31st.
    ''' </summary>
    Private Function UltimoDiaDelMes(dtmFecha As DateTime) As DateTime
        Return DateSerial(Year(dtmFecha), Month(dtmFecha) + 1, 0)
    End Function
    ''' <summary>
    ''' Keeps the year and month and sets the day to 1.
    ''' </summary>
    Private Function PrimerDiaDelMes(dtmFecha As DateTime) As DateTime
        Return DateSerial(Year(dtmFecha), Month(dtmFecha), 1)
    End Function
    Private Sub ChbDeMovimiento_CambiaSeleccion(sender As Object, e As EventArgs)
        FiltrarDatos()
    End Sub

    Private Sub ChbNoMovimiento_CambiaSeleccion(sender As Object, e As EventArgs)
        FiltrarDatos()
    End Sub

    ''' <summary>
    ''' Builds a DevExpress filter string from the two check boxes. With both checked it is
    ''' "([EsdeMovimiento] = True) OR ([EsdeMovimiento] = False)", which shows every row. With
    ''' neither checked it is "(False)", which hides every row. Only the grid view changes.
    ''' </summary>
    Private Sub FiltrarDatos()
        If Not cargoForm Then Exit Sub

        Dim Filtro As String = ""

        If chbDeMovimiento.Seleccionado Then
            If Not String.IsNullOrWhiteSpace(Filtro) Then Filtro = Filtro & " OR "
            Filtro = Filtro & "([EsdeMovimiento] = True)"

        End If
        If chbNoMovimiento.Seleccionado Then
            If Not String.IsNullOrWhiteSpace(Filtro) Then Filtro = Filtro & " OR "
            Filtro = Filtro & "([EsdeMovimiento] = False)"

        End If

        If String.IsNullOrWhiteSpace(Filtro) Then Filtro = "(False)"
        grillaBalancePruebaEstandar.grid.FilterString = Filtro.Trim
    End Sub

#End Region

End Class
