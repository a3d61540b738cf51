' Shows a trial balance by cost center: the user picks an office, a month range, an account range
' and a cost-center range, the query runs on a worker thread, and the returned rows fill the grid
' and four total labels. UserControl_Loaded builds the columns, loads offices, accounts and cost
' centers in that order, registers with Observable and only then sets cargoForm, which
' FiltrarDatos checks before it touches the grid filter. The SaleControl handlers fill empty boxes
' with defaults drawn from the loaded lists. Selecting a posting row opens its auxiliary ledger,
' and observable events reload the lookup lists.
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports DevExpress.Office.History
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DevExpress.Xpf.RichEdit.Model
Imports AlbeNor
Imports VelraRo
Imports VelraRo.Seguridad
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports MelnoLia
Imports MelnoLia.Reportes

Public Class frmBalancePruebaCentroCostos
    Implements IObserver

#Region "Propiedades"
    ''' <summary>
    ''' Holds the result of the last successful query. The grid, CalcularSaldos and the Count check
    ''' in BtnConsultar_Click all read this list, and each successful query replaces it.
    ''' </summary>
    Public Property ListaBalancePruebaCentroCosto As New List(Of BalancesPrueba)

    ''' <summary>
    ''' Both values are read when the form is constructed. Limpiar, TxbOficina_SaleControl and
    ''' UserControl_Loaded use them as the defaults for the office and month boxes.
    ''' </summary>
    Private ReadOnly CodOficina = Parametros.OficinaIngreso.Codigo
    Private ReadOnly MesTrabajo = Parametros.FechaTrabajo.Month

    ''' <summary>
    ''' UserControl_Loaded makes the office box read-only when this field is False. Its initial
    ''' value is True.
    ''' </summary>
    <PermisoSistema(2280)>
    Private ModificarOficina As Boolean = True

    ''' <summary>
    ''' Becomes True only at the end of the first Loaded pass. It stops a later Loaded event from
    ''' initializing the form again, and it keeps FiltrarDatos idle while the form is still being
    ''' set up.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' These lists are the sources for the Min and Max defaults in the range-box handlers, so they
    ''' must be loaded before those boxes are left empty.
    ''' </summary>
    Private ListaCuentas As New List(Of PlanDeCuentas)
    Private ListaCentrosdeCosto As New List(Of CentroCosto)
#End Region

