' A WPF user control that queries aged receivable or payable balances and shows them in a grid,
' grouped by account or by third party, with aging columns and a preview report. The menu
' parameter (cobrar, pagar, resumido,cobrar or resumido,pagar) selects the C/P side, the columns
' and whether rows are collapsed. Loaded fills the office, account and third-party lookups one
' after another and only then sets cargoForm, which enables filtering. Consultar validates the
' filters, calls the accounting API off the UI thread, rebuilds the grid and refreshes the total.
' The report and the row drill-down both read the ListaSaldos left by the last query.
Imports System.Windows
Imports DevExpress.Xpf.Grid
Imports DevExpress.XtraReports.UI
Imports Newtonsoft.Json
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports MelnoLia
Imports AlbeNor

Public Class frmCuentaCPEdad : Implements IObserver

    ''' <summary>
    ''' Plan of accounts for the current C/P side, loaded by CargarCuentas; it feeds both account
    ''' lookups and the blank-field defaults in the SaleControl handlers.
    ''' </summary>
    Private listaCuentas As List(Of PlanDeCuentas)
    ''' <summary>
    ''' Rows bound to the grid and handed to the report; in summary mode it holds one collapsed row
    ''' per third party and account.
    ''' </summary>
    Private ListaSaldos As List(Of SaldosDetalles)
    ''' <summary>
    ''' Separate deep copy of the raw API rows, kept apart from ListaSaldos so that overwriting rows
    ''' during grouping does not alter it.
    ''' </summary>
    Private ListaSaldosSinAgrupar As List(Of SaldosDetalles)

    <PermisoSistema(2129)>
    Dim PermiteVerMovimientosCuentasCobrar As Boolean = True

    <PermisoSistema(2135)>
    Dim PermiteVerMovimientosCuentasPagar As Boolean = True

    <PermisoSistema(2280)>
    Dim ModificarOficina As Boolean = True

    ''' <summary>
    ''' Read from the control's tag in Loaded; almost every branch in this class compares its
    ''' Parametro against the four menu strings.
    ''' </summary>
    Dim menuActual As PeldenixMenu
    ''' <summary>
    ''' Becomes True only after all lookups have loaded; it blocks a second Loaded run and makes
    ''' FiltrarLista do nothing until the form is ready.
    ''' </summary>
    Dim cargoForm As Boolean = False

