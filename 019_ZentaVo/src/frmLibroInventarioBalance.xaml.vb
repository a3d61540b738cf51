' Shows the inventory-and-balances book view, with a results grid, an office selector and profit
' and loss account fields. On first load it sets up the icons and grid columns and shows the
' working month and year. It then loads offices and the chart of accounts from the APIs one after
' the other behind a loading overlay, pre-fills the profit and loss accounts, and chooses the
' focus from the office permission flag. Last, it registers as an observer so later events reload
' those lists. The grid can be cleared, exported to Excel or turned into a print preview.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ElreNor
Imports AlbeNor

Public Class frmLibroInventarioBalance

    Implements IObserver

    ''' <summary>
    ''' Starts as an empty list; CalcularSaldos leaves at once only if it has been set to Nothing.
    ''' </summary>
    Public Property ListaLibroInventarioBalance As New List(Of LibroDiario)

    ''' <summary>
    ''' Both account values are read once when the control is built, but only written to their
    ''' fields in UserControl_Loaded, after the account lists exist.
    ''' </summary>
    Private ReadOnly CuentaUtilidad As Object = Parametros.EmpresaIngreso.CuentaUtilidad
    Private ReadOnly CuentaPerdida As Object = Parametros.EmpresaIngreso.CuentaPerdida
    Private MesTrabajo As String
    Private AñoTrabajo As String
    <PermisoSistema(2280)>
    Private ModificarOficina As Boolean = True
    ''' <summary>
    ''' Set only at the end of UserControl_Loaded, so a later Loaded event (WPF raises it again when
    ''' the control re-enters the visual tree) skips setup and does not attach the observer a second
    ''' time.
    ''' </summary>
    Private cargoForm As Boolean

    Private Sub CargarImagenesFormulario()

        ' Pack URIs resolved against resources of the AlbeNor assembly.
        Me.ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        Me.ImgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        Me.ImgBtnInforme.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        Me.ImgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        Me.ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub

    Private Sub CrearGrillaLibroInventarioBalance()

        Dim Lista As New ListaColumnaGrilla
        Lista.Add(New ColumnaGrilla With {.Dato = "", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        Lista.Add(New ColumnaGrilla With {.Dato = "", .Titulo = "Detalle", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        Lista.Add(New ColumnaGrilla With {.Dato = "", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        Lista.Add(New ColumnaGrilla With {.Dato = "", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        Lista.Add(New ColumnaGrilla With {.Dato = "", .Titulo = "Parcial", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ' Saldo is the only column typed as currency and right-aligned; the other five are text.
        Lista.Add(New ColumnaGrilla With {.Dato = "", .Titulo = "Saldo", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Me.grillaLibroInventarioBalance.Columnas = Lista

    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        grillaLibroInventarioBalance.ExportarExcel("", Nothing)
    End Sub

    Private Sub Limpiar()

        ' Clearing restores the default grid title and empties the result label as well.
        grillaLibroInventarioBalance.Datos = Nothing
        grillaLibroInventarioBalance.Titulo = "Libro Inventario y Balances"
        lbResultado.Text = Nothing

    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    Private Sub TxbOficina_SaleControl(sender As Object, e As EventArgs)

        ' A blank office entry becomes "T" before focus moves on, so the field is never left
        ' empty.
        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            txbOficina.ValordelControl = "T"
        End If
        Helpers.EnfocarControlAsync(btnConsultar)

    End Sub

    Private Sub CalcularSaldos()

        If IsNothing(ListaLibroInventarioBalance) Then Exit Sub

    End Sub

    Private Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)

        ' The button stays disabled while the overlay is up, which blocks repeat clicks until both
        ' are undone below.
        Me.btnConsultar.IsEnabled = False
        PeldenixCargando.SetCargando(Me, "Consultando...")

        PeldenixCargando.RemoveCargando(Me)
        Me.btnConsultar.IsEnabled = True
        Me.btnConsultar.Focus()

    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        If cargoForm Then Exit Sub
        Me.DataContext = Me
        CargarImagenesFormulario()
        CrearGrillaLibroInventarioBalance()
        ' "MMMM" gives the full month name in the current culture; with "yyyy" the field shows a
        ' value such as "<month> - <four-digit year>".
        MesTrabajo = Parametros.FechaTrabajo.ToString("MMMM")
        AñoTrabajo = Parametros.FechaTrabajo.ToString("yyyy")
        Me.txbFechaCorte.ValordelControl = MesTrabajo & " - " & AñoTrabajo
        ' One overlay covers both loads. Its text changes between them and it is removed only
        ' after accounts finish, so offices always load first.
        PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
        Await CargarOficinas()
        PeldenixCargando.SetText("Cargando Listado de Cuentas...", Me)
        Await CargarCuentas()
        ' Assigned after CargarCuentas so both account fields already have their lists.
        Me.txbCuentaUtilidad.ValordelControl = CuentaUtilidad
        Me.txbCuentaPerdida.ValordelControl = CuentaPerdida
        PeldenixCargando.RemoveCargando(Me)

        If ModificarOficina Then
            Me.txbOficina.Enfocar()
        Else
            txbOficina.SoloLectura = Not ModificarOficina
            Helpers.EnfocarControlAsync(Me.btnConsultar)
        End If

        ' Attached only after the first loads finish, so observer reloads cannot overlap them.
        Observable.Attach(Me)

        cargoForm = True
    End Sub

    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        ' Only the office and account events trigger a reload; other event types are ignored.
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
            Case TiposEventosObservables.ActualizarCuentas
                Await CargarCuentas()
        End Select
    End Sub

    Private Async Function CargarOficinas() As Task(Of Boolean)

        ' The API call runs on a worker thread; the code after Await runs on the UI context, so
        ' setting the control here is allowed. Item1 holds the status and Item2 the data.
        Dim oficinas = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))

        If oficinas.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = oficinas.Item2
        Else
            PeldenixMensaje.Mostrar(oficinas.Item1.DetalleTexto, "Error cargando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        ' Returns True even when the API reports an error; the error is only shown to the user.
        Return True

    End Function

    Public Async Function CargarCuentas() As Task(Of Boolean)

        Dim cuentas = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing))

        If cuentas.Item1.Resultado = ApiEstado.OK Then
            ' The same account list is shared by the profit and the loss fields.
            txbCuentaUtilidad.ListaDatos = cuentas.Item2
            txbCuentaPerdida.ListaDatos = cuentas.Item2
        Else
            PeldenixMensaje.Mostrar(cuentas.Item1.DetalleTexto, "Error consultando plan de cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    Private Async Sub BtnInforme_Click(sender As Object, e As RoutedEventArgs)

        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        ' The report is built from whatever rows the grid currently holds.
        Dim reporte = Await ReportHelper.GetReporteFromGrilla(grillaLibroInventarioBalance, "Listado de Documentos", Nothing, False, "", Nothing, Nothing)
        PeldenixCargando.RemoveCargando(Me)
        ' The overlay is removed before the preview opens.
        PeldenixRptVisualizar.PrevisualizarReporte(reporte, Nothing, True)

    End Sub

End Class
