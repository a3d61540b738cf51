' Queries a trial balance accumulated month by month for one office, account range and account
' level, and shows it in a grid with an opening balance, twelve month columns and a closing
' balance. On load it builds the grid columns and their conditional formats, loads offices and the
' chart of accounts, then subscribes to observable events that reload those two lists. A query
' calls the API off the UI thread, binds the result, and then reapplies the row filter chosen with
' the two movement checkboxes. Double-clicking a balance cell opens the account's auxiliary
' movements from January to the end of that month, and the chart button plots the selected row's
' fourteen balances. The cargoForm flag keeps filtering inactive until setup finishes and stops
' setup from running twice.
Imports ElreNor
Imports AlbeNor
Imports VelraRo
Imports DevExpress.Xpf.Grid
Imports DevExpress.Xpf.Core.ConditionalFormatting
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Public Class frmBalancePruebaAcumulado
    Implements IObserver

    ''' <summary>
    ''' Office of the login session, read once at construction. It is the default for the office box
    ''' on load, on clear and when the box is left empty, and it is the office used when drilling
    ''' into accounts that are not movement accounts.
    ''' </summary>
    Private ReadOnly CodOficina As Object = Parametros.OficinaIngreso.Codigo
    ''' <summary>
    ''' Read only at the end of UserControl_Loaded: when False, the office box becomes read-only and
    ''' the user keeps CodOficina.
    ''' </summary>
    <PermisoSistema(2280)>
    Private ModificarOficina As Boolean = True
    ''' <summary>
    ''' Set True only as the last step of UserControl_Loaded. Until then FiltrarDatos does nothing,
    ''' and a later Loaded event returns at once so columns, format conditions and the observer are
    ''' not added a second time.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Starts empty and is replaced only when the chart-of-accounts call succeeds; it feeds both
    ''' account boxes and the min/max defaults of the range.
    ''' </summary>
    Private ListaCuentas As New List(Of PlanDeCuentas)
    ''' <summary>
    ''' Reentrancy guard for BtnConsultar_Click, so a second click cannot start an overlapping query
    ''' while one is awaited.
    ''' </summary>
    Private consultando As Boolean
    Private ListaBalanceAcumulado As New List(Of BalanceAcumulado)

    Private Sub CargarImagenesFormulario()
        ImgBtnGraficar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Graficar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Column order is relied on elsewhere: 0 and 1 are hidden flag columns, 2 and 3 are account
    ''' code and name, and 4 to 17 are Mes00 to Mes13. CrearCondicionesGrilla starts at index 4, and
    ''' the double-click handler reads the month from the "MesNN" field name.
    ''' </summary>
    Private Sub CrearGrillaBalanceAcumulado()
        Dim listaColumnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "EsdeMovimiento", .Titulo = "Es de Movimiento", .TipoDato = TipoDatoGrilla.Texto, .Visible = False},
            New ColumnaGrilla With {.Dato = "NatCuenta", .Titulo = "Naturaleza", .Visible = False, .VisibleExporta = False},
            New ColumnaGrilla With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .CongelarColumna = FixedStyle.Left},
            New ColumnaGrilla With {.Dato = "NomCuenta", .Titulo = "Nombre Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 300.0R, .CongelarColumna = FixedStyle.Left},
            New ColumnaGrilla With {.Dato = "Mes00", .Titulo = "Saldo Inicial", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Mes01", .Titulo = "Enero", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Mes02", .Titulo = "Febrero", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Mes03", .Titulo = "Marzo", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Mes04", .Titulo = "Abril", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Mes05", .Titulo = "Mayo", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Mes06", .Titulo = "Junio", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Mes07", .Titulo = "Julio", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Mes08", .Titulo = "Agosto", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Mes09", .Titulo = "Septiembre", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Mes10", .Titulo = "Octubre", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Mes11", .Titulo = "Noviembre", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Mes12", .Titulo = "Diciembre", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Mes13", .Titulo = "Saldo Cierre", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right}
        }
        gridBalanceAcumulado.Columnas = listaColumnas
    End Sub

    ''' <summary>
    ''' Must run after CrearGrillaBalanceAcumulado because it reads the column list back from the
    ''' grid. This first condition makes a whole row bold when its EsdeMovimiento value is True.
    ''' </summary>
    Public Sub CrearCondicionesGrilla()
        Dim formatCondition As New FormatCondition With {
            .ApplyToRow = True,
            .FieldName = "EsdeMovimiento",
            .ValueRule = ConditionRule.Equal,
            .Value1 = True,
            .Format = New Format With {
                    .FontSize = 14,
                    .FontWeight = FontWeights.Bold
                }
            }
        gridBalanceAcumulado.FormatoCondiciones.Add(formatCondition)

        Dim columnas As IList = gridBalanceAcumulado.Columnas
        ' Covers the fourteen balance columns from Mes00 to Mes13. A cell turns red when its sign
        ' goes against the account's nature. For example, NatCuenta True with Mes03 = -150 is red,
        ' NatCuenta False with Mes03 = 200 is red, and a zero is never red.
        For i As Integer = 4 To columnas.Count - 1
            Dim column As ColumnaGrilla = columnas(i)
            formatCondition = New FormatCondition With {
                .ApplyToRow = False,
                .FieldName = column.Dato,
                .Expression = (String.Format("(([NatCuenta] = True AND [{0}] < 0) OR ([NatCuenta] = False AND [{1}] > 0))", column.Dato, column.Dato))
            }
            formatCondition.Format = New Format With {
                .FontSize = 14,
                .FontWeight = FontWeights.Bold,
                .Foreground = Brushes.Red
            }
            gridBalanceAcumulado.FormatoCondiciones.Add(formatCondition)
        Next
    End Sub

    Private Sub TxbOficina_SaleControl(sender As Object, e As EventArgs)
        ' Leaving the office box empty puts the session office back rather than querying with no
        ' office.
        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            txbOficina.ValordelControl = CodOficina
        End If
    End Sub

    Private Sub TxbCuentaDesde_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCuentaDesde.ValordelControl) Then
            ' An empty lower bound becomes the smallest account code in the loaded chart, so the
            ' range covers it from the start.
            txbCuentaDesde.ValordelControl = (From c As PlanDeCuentas In ListaCuentas Select c.Codigo).Min
        End If
    End Sub

    Private Sub TxbCuentaHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCuentaHasta.ValordelControl) Then
            ' An empty upper bound becomes the largest code. Focus then moves to the query button,
            ' since this is the last filter box.
            txbCuentaHasta.ValordelControl = (From c As PlanDeCuentas In ListaCuentas Select c.Codigo).Max
        End If
        Helpers.EnfocarControlAsync(btnConsultar)
    End Sub

    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        gridBalanceAcumulado.ExportarExcel()
    End Sub

    ''' <summary>
    ''' Resets the filters to the same state as after load (level 6, session office, no account
    ''' range), empties the grid and disables export. The movement checkboxes and the grid filter
    ''' are left as they are.
    ''' </summary>
    Private Sub Limpiar()
        cbxNivel.ValordelControl = 6
        txbOficina.ValordelControl = CodOficina
        txbCuentaDesde.ValordelControl = Nothing
        txbCuentaHasta.ValordelControl = Nothing
        gridBalanceAcumulado.Datos = Nothing
        btnExportar.IsEnabled = False
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Any exception raised here, including a failed conversion of the field name to a month
    ''' number, is shown as a message instead of propagating.
    ''' </summary>
    Private Sub GridBalanceAcumulado_DobleClick(sender As Object, e As RowDoubleClickEventArgs)
        Try
            Dim visibleIndex As Integer = e.HitInfo.Column.VisibleIndex
            ' The two hidden columns have no visible index, so Mes00 sits at visible index 2 and
            ' Mes12 at 14. Account code, name and the closing-balance column (index 15) do not
            ' open a detail.
            If visibleIndex >= 2 And visibleIndex <= 14 Then
                Dim bac As BalanceAcumulado = gridBalanceAcumulado.ItemSeleccionado
                ' The field name has the form "MesNN"; characters 3–4 are the month number,
                ' converted implicitly, so "Mes03" gives 3 and "Mes00" gives 0.
                Dim mes As Integer = e.HitInfo.Column.FieldName.Substring(3, 2)
                ' The range always starts on 1 January of the working year, so a month's detail is
                ' cumulative from the start of the year and not that month alone.
                Dim FechaDesde As DateTime = New DateTime(Parametros.FechaTrabajo.Year, 1, 1)
                Dim FechaHasta As DateTime = FechaDesde
                ' Month 0 (opening balance) opens the whole working year. Any other month ends on
                ' its last day: for month 2, 1 February plus one month minus one day is the last
                ' day of February, leap years included.
                If mes = 0 Then
                    FechaHasta = New DateTime(Parametros.FechaTrabajo.Year, 12, 31)
                Else
                    FechaHasta = New DateTime(Parametros.FechaTrabajo.Year, mes, 1).AddMonths(1).AddDays(-1)
                End If
                If Not IsNothing(bac) Then
                    ' Movement accounts use the office currently in the box. Other rows use
                    ' CodOficina instead and set a different boolean argument in the call.
                    If bac.EsdeMovimiento Then
                        Dim CuentaSeleccionada As String = bac.Cuenta
                        Dim Oficina As String = txbOficina.ValordelControl
                        frmMovimientoAuxiliarOpciones.AbrirAuxiliaresCuenta(Me, bac.Cuenta, FechaDesde, FechaHasta, Oficina, 0, Nothing, 0, 0, 0, Nothing, 0, False, 0, True)
                    Else
                        frmMovimientoAuxiliarOpciones.AbrirAuxiliaresCuenta(Me, bac.Cuenta, FechaDesde, FechaHasta, CodOficina, 0, Nothing, 0, 0, 0, Nothing, 0, True, 0, True)
                    End If
                End If
            End If

        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error abriendo el detalle de la cuenta", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub ChbDeMovimiento_CambiaSeleccion(sender As Object, e As EventArgs)
        FiltrarDatos()
    End Sub

    Private Sub ChbNoMovimiento_CambiaSeleccion(sender As Object, e As EventArgs)
        FiltrarDatos()
    End Sub

    ''' <summary>
    ''' Builds a grid criteria string that ORs one clause per checked box. Both checked gives
    ''' "([EsdeMovimiento] = True) OR ([EsdeMovimiento] = False)", which shows every row; neither
    ''' checked gives "(False)", which hides every row.
    ''' </summary>
    Private Sub FiltrarDatos()
        If cargoForm Then
            Dim filtro As String = ""
            If chbDeMovimiento.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(filtro) Then filtro &= " OR "
                filtro &= "([EsdeMovimiento] = True)"
            End If
            If chbNoMovimiento.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(filtro) Then filtro &= " OR "
                filtro &= "([EsdeMovimiento] = False)"
            End If
            If String.IsNullOrWhiteSpace(filtro) Then filtro = "(False)"
            gridBalanceAcumulado.grid.FilterString = filtro.Trim
        End If
    End Sub

    ''' <summary>
    ''' Plots the selected row as one series of fourteen points, in the same order as the grid's
    ''' balance columns. With no row selected it does nothing.
    ''' </summary>
    Private Sub btnGraficar_Click(sender As Object, e As RoutedEventArgs)
        Dim bac As BalanceAcumulado = gridBalanceAcumulado.ItemSeleccionado
        If Not IsNothing(bac) Then
            Dim fila As New List(Of Punto)
            fila.Add(New Punto With {.Argumento = "Saldo Inicial", .Valor = bac.Mes00})
            fila.Add(New Punto With {.Argumento = "Enero", .Valor = bac.Mes01})
            fila.Add(New Punto With {.Argumento = "Febrero", .Valor = bac.Mes02})
            fila.Add(New Punto With {.Argumento = "Marzo", .Valor = bac.Mes03})
            fila.Add(New Punto With {.Argumento = "Abril", .Valor = bac.Mes04})
            fila.Add(New Punto With {.Argumento = "Mayo", .Valor = bac.Mes05})
            fila.Add(New Punto With {.Argumento = "Junio", .Valor = bac.Mes06})
            fila.Add(New Punto With {.Argumento = "Julio", .Valor = bac.Mes07})
            fila.Add(New Punto With {.Argumento = "Agosto", .Valor = bac.Mes08})
            fila.Add(New Punto With {.Argumento = "Septiembre", .Valor = bac.Mes09})
            fila.Add(New Punto With {.Argumento = "Octubre", .Valor = bac.Mes10})
            fila.Add(New Punto With {.Argumento = "Noviembre", .Valor = bac.Mes11})
            fila.Add(New Punto With {.Argumento = "Diciembre", .Valor = bac.Mes12})
            fila.Add(New Punto With {.Argumento = "Saldo Cierre", .Valor = bac.Mes13})

            Dim serie As New Serie With {
                .Nombre = "Saldos",
                .ListadoPuntos = fila
            }
            Dim SeriesDeSaldo As New List(Of Serie) From {serie}
            PeldenixVentana.Mostrar(New PeldenixGrafico With {
                             .ListadoSeries = SeriesDeSaldo
                             }, $"Saldos Cuenta {bac.Cuenta}-{bac.NomCuenta}", Me, 0, 0, False, False, 0, SizeToContent.Manual)
        End If
    End Sub

    ''' <summary>
    ''' Loads the full chart of accounts with every filter argument left empty or zero. On failure
    ''' it shows the error and leaves the previous list in place. It returns True in both cases, so
    ''' callers cannot tell whether the load worked.
    ''' </summary>
    Public Async Function CargarListaCuentas() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.Ok Then
            ListaCuentas = respuesta.Item2
            txbCuentaDesde.ListaDatos = ListaCuentas
            txbCuentaHasta.ListaDatos = ListaCuentas
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error consultando plan de cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function


    ''' <summary>
    ''' The flag and the disabled button together block repeated queries while the API call is
    ''' awaited.
    ''' </summary>
    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        If consultando Then
            Return
        End If

        consultando = True
        btnConsultar.IsEnabled = False
        Dim contable As Object = cbxNivel.SelectedValue
        Dim oficina As String = txbOficina.ValordelControl
        Dim ctadesde As Long = 0
        Dim ctahasta As Long = 0

        ' TryParse leaves 0 when a box is empty or not numeric, so an unparsable bound is sent to
        ' the API as 0.
        Long.TryParse(txbCuentaDesde.ValordelControl, ctadesde)
        Long.TryParse(txbCuentaHasta.ValordelControl, ctahasta)

        PeldenixCargando.SetCargando(Me, "Consultando Balance...")

        Dim respuesta = Await Task.Run(Function() ApiContabilidad.GetBalancePruebaMesAcumulado(contable, oficina, ctadesde, ctahasta))
        ' The loading overlay is removed before the result is checked, so it clears on both the
        ' success path and the error path.
        PeldenixCargando.RemoveCargando(Me)
        If respuesta.Item1.Resultado = ApiEstado.Ok Then
            ListaBalanceAcumulado = respuesta.Item2
            gridBalanceAcumulado.Datos = ListaBalanceAcumulado
            ' Reapplies the checkbox filter to the new data; it runs only once load has finished,
            ' because of cargoForm.
            FiltrarDatos()
            btnConsultar.IsEnabled = True
            ' Export is enabled only when the query returned at least one row.
            If ListaBalanceAcumulado.Count > 0 Then btnExportar.IsEnabled = True
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error Generando el Balance de Acumulado", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        ' Re-enables the button and refocuses it on both paths, then releases the reentrancy flag.
        btnConsultar.IsEnabled = True
        btnConsultar.Focus()
        consultando = False
    End Sub

    ''' <summary>
    ''' Setup order matters: the columns must exist before the format conditions, and the office
    ''' list is loaded before the session office is written into its box.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then
            Return
        End If
        CargarImagenesFormulario()
        CrearGrillaBalanceAcumulado()
        CrearCondicionesGrilla()

        PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
        Await CargarOficinas()
        txbOficina.ValordelControl = CodOficina
        PeldenixCargando.SetText("Cargando Listado de Cuentas...", Me)
        Await CargarListaCuentas()

        PeldenixCargando.RemoveCargando(Me)

        ' The observer is attached only after both lists are loaded, so refresh events cannot race
        ' the first load.
        Observable.Attach(Me)
        txbOficina.SoloLectura = Not ModificarOficina
        cbxNivel.ValordelControl = 6
        cbxNivel.Enfocar()
        ' Set last so that filtering turns on and later Loaded events skip setup.
        cargoForm = True
    End Sub

    ''' <summary>
    ''' Reloads only the list named by the event and ignores any other event type. It awaits the
    ''' same loaders used during setup.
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
    ''' Loads the offices into the office box's list. On failure it shows the error and leaves the
    ''' list as it was, and it returns True in both cases.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))
        If respuesta.Item1.Resultado = ApiEstado.Ok Then
            txbOficina.ListaDatos = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error cargando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

End Class