#Region "Controles"

    Private Sub CargarImagenesBotones()
        imgBtnImprimir.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        imgBtnLimpiar.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        imgBtnConsultar.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Any row whose DiasMora is above 0 is drawn bold on a light coral background, so overdue
    ''' documents stand out.
    ''' </summary>
    Public Sub CrearCondicionesGrilla()
        gridSaldos.FormatoCondiciones.Add(
            New FormatCondition() With {.ApplyToRow = True, .FieldName = "DiasMora", .Value1 = 0, .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Greater,
                .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {.FontWeight = FontWeights.Bold, .Background = System.Windows.Media.Brushes.LightCoral}}
        )
    End Sub

    ''' <summary>
    ''' Rebuilds the full column set from the menu parameter and the selected aging scheme, then
    ''' sorts by third party and groups by account. This matches the default Cuenta grouping that
    ''' ConsultaCPEdades sets afterwards.
    ''' </summary>
    Private Sub CrearColumnasGrilla()
        Dim listacol As New ListaColumnaGrilla

        listacol.Add(New ColumnaGrilla With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left})
        listacol.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N0", .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        listacol.Add(New ColumnaGrilla With {.Dato = "NombreTer", .Titulo = "Nombre Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left, .AutoAncho = True})

        ' Document, date, due date and days-overdue columns exist only in the detailed menus;
        ' summary rows are merged across documents, so these fields would not be meaningful.
        If menuActual.Parametro = "cobrar" Or menuActual.Parametro = "pagar" Then
            listacol.Add(New ColumnaGrilla With {.Dato = "NumDoc", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
            listacol.Add(New ColumnaGrilla With {.Dato = "FechaDoc", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
            listacol.Add(New ColumnaGrilla With {.Dato = "FechaVence", .Titulo = "Vence", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
            listacol.Add(New ColumnaGrilla With {.Dato = "DiasMora", .Titulo = "Días de Mora", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        End If
        listacol.Add(New ColumnaGrilla With {.Dato = "Saldo", .Titulo = "Valor Saldo", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})

        ' The 0–360 scheme shows seven buckets, Rango1 through Rango7.
        If rbnDe0a360.IsChecked Then
            listacol.Add(New ColumnaGrilla With {.Dato = "Rango1", .Titulo = "al día", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
            listacol.Add(New ColumnaGrilla With {.Dato = "Rango2", .Titulo = "de 1 a 30", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
            listacol.Add(New ColumnaGrilla With {.Dato = "Rango3", .Titulo = "de 31 a 60", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
            listacol.Add(New ColumnaGrilla With {.Dato = "Rango4", .Titulo = "de 61 a 90", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
            listacol.Add(New ColumnaGrilla With {.Dato = "Rango5", .Titulo = "de 91 a 180", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
            listacol.Add(New ColumnaGrilla With {.Dato = "Rango6", .Titulo = "de 181 a 360", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
            listacol.Add(New ColumnaGrilla With {.Dato = "Rango7", .Titulo = " > 360", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        End If
        ' The 0–720 scheme shows only six buckets, so Rango7 gets no column here.
        If rbnDe0a720.IsChecked Then
            listacol.Add(New ColumnaGrilla With {.Dato = "Rango1", .Titulo = "al día", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
            listacol.Add(New ColumnaGrilla With {.Dato = "Rango2", .Titulo = "de 1 a 90", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
            listacol.Add(New ColumnaGrilla With {.Dato = "Rango3", .Titulo = "de 91 a 181", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
            listacol.Add(New ColumnaGrilla With {.Dato = "Rango4", .Titulo = "de 181 a 360", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
            listacol.Add(New ColumnaGrilla With {.Dato = "Rango5", .Titulo = "de 361 a 720", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
            listacol.Add(New ColumnaGrilla With {.Dato = "Rango6", .Titulo = " > 720", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        End If
        gridSaldos.Columnas = listacol

        ' In summary mode the grouped column stays visible and group summaries use the default
        ' display mode.
        If menuActual.Parametro = "resumido,cobrar" Or menuActual.Parametro = "resumido,pagar" Then
            gridSaldos.ShowGroupColumns = True
            gridSaldos.GroupSummaryDisplayMode = DevExpress.Xpf.Grid.GroupSummaryDisplayMode.Default
        End If

        gridSaldos.grid.SortBy("Tercero")
        gridSaldos.AgregarAgrupamiento("Cuenta")
        gridSaldos.grid.ExpandAllGroups()
    End Sub

    Private Sub TxbCuentaDesde_SaleControl(sender As Object, e As EventArgs)
        ' A blank lower account defaults to the lowest code in the loaded plan. listaCuentas must
        ' already be loaded and non-empty, because Min on an empty sequence throws.
        If String.IsNullOrWhiteSpace(txbCuentaDesde.ValordelControl) Then txbCuentaDesde.ValordelControl = listaCuentas.Min(Function(c) c.Codigo)
    End Sub

    Private Sub TxbCuentaHasta_SaleControl(sender As Object, e As EventArgs)
        ' A blank upper account defaults to the highest code, so leaving both blank covers the
        ' whole plan.
        If String.IsNullOrWhiteSpace(txbCuentaHasta.ValordelControl) Then txbCuentaHasta.ValordelControl = listaCuentas.Max(Function(c) c.Codigo)
    End Sub

    Private Sub ChbSaldoActual_Checked(sender As Object, e As RoutedEventArgs)
        ' The three cut-off radios are made exclusive here by hand: "current balance" hides both
        ' the month picker and the date box and clears the date error. Hidden keeps their layout
        ' space.
        rbnCualquierFecha.IsChecked = False
        rbnAunCorte.IsChecked = False
        cbxMesCorte.Visibility = Windows.Visibility.Hidden
        txbFecha.TieneErrorControl = False
        txbFecha.Visibility = Windows.Visibility.Hidden
    End Sub

    Private Sub ChbCualquierFecha_Checked(sender As Object, e As RoutedEventArgs)
        ' "Any date" shows only the date box, which ConsultaCPEdades then requires to be filled.
        rbnSaldoActual.IsChecked = False
        rbnAunCorte.IsChecked = False
        cbxMesCorte.Visibility = Windows.Visibility.Hidden
        txbFecha.Visibility = Windows.Visibility.Visible
    End Sub

    Private Sub ChbAunCorte_Checked(sender As Object, e As RoutedEventArgs)
        ' "At month cut-off" shows the month picker and clears its previous error mark.
        rbnSaldoActual.IsChecked = False
        rbnCualquierFecha.IsChecked = False
        cbxMesCorte.Visibility = Windows.Visibility.Visible
        cbxMesCorte.TieneErrorControl = False
        txbFecha.Visibility = Windows.Visibility.Hidden
    End Sub

    Private Sub ChbCalculaMora_Checked(sender As Object, e As RoutedEventArgs)
    End Sub

    Private Sub ChbCalculaMora_Unchecked(sender As Object, e As RoutedEventArgs)
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub GridSaldos_DisplayText(sender As Object, e As DevExpress.Xpf.Grid.CustomColumnDisplayTextEventArgs)

    End Sub

    Private Sub RbnDe0a360_Checked(sender As Object, e As RoutedEventArgs)
        ' Switching the aging scheme refreshes the grid and rebuilds its columns so that the
        ' bucket headings match the chosen ranges.
        gridSaldos.RefrescarDatos()
        CrearColumnasGrilla()
    End Sub

    Private Sub RbnDe0a720_Checked(sender As Object, e As RoutedEventArgs)
        gridSaldos.RefrescarDatos()
        CrearColumnasGrilla()
    End Sub

    ''' <summary>
    ''' Sums Saldo per side using the Detalla flag and shows the total for the menu's side. For
    ''' example, C rows of 1500.50 and -200 display "$1,300.50". The format uses a literal dollar
    ''' sign rather than the culture's currency symbol. Summary rows already hold per-group sums, so
    ''' the total is the same in both modes.
    ''' </summary>
    Private Sub CalcularSaldos()
        Dim TotalSaldoCxC As Decimal = 0
        Dim TotalSaldoCxP As Decimal = 0

        TotalSaldoCxC = (From a In ListaSaldos Where a.Detalla = "C" Select (a.Saldo)).Sum
        TotalSaldoCxP = (From a In ListaSaldos Where a.Detalla = "P" Select (a.Saldo)).Sum
        If menuActual.Parametro = "cobrar" Or menuActual.Parametro = "resumido,cobrar" Then
            lbTotalSaldos.Text = TotalSaldoCxC.ToString("$#,##0.00")
        ElseIf menuActual.Parametro = "pagar" Or menuActual.Parametro = "resumido,pagar" Then
            lbTotalSaldos.Text = TotalSaldoCxP.ToString("$#,##0.00")
        End If
    End Sub

    ''' <summary>
    ''' Resets the filters to their defaults and empties the grid and the total. ListaSaldos becomes
    ''' an empty list rather than Nothing, so RbtCuenta_Checked still regroups afterwards.
    ''' </summary>
    Private Sub Limpiar()
        txbCuentaDesde.ValordelControl = ""
        txbCuentaHasta.ValordelControl = ""
        txbNitDesde.ValordelControl = ""
        txbNitHasta.ValordelControl = ""
        ' Office 1 is the default only for users allowed to change the office; other users are
        ' pinned to the office they logged into.
        If ModificarOficina Then txbOficina.ValordelControl = 1 Else txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        rbnSaldoActual.IsChecked = True
        rbnDe0a360.IsChecked = True
        chbCalculaMora.IsChecked = False
        chbIncluirDescripcion.IsChecked = False
        ListaSaldos = New List(Of SaldosDetalles)
        lbTotalSaldos.Text = "$0.00"
        gridSaldos.Datos = Nothing
        txbCuentaDesde.Enfocar()
    End Sub

    ''' <summary>
    ''' Adds a sum of Saldo to each group, shown under the Saldo column and formatted as currency
    ''' with two decimals in the current culture. It is called once from Loaded.
    ''' </summary>
    Private Sub AgregarGrupoTotales()
        Dim groupTotal As New GridSummaryItem() With {
              .FieldName = "Saldo",
              .SummaryType = DevExpress.Data.SummaryItemType.Sum,
              .DisplayFormat = "{0:c2}",
              .ShowInColumn = "Saldo"
            }
        gridSaldos.AgregarSumasGrupoTotal.Add(groupTotal)
    End Sub

#End Region

#Region "Acciones controles"

    Private Sub GridSaldos_DisplayGroupText(sender As Object, e As DevExpress.Xpf.Grid.CustomGroupDisplayTextEventArgs)
    End Sub

    ''' <summary>
    ''' Opening a row drills into the account's auxiliary movements from January 1 of the working
    ''' year up to the row's cut-off date, for that third party and document/instalment. The
    ''' permission checked depends on the C/P side, and the two branches are otherwise the same.
    ''' </summary>
    Private Sub GridSaldos_SeleccionaItem(sender As Object, e As EventArgs)
        If menuActual.Parametro = "cobrar" Or menuActual.Parametro = "resumido,cobrar" Then
            If PermiteVerMovimientosCuentasCobrar = True Then
                Dim itemSel As SaldosDetalles = gridSaldos.ItemSeleccionado

                If Not IsNothing(itemSel) Then
                    Dim cuenta As String = itemSel.Cuenta
                    Dim oficina As String = txbOficina.ValordelControl
                    ' A blank office is sent as "0".
                    If String.IsNullOrWhiteSpace(oficina) Then oficina = "0"
                    Dim fechaDesde As Date = New Date(Parametros.FechaTrabajo.Year, 1, 1)
                    Dim fechaHasta As Date = itemSel.FechaCorte
                    Dim tercero As Long = itemSel.Tercero

                    frmMovimientoAuxiliarOpciones.AbrirAuxiliaresCuenta(Me, cuenta, fechaDesde, fechaHasta, oficina, tercero,
                                                                    Nothing, 0, 0, 0, itemSel.NumDoc, itemSel.Cuota, True, 0, True
                                                                    )
                End If
            End If

        ElseIf menuActual.Parametro = "pagar" Or menuActual.Parametro = "resumido,pagar" Then
            If PermiteVerMovimientosCuentasPagar = True Then
                Dim itemSel As SaldosDetalles = gridSaldos.ItemSeleccionado

                If Not IsNothing(itemSel) Then
                    Dim cuenta As String = itemSel.Cuenta
                    Dim oficina As String = txbOficina.ValordelControl
                    If String.IsNullOrWhiteSpace(oficina) Then oficina = "0"
                    Dim fechaDesde As Date = New Date(Parametros.FechaTrabajo.Year, 1, 1)
                    Dim fechaHasta As Date = itemSel.FechaCorte
                    Dim tercero As Long = itemSel.Tercero

                    frmMovimientoAuxiliarOpciones.AbrirAuxiliaresCuenta(Me, cuenta, fechaDesde, fechaHasta, oficina, tercero,
                                                                    Nothing, 0, 0, 0, itemSel.NumDoc, itemSel.Cuota, True, 0, True
                                                                    )
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Regroups the loaded data by account or by third party, each time sorting by the other key.
    ''' Grouping is cleared first, because GroupBy adds to the existing groups. Nothing happens
    ''' before the first query or Limpiar has created ListaSaldos.
    ''' </summary>
    Private Sub RbtCuenta_Checked(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(ListaSaldos) Then
            gridSaldos.grid.ClearGrouping()
            If rbtCuenta.IsChecked Then
                gridSaldos.grid.SortBy("Tercero")
                gridSaldos.grid.GroupBy("Cuenta", False)
            Else
                gridSaldos.grid.SortBy("Cuenta")
                gridSaldos.grid.GroupBy("Tercero", False)
            End If
            gridSaldos.grid.ExpandAllGroups()
        End If
    End Sub

    Private Sub PeldenixIndicadorSeleccionable_CambiaSeleccion(sender As Object, e As EventArgs)
        FiltrarLista()
    End Sub

    ''' <summary>
    ''' Builds a grid filter string from the two due-status indicators. With both checked it becomes
    ''' "([DiasMora] &gt; 0) OR ([DiasMora] &lt;= 0)", which shows every row. With neither checked
    ''' it becomes "(False)", which hides all rows. It does nothing until Loaded has finished.
    ''' </summary>
    Private Sub FiltrarLista()
        If cargoForm Then
            Dim filtro As String = ""
            If chbVencidas.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(filtro) Then filtro += " OR "
                filtro = filtro + "([DiasMora] > 0)"
            End If

            If chbNoVencidas.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(filtro) Then filtro += " OR "
                filtro = filtro + "([DiasMora] <= 0)"
            End If

            If String.IsNullOrWhiteSpace(filtro) Then filtro = "(False)"
            gridSaldos.grid.FilterString = filtro.Trim
        End If
    End Sub

    Private Sub txbNitHasta_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Input.Key.Enter Then
            ' Enter on the last filter field moves focus to the query button.
            Helpers.EnfocarControlAsync(btnConsultar)
        End If
    End Sub

    Private Sub txbNitHasta_SaleControl(sender As Object, e As EventArgs)
        ' When only the lower third party is given, it is copied to the upper one, so the query
        ' covers that single third party.
        If String.IsNullOrWhiteSpace(txbNitHasta.ValordelControl) AndAlso Not String.IsNullOrWhiteSpace(txbNitDesde.ValordelControl) Then
            txbNitHasta.ValordelControl = txbNitDesde.ValordelControl
        End If
    End Sub