#Region "Metodos"
    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        ImgBtnInforme.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' The EsdeMovimiento column is hidden, but the row filter in FiltrarDatos and the bold-row
    ''' condition in CrearCondicionesGrilla both refer to that field name.
    ''' </summary>
    Private Sub CrearGrillaBalanceCentroCostos()
        Dim cols As New ListaColumnaGrilla
        cols.Add(New ColumnaGrilla With {.Dato = "CentroCosto", .Titulo = "C. Costo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        cols.Add(New ColumnaGrilla With {.Dato = "EsdeMovimiento", .Titulo = "Es de Movimiento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Visible = False})
        cols.Add(New ColumnaGrilla With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        cols.Add(New ColumnaGrilla With {.Dato = "NomCuenta", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        cols.Add(New ColumnaGrilla With {.Dato = "SA", .Titulo = "Saldo Anterior", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        cols.Add(New ColumnaGrilla With {.Dato = "DB", .Titulo = "Débitos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .ColorFondo = New BrushConverter().ConvertFrom("#e3e3e3")})
        cols.Add(New ColumnaGrilla With {.Dato = "CR", .Titulo = "Créditos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .ColorFondo = New BrushConverter().ConvertFrom("#add2d9")})
        cols.Add(New ColumnaGrilla With {.Dato = "SF", .Titulo = "Saldo Final", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})

        grillaBalancePruebaCentroCostos.Columnas = cols
    End Sub

    ''' <summary>
    ''' Only rows with EsdeMovimiento set count toward the totals. For example, a posting row with
    ''' SA 100.50 and a non-posting row with SA 300 give a total of 100.50.
    ''' </summary>
    Private Sub CalcularSaldos()
        If Not IsNothing(ListaBalancePruebaCentroCosto) Then
            ' Posting rows keep their amount and non-posting rows add 0. The amounts are summed as
            ' Decimal, so the cents are kept.
            Dim SaldoAnterior As Decimal = ListaBalancePruebaCentroCosto.Sum(Function(d) If(d.EsdeMovimiento, d.SA, 0D))
            Dim Debitos As Decimal = ListaBalancePruebaCentroCosto.Sum(Function(d) If(d.EsdeMovimiento, d.DB, 0D))
            Dim Creditos As Decimal = ListaBalancePruebaCentroCosto.Sum(Function(d) If(d.EsdeMovimiento, d.CR, 0D))
            Dim SaldoFinal As Decimal = ListaBalancePruebaCentroCosto.Sum(Function(d) If(d.EsdeMovimiento, d.SF, 0D))

            ' With this format, 1234.5 is shown as "$1,234.50".
            lbSaldoAnterior.Text = SaldoAnterior.ToString("$#,##0.00")
            lbDebitos.Text = Debitos.ToString("$#,##0.00")
            lbCreditos.Text = Creditos.ToString("$#,##0.00")
            lbSaldoFinal.Text = SaldoFinal.ToString("$#,##0.00")
        End If
    End Sub

    ''' <summary>
    ''' Restores the office and month defaults and empties the ranges, grid and totals. Export and
    ''' report are disabled because nothing is left to output. The level box and the two filter
    ''' checkboxes are left unchanged.
    ''' </summary>
    Private Sub Limpiar()
        txbOficina.ValordelControl = CodOficina
        cbxMesDesde.ValordelControl = MesTrabajo
        cbxMesHasta.ValordelControl = MesTrabajo
        txbCuentaDesde.ValordelControl = Nothing
        txbCuentaHasta.ValordelControl = Nothing
        txbCentroCostoDesde.ValordelControl = Nothing
        txbCentroCostoHasta.ValordelControl = Nothing
        grillaBalancePruebaCentroCostos.Datos = Nothing
        lbSaldoAnterior.Text = Nothing
        lbDebitos.Text = Nothing
        lbCreditos.Text = Nothing
        lbSaldoFinal.Text = Nothing
        btnInforme.IsEnabled = False
        btnExportar.IsEnabled = False
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        grillaBalancePruebaCentroCostos.ExportarExcel("", Nothing)
    End Sub

    Private Sub CbxNivel_SaleControl(sender As Object, e As EventArgs)
        ' Leaving the level box empty puts it back to "6".
        If String.IsNullOrWhiteSpace(cbxNivel.SelectedValue) Then cbxNivel.SelectedValue = "6"
    End Sub

    Private Sub TxbOficina_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then txbOficina.ValordelControl = CodOficina
    End Sub

    ''' <summary>
    ''' If Desde is 7 and Hasta is 4, Hasta takes Desde's item and the range becomes 7 to 7. A valid
    ''' range is left as it is.
    ''' </summary>
    Private Sub CbxMesDesde_SaleControl(sender As Object, e As EventArgs)
        Dim d = cbxMesDesde.SelectedValue
        Dim h = cbxMesHasta.SelectedValue
        If h >= d Then
            ' ok
        Else
            cbxMesHasta.SelectedItem = cbxMesDesde.SelectedItem
        End If
    End Sub

    ''' <summary>
    ''' This handler applies the same check as the Desde handler. Only Hasta is ever changed, so
    ''' leaving either box pulls Hasta up to Desde.
    ''' </summary>
    Private Sub CbxMesHasta_SaleControl(sender As Object, e As EventArgs)
        Dim d = cbxMesDesde.SelectedValue
        Dim h = cbxMesHasta.SelectedValue
        If h >= d Then
            ' ok
        Else
            cbxMesHasta.SelectedItem = cbxMesDesde.SelectedItem
        End If
    End Sub

    Private Sub TxbCuentaDesde_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCuentaDesde.ValordelControl) Then
            ' Fills an empty box with the lowest account code. This needs ListaCuentas to have
            ' been loaded with at least one account, because Min needs an element.
            txbCuentaDesde.ValordelControl = ListaCuentas.Min(Function(c) c.Codigo)
        End If
    End Sub

    Private Sub TxbCuentaHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCuentaHasta.ValordelControl) Then
            ' Fills an empty box with the highest account code, so that an untouched pair of boxes
            ' covers the whole loaded plan.
            txbCuentaHasta.ValordelControl = ListaCuentas.Max(Function(c) c.Codigo)
        End If
    End Sub

    Private Sub TxbCentroCostoDesde_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCentroCostoDesde.ValordelControl) Then
            ' Fills an empty box with the lowest code from the loaded cost centers.
            txbCentroCostoDesde.ValordelControl = ListaCentrosdeCosto.Min(Function(c) c.Codigo)
        End If
    End Sub

    Private Sub TxbCentroCostoHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCentroCostoHasta.ValordelControl) Then
            txbCentroCostoHasta.ValordelControl = ListaCentrosdeCosto.Max(Function(c) c.Codigo)
        End If
        ' Focus moves to Consultar after this box is left, whether or not it was empty.
        Helpers.EnfocarControlAsync(btnConsultar)
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub GrillaBalancePruebaCentroCostos_SeleccionaItem(sender As Object, e As EventArgs)
        Dim item As BalancesPrueba = grillaBalancePruebaCentroCostos.ItemSeleccionado
        If Not IsNothing(item) Then
            ' Only posting rows open the auxiliary ledger. Selecting any other row does nothing.
            If item.EsdeMovimiento Then
                Dim oficina = txbOficina.ValordelControl
                ' The year comes from the working date and the months come from the combos. For
                ' months 3 to 5 the range is the first of month 3 through the first of month 6
                ' minus one day, which is the last day of month 5. For February, the same steps
                ' give day 28 or 29, depending on the year.
                Dim fechadesde = New Date(Parametros.FechaTrabajo.Year, CInt(cbxMesDesde.SelectedValue), 1)
                Dim fechahasta = New Date(Parametros.FechaTrabajo.Year, CInt(cbxMesHasta.SelectedValue), 1)

                fechahasta = fechahasta.AddMonths(1)
                fechahasta = fechahasta.AddDays(-1)

                ' Passes the row's account and cost center together with the office and the dates
                ' taken from the current filter boxes.
                frmMovimientoAuxiliarOpciones.AbrirAuxiliaresCuenta(Me, item.Cuenta, fechadesde, fechahasta, oficina, 0, Nothing, item.CentroCosto, 0, 0, Nothing, 0, False, 0, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rows whose EsdeMovimiento is True are drawn bold at size 14. Non-posting rows keep the
    ''' default style.
    ''' </summary>
    Public Sub CrearCondicionesGrilla()
        grillaBalancePruebaCentroCostos.FormatoCondiciones.Add(New DevExpress.Xpf.Grid.FormatCondition With {
            .ApplyToRow = True,
            .FieldName = "EsdeMovimiento",
            .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal,
            .Value1 = True,
            .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {
                .FontSize = 14,
                .FontWeight = FontWeights.Bold
            }
        })
    End Sub

    Private Sub ChbDeMovimiento_CambiaSeleccion(sender As Object, e As EventArgs)
        FiltrarDatos()
    End Sub

    Private Sub ChbNoMovimiento_CambiaSeleccion(sender As Object, e As EventArgs)
        FiltrarDatos()
    End Sub

    ''' <summary>
    ''' If both checkboxes are ticked, the filter is "([EsdeMovimiento] = True) OR ([EsdeMovimiento]
    ''' = False)". If only one is ticked, its clause is the whole filter. The filter changes only
    ''' which rows are shown: the totals come from the full list.
    ''' </summary>
    Private Sub FiltrarDatos()
        If cargoForm Then
            Dim filtro As String = ""
            If chbDeMovimiento.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(filtro) Then filtro += " OR "
                filtro += "([EsdeMovimiento] = True)"
            End If
            If chbNoMovimiento.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(filtro) Then filtro += " OR "
                filtro += "([EsdeMovimiento] = False)"
            End If
            ' If neither checkbox is ticked, "(False)" hides every row.
            If String.IsNullOrWhiteSpace(filtro) Then filtro = "(False)"

            grillaBalancePruebaCentroCostos.grid.FilterString = filtro.Trim
        End If
    End Sub
#End Region

#Region "Eventos Observables"
    ''' <summary>
    ''' Reloads the matching lookup list when another part of the program signals a change. This
    ''' only happens after UserControl_Loaded has attached the form to Observable.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCuentas
                Await CargarCuentas()
            Case TiposEventosObservables.ActualizarCentrosCosto
                Await CargarCentrosdeCosto()
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
        End Select
    End Sub
#End Region

#Region "Métodos Asincronos"
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim result = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))

        ' On failure the office list is left as it was and the API's error text is shown.
        If result.Item1.Resultado = ApiEstado.ok Then
            txbOficina.ListaDatos = result.Item2
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto,
                                 "Error cargando Oficinas",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Error)
        End If
        ' Returns True on both paths, so callers learn only that the load has finished.
        Return True
    End Function

    Public Async Function CargarCuentas() As Task(Of Boolean)
        Dim result = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing))

        If result.Item1.Resultado = ApiEstado.ok Then
            ' ListaCuentas and both account boxes share the same returned list. On failure all
            ' three keep their previous contents.
            ListaCuentas = result.Item2
            txbCuentaDesde.ListaDatos = result.Item2
            txbCuentaHasta.ListaDatos = result.Item2
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto,
                                 "Error consultando plan de cuentas",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Error)
        End If
        Return True
    End Function

    Public Async Function CargarCentrosdeCosto() As Task(Of Boolean)
        Dim result = Await Task.Run(Function() ApiContabilidad.GetCentroCosto(0, Nothing))

        If result.Item1.Resultado = ApiEstado.ok Then
            ' The cost-center defaults read ListaCentrosdeCosto, so it is replaced together with
            ' the two boxes' lists.
            ListaCentrosdeCosto = result.Item2
            txbCentroCostoDesde.ListaDatos = result.Item2
            txbCentroCostoHasta.ListaDatos = result.Item2
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto,
                                 "Error cargando centros de costo",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Sub BtnInforme_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        ' Builds the report from the grid, with the loading indicator shown only while the report
        ' is being built.
        Dim rpt = Await ReportHelper.GetReporteFromGrilla(grillaBalancePruebaCentroCostos, "Balance de Prueba por Centro de Costos", Nothing, False, "", Nothing, Nothing)
        PeldenixCargando.RemoveCargando(Me)
        PeldenixRptVisualizar.PrevisualizarReporte(rpt, Nothing, True)
    End Sub

    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        ' An anonymous type without Key fields is mutable, so its members are assigned below.
        ' cDesde and cHasta are Integer because they start at 0, which lets them be passed ByRef
        ' to TryParse. The Nothing-initialized members are typed Object.
        Dim param = New With {.cDesde = 0, .cHasta = 0, .mDesde = Nothing, .mHasta = Nothing,
                               .CC_Desde = Nothing, .CC_Hasta = Nothing, .Oficina = Nothing}

        ' Disabling the button until the reply arrives stops a second query from starting while
        ' the first is still running.
        btnConsultar.IsEnabled = False

        Dim nivel As Object = cbxNivel.SelectedValue

        param.Oficina = txbOficina.ValordelControl

        param.CC_Desde = txbCentroCostoDesde.ValordelControl
        param.CC_Hasta = txbCentroCostoHasta.ValordelControl

        param.cDesde = 0
        param.cHasta = 0

        param.mDesde = cbxMesDesde.SelectedValue
        param.mHasta = cbxMesHasta.SelectedValue

        ' If the box text is not a whole number, TryParse writes 0, so an empty account box is
        ' sent as 0.
        Int32.TryParse(txbCuentaDesde.ValordelControl, param.cDesde)
        Int32.TryParse(txbCuentaHasta.ValordelControl, param.cHasta)

        PeldenixCargando.SetCargando(Me, "Consultando...")
        ' The API call runs on a thread-pool thread. The grid and labels are updated only after
        ' the Await, back on the caller's context.
        Dim result = Await Task.Run(Function() ApiContabilidad.GetBalancePruebaPorCentroCostos(param.cDesde, param.cHasta, param.mDesde, param.mHasta, param.CC_Desde, param.CC_Hasta, param.Oficina))
        PeldenixCargando.RemoveCargando(Me)

        If result.Item1.Resultado = ApiEstado.ok Then
            ListaBalancePruebaCentroCosto = result.Item2
            grillaBalancePruebaCentroCostos.Datos = ListaBalancePruebaCentroCosto
            ' Applies the current checkbox filter to the new data.
            FiltrarDatos()
            ' An empty result clears the totals and disables export and report, the same way
            ' Limpiar does.
            If ListaBalancePruebaCentroCosto.Count > 0 Then
                CalcularSaldos()
                btnExportar.IsEnabled = True
                btnInforme.IsEnabled = True
            Else
                lbSaldoAnterior.Text = Nothing
                lbDebitos.Text = Nothing
                lbCreditos.Text = Nothing
                lbSaldoFinal.Text = Nothing
                btnExportar.IsEnabled = False
                btnInforme.IsEnabled = False
            End If
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto,
                                 "Error Generando el Balance",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Error)
        End If
        ' Runs on every path, including failure, so the button always becomes usable again.
        btnConsultar.IsEnabled = True
        btnConsultar.Focus()
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Everything below runs only on the first Loaded event.
        If Not cargoForm Then
            CargarImagenesFormulario()
            CrearGrillaBalanceCentroCostos()
            cbxMesDesde.ItemsSource = Parametros.ListaMeses
            cbxMesHasta.ItemsSource = Parametros.ListaMeses

            cbxMesDesde.ValordelControl = MesTrabajo
            cbxMesHasta.ValordelControl = MesTrabajo

            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            Await Me.CargarOficinas()
            ' The office code is set after the office list has been loaded.
            txbOficina.ValordelControl = CodOficina

            ' The same loading indicator stays up across the three loads, and only its text
            ' changes.
            PeldenixCargando.SetText("Cargando Listado de Cuentas...", Me)
            Await Me.CargarCuentas()

            PeldenixCargando.SetText("Cargando Centros de Costo...", Me)
            Await Me.CargarCentrosdeCosto()
            PeldenixCargando.RemoveCargando(Me)

            txbOficina.SoloLectura = Not ModificarOficina

            ' Attaches the form to Observable once, so later changes to accounts, cost centers or
            ' offices are sent to UpdateFromObservable.
            Observable.Attach(Me)
            cbxNivel.Enfocar()
            CrearCondicionesGrilla()

            ' Setting this last means the checkbox handlers do not filter anything until the grid
            ' has been built and the lists loaded.
            cargoForm = True
        End If
    End Sub

#End Region
End Class