#End Region

#Region "Cargar datos iniciales y maestras"

    ''' <summary>
    ''' Loads the offices for the office box on a worker thread. The continuation after Await runs
    ''' back on the UI thread, so the control can be set directly. API errors are shown in a
    ''' message, and the function returns True in every case.
    ''' </summary>
    Private Async Function CargarListaOficinas() As Task(Of Boolean)
        Dim resp = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))

        If resp.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = resp.Item2
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error consultando las oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Loads only the accounts for the current side ("C" or "P"). The lookups are assigned only
    ''' when at least one account comes back, so a failed or empty load leaves listaCuentas either
    ''' unchanged or empty.
    ''' </summary>
    Private Async Function CargarCuentas() As Task(Of Boolean)
        Dim cobrarPagar As String = ""
        If menuActual.Parametro = "cobrar" Or menuActual.Parametro = "resumido,cobrar" Then
            cobrarPagar = "C"
        ElseIf menuActual.Parametro = "pagar" Or menuActual.Parametro = "resumido,pagar" Then
            cobrarPagar = "P"
        End If

        Dim resp = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, cobrarPagar, True, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing))

        If resp.Item1.Resultado = ApiEstado.OK Then
            listaCuentas = resp.Item2
            If listaCuentas.Count > 0 Then
                txbCuentaDesde.ListaDatos = listaCuentas
                txbCuentaHasta.ListaDatos = listaCuentas
            End If
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error consultando las cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Function CargarTerceros() As Task(Of Boolean)
        ' Loads every third party (code 0) into both NIT lookups. It is called again when an
        ' ActualizarTerceros notification arrives.
        Dim resp = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing))

        If resp.Item1.Resultado = ApiEstado.OK Then
            Dim listaClientes As List(Of BelneLio.Cliente)

            listaClientes = resp.Item2

            txbNitDesde.ListaDatos = listaClientes
            txbNitHasta.ListaDatos = listaClientes
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error consultando los terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

#End Region

#Region "Consultar - Previsualizar"

    ''' <summary>
    ''' An Async Sub has no caller that awaits it, so any exception from the query is caught here
    ''' and shown in a message. Groups are expanded after the grid has been rebound.
    ''' </summary>
    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)

        Try
            Await ConsultaCPEdades()
            gridSaldos.grid.ExpandAllGroups()
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "ERROR")
        End Try

    End Sub

    ''' <summary>
    ''' Builds the aging report from the current filters and the already-queried ListaSaldos, so it
    ''' reflects the last Consultar, including the collapsed rows in summary mode. It uses the
    ''' summary or the detailed report according to the menu.
    ''' </summary>
    Private Async Sub BtnInforme_Click(sender As Object, e As RoutedEventArgs)
        Dim cuentaDesde As String = String.Empty
        Dim cuentaHasta As String = String.Empty
        Dim fechaCorte As Date
        Dim calcularMora As Boolean = False
        Dim omitirFiltroOficinas As Boolean = False
        Dim tipoOrden As String
        Dim mostrarDescripcioncuenta As Boolean = False

        cuentaDesde = txbCuentaDesde.ValordelControl
        cuentaHasta = txbCuentaHasta.ValordelControl
        mostrarDescripcioncuenta = False

        If rbnSaldoActual.IsChecked Then
            fechaCorte = Parametros.FechaTrabajo
        ElseIf rbnAunCorte.IsChecked Then
            Dim mesCorte As Integer = cbxMesCorte.ValordelControl
            If mesCorte = 0 Then
                cbxMesCorte.TieneErrorControl = True
                Exit Sub
            End If
            ' The month cut-off is the last day of that month in the working year. For example,
            ' month 2 in a leap working year gives day 29.
            fechaCorte = New Date(Parametros.FechaTrabajo.Year, mesCorte, Date.DaysInMonth(Parametros.FechaTrabajo.Year, mesCorte))
        ElseIf rbnCualquierFecha.IsChecked Then
            fechaCorte = txbFecha.ValordelControl
        End If

        ' calcularMora passed to the report follows the 0–360 aging radio: True when it is
        ' checked, False otherwise.
        If rbnDe0a360.IsChecked Then
            calcularMora = True
        Else
            calcularMora = False
        End If

        If rbtCuenta.IsChecked Then
            tipoOrden = "cuenta"
        Else
            tipoOrden = "tercero"
        End If

        If chbIncluirDescripcion.IsChecked Then
            mostrarDescripcioncuenta = True
        End If

        ' Office 0 asks the report to skip office filtering. A blank office leaves the flag False.
        If Not String.IsNullOrWhiteSpace(txbOficina.ValordelControl) AndAlso txbOficina.ValordelControl = 0 Then
            omitirFiltroOficinas = True
        End If

        If menuActual.Parametro = "resumido,cobrar" Or menuActual.Parametro = "resumido,pagar" Then

            PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
            Dim rpt = Await Task.Run(Function() ReportControllerContabilidad.GetRptCuentaCPEdadResumido(
                                         Parametros.GetReportSesion, ListaSaldos, menuActual.Parametro, cuentaDesde, cuentaHasta, fechaCorte, calcularMora, omitirFiltroOficinas, tipoOrden))
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(rpt, Nothing, True)

        Else
            PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
            Dim rpt = Await Task.Run(Function() ReportControllerContabilidad.GetRptCuentaCPEdadDetallado(
                                         Parametros.GetReportSesion, ListaSaldos, menuActual.Parametro, cuentaDesde, cuentaHasta, fechaCorte,
                                                                           calcularMora, mostrarDescripcioncuenta, omitirFiltroOficinas, tipoOrden))
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(rpt, Nothing, True)
        End If
    End Sub

    ''' <summary>
    ''' Validates the filters, queries the API and rebinds the grid. Every invalid field is marked
    ''' before returning, so the user sees all errors at once. The function returns True whether or
    ''' not the query ran.
    ''' </summary>
    Private Async Function ConsultaCPEdades() As Task(Of Boolean)
        Dim salir As Boolean = False
        Dim cobrarPagar As String = ""

        Dim nitdesde As String = ""
        Dim nitHasta As String = ""
        Dim cuentadesde As String = ""
        Dim cuentahasta As String = ""

        Dim oficina As Integer = 0

        Dim incluirMora As Boolean = False
        Dim incluirDescripcion As Boolean = False
        Dim incluirCodigoTercero As Boolean = False


        Dim cumplimientoPagos As Boolean = False
        Dim cumplimientoPagosMonto As Boolean = False

        Dim mesCorte As Integer = 0
        Dim fechaCualquiera As String = ""
        Dim tipoRango As String = ""

        Dim saldosCorte As Boolean = False
        Dim saldosActuales As Boolean = True

        nitdesde = txbNitDesde.ValordelControl
        nitHasta = txbNitHasta.ValordelControl
        cuentadesde = txbCuentaDesde.ValordelControl
        cuentahasta = txbCuentaHasta.ValordelControl

        ' Error marks from the previous attempt are cleared first, so only the current problems
        ' stay highlighted.
        cbxMesCorte.TieneErrorControl = False
        txbFecha.TieneErrorControl = False

        saldosActuales = rbnSaldoActual.IsChecked
        saldosCorte = rbnAunCorte.IsChecked
        cumplimientoPagos = rbnCualquierFecha.IsChecked


        If String.IsNullOrWhiteSpace(cuentadesde) Then
            txbCuentaDesde.TieneErrorControl = True
            salir = True
        End If
        If String.IsNullOrWhiteSpace(cuentahasta) Then
            txbCuentaHasta.TieneErrorControl = True
            salir = True
        End If

        ' A blank third-party range widens to 1 through 99999999999, so the query then covers
        ' every third party.
        If String.IsNullOrWhiteSpace(nitdesde) Then nitdesde = "1"
        If String.IsNullOrWhiteSpace(nitHasta) Then nitHasta = "99999999999"

        If Not String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then oficina = txbOficina.ValordelControl

        If saldosCorte Then
            ' The month is read only when the cut-off radio is on. With no selection, the field is
            ' marked and the query is skipped.
            If IsNothing(cbxMesCorte.SelectedItem) Then
                cbxMesCorte.TieneErrorControl = True
                salir = True
            Else
                mesCorte = cbxMesCorte.ValordelControl
            End If
        End If

        If cumplimientoPagos Then
            If String.IsNullOrWhiteSpace(txbFecha.ValordelControl) Then
                txbFecha.TieneErrorControl = True
                salir = True
            Else
                ' The date is sent as a short date string, so its text depends on the current
                ' culture's date format.
                fechaCualquiera = CDate(txbFecha.ValordelControl).ToShortDateString
            End If
        End If

        ' This value tells the API which aging scheme to use, matching the bucket columns built in
        ' CrearColumnasGrilla.
        If rbnDe0a360.IsChecked Then
            tipoRango = "rango0a360"
        Else
            tipoRango = "rango0a720"
        End If
        If menuActual.Parametro = "cobrar" Or menuActual.Parametro = "resumido,cobrar" Then
            cobrarPagar = "C"
        ElseIf menuActual.Parametro = "pagar" Or menuActual.Parametro = "resumido,pagar" Then
            cobrarPagar = "P"
        End If

        If chbIncluirDescripcion.IsChecked Then
            incluirDescripcion = True
        End If

        ' Validation fails before the loading indicator appears, so there is nothing to remove
        ' here.
        If salir Then Return True

        PeldenixCargando.SetCargando(Me, "Consultando Datos...")

        Dim tareaResp = Task.Run(Function() ApiContabilidad.GetEstadoCuentasCP(
                                              cobrarPagar, nitdesde, nitHasta, cuentadesde, cuentahasta, oficina, saldosActuales,
                                              incluirDescripcion, incluirMora, incluirCodigoTercero, saldosCorte, cumplimientoPagos, cumplimientoPagosMonto,
                                              mesCorte, fechaCualquiera, tipoRango, False, 0, 0, False, False, True, False, False, "", ""))

        ' Finally removes the loading indicator even if the API call throws. The exception then
        ' reaches BtnConsultar_Click.
        Try
            Await tareaResp
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try
        Dim resp = tareaResp.Result
        If resp.Item1.Resultado = ApiEstado.OK Then

            ' Serialising and deserialising with Newtonsoft produces two independent deep copies
            ' of the response, so changes made to ListaSaldos during grouping cannot reach
            ' ListaSaldosSinAgrupar.
            ListaSaldosSinAgrupar = JsonConvert.DeserializeObject(Of List(Of SaldosDetalles))(JsonConvert.SerializeObject(resp.Item2))
            ListaSaldos = JsonConvert.DeserializeObject(Of List(Of SaldosDetalles))(JsonConvert.SerializeObject(resp.Item2))
            ' Columns are rebuilt before the data is bound, so the bucket columns fit the aging
            ' scheme sent in this query.
            CrearColumnasGrilla()
            If menuActual.Parametro = "resumido,cobrar" Or menuActual.Parametro = "resumido,pagar" Then
                Dim NuevaLista As New List(Of SaldosDetalles)

                ' Summary mode collapses rows by third party and account. For example, third party
                ' 900123 with account "1305" gets the key "900123|1305", and two documents of 100
                ' and 250 become one row with Saldo 350.
                Dim ListaSaldosGrupo As List(Of System.Linq.IGrouping(Of String, SaldosDetalles)) = ListaSaldos.GroupBy(Function(g) g.Tercero & "|" & g.Cuenta).ToList

                For Each Grupo As System.Linq.IGrouping(Of String, SaldosDetalles) In ListaSaldosGrupo
                    Dim NuevoSaldo As New SaldosDetalles

                    ' The first record of each group is reused, and its amounts are overwritten
                    ' with the group sums. The new instance created just above is discarded.
                    ' Non-summed fields such as NumDoc and FechaCorte come from that first record.
                    NuevoSaldo = Grupo.First
                    NuevoSaldo.Saldo = Grupo.Sum(Function(s) s.Saldo)
                    NuevoSaldo.Rango1 = Grupo.Sum(Function(s) s.Rango1)
                    NuevoSaldo.Rango2 = Grupo.Sum(Function(s) s.Rango2)
                    NuevoSaldo.Rango3 = Grupo.Sum(Function(s) s.Rango3)
                    NuevoSaldo.Rango4 = Grupo.Sum(Function(s) s.Rango4)
                    NuevoSaldo.Rango5 = Grupo.Sum(Function(s) s.Rango5)
                    NuevoSaldo.Rango6 = Grupo.Sum(Function(s) s.Rango6)
                    NuevoSaldo.Rango7 = Grupo.Sum(Function(s) s.Rango7)
                    NuevaLista.Add(NuevoSaldo)
                Next
                ListaSaldos = NuevaLista
                gridSaldos.Datos = ListaSaldos
            Else
                gridSaldos.Datos = ListaSaldos
            End If
            ' The due-status filter and the total are reapplied to the new data. Setting rbtCuenta
            ' raises Checked only if it was off; otherwise the Cuenta grouping from
            ' CrearColumnasGrilla already applies.
            FiltrarLista()
            CalcularSaldos()
            rbtCuenta.IsChecked = True
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

#End Region

    ''' <summary>
    ''' WPF can raise Loaded more than once, for example when the control is re-added to the visual
    ''' tree; cargoForm makes all set-up run only once.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Exit Sub

        Helpers.ConfigurarControlTercero(txbNitDesde)
        Helpers.ConfigurarControlTercero(txbNitHasta)
        CargarImagenesBotones()

        ' menuActual must be set before any handler that reads Parametro, including the radio
        ' changes a few lines below that rebuild the columns.
        menuActual = Helpers.GetTagPeldenixMenu(Me)
        cbxMesCorte.ItemsSource = Parametros.ListaMesesContables
        rbnSaldoActual.IsChecked = True
        cbxMesCorte.SelectedItem = Nothing
        rbnDe0a360.IsChecked = True
        cbxMesCorte.ValordelControl = 0
        txbFecha.ValordelControl = Parametros.FechaTrabajo


        ' The three lookups load one after another under a single loading indicator, whose text is
        ' updated between steps.
        PeldenixCargando.SetCargando(Me, "Cargando Oficinas")
        Await CargarListaOficinas()

        PeldenixCargando.SetText("Cargando Cuentas", Me)
        Await CargarCuentas()

        PeldenixCargando.SetText("Cargando Terceros", Me)
        Await CargarTerceros()
        PeldenixCargando.RemoveCargando(Me)

        ' This is set only after the lookups exist, so filtering and the blank-field defaults can
        ' rely on loaded data from here on.
        cargoForm = True

        ' The office is set only after its list has loaded, so the value can be matched to an
        ' entry.
        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo

        If menuActual.Parametro = "cobrar" Or menuActual.Parametro = "resumido,cobrar" Then
            lbTituloTotalSaldos.Text = "Cuentas por Cobrar"
            rbtTercero.Content = "Deudor"
        ElseIf menuActual.Parametro = "pagar" Or menuActual.Parametro = "resumido,pagar" Then
            lbTituloTotalSaldos.Text = "Cuentas por Pagar"
            rbtTercero.Content = "Acreedor"
        End If

        If menuActual.Parametro = "resumido,cobrar" Or menuActual.Parametro = "resumido,pagar" Then
            ' The description option only affects the detailed report, so it is hidden in summary
            ' mode. Loaded still checks it below.
            chbIncluirDescripcion.Visibility = Visibility.Collapsed
        End If

        ' Registering as an observer lets other screens trigger lookup reloads through
        ' UpdateFromObservable.
        Observable.Attach(Me)
        CrearCondicionesGrilla()
        pnlEtiquetas.Visibility = Windows.Visibility.Visible

        chbIncluirDescripcion.IsChecked = True
        rbtCuenta.IsChecked = True

        ' Users without the office permission see the login office and cannot change it.
        txbOficina.SoloLectura = Not ModificarOficina
        txbCuentaDesde.Enfocar()
        AgregarGrupoTotales()
    End Sub

    ''' <summary>
    ''' Reloads only the lookup named by the notification. Each reload shows its own error message
    ''' on failure and does not touch the grid data.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarTerceros()
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarListaOficinas()
            Case TiposEventosObservables.ActualizarCuentas
                Await CargarCuentas()
        End Select
    End Sub

End Class
