' Provides a WPF pop-up for creating a client subscription. The user picks a template, a client
' and a start date, then builds a grid of inventory movement lines with a running total, and the
' result is saved through the billing API. On load the grid columns, row formatting and context
' menus are built first; then products, templates and clients are fetched one after another, the
' controls are filled from SuscripcionActual, and the window registers as an observer.
' Movement-panel events add, replace or renumber lines in SuscripcionActual.Movimientos, and each
' change rebinds the grid and recomputes the total. GetSuscripcion copies the control values and
' converts the lines into details just before saving.
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Bars
Imports DevExpress.Xpf.Core
Imports DevExpress.Xpf.Core.ConditionalFormatting
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor

Public Class frmPopUpSuscripcionClienteCrear : Implements IObserver
    ''' <summary>
    ''' Holds all form state. Every handler reads and writes its Movimientos list, and the grid is
    ''' bound directly to that list.
    ''' </summary>
    Public Property SuscripcionActual As New Suscripcion
    Private Sub CrearCondicionesGrilla()
        'Pintar Soloa los nuevos
        Dim formatNuevo As New FormatCondition
        ' The whole row turns light gray when SoloLectura is True, which TxbPlantilla_SaleControl
        ' sets on every line copied from a template, so template lines stand out from manual ones.
        formatNuevo.ApplyToRow = True
        formatNuevo.FieldName = "SoloLectura"
        formatNuevo.ValueRule = ConditionRule.Equal
        formatNuevo.Value1 = True
        formatNuevo.Format = New Format With {.Background = Brushes.LightGray}
        gridDetalles.FormatoCondiciones.Add(formatNuevo)
    End Sub
    Private Sub CrearMenusGrid()
        Dim menuEditar As New BarButtonItem
        menuEditar.Content = "Editar Detalle"
        ' This relative pack URI points at an icon embedded in the AlbeNor assembly.
        menuEditar.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/EditarDatos_32x32.png", UriKind.Relative))
        AddHandler menuEditar.ItemClick, AddressOf MenuEditar_ItemClick
        gridDetalles.AccionesMenu.Add(menuEditar)

        Dim menuEliminar As New BarButtonItem
        menuEliminar.Content = "Quitar Detalle"
        menuEliminar.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        AddHandler menuEliminar.ItemClick, AddressOf MenuQuitar_ItemClick
        gridDetalles.AccionesMenu.Add(menuEliminar)
    End Sub
    Private Sub CrearGrillaDetalles()
        ' Each Dato value must match a property name of MovimientoInventario, because the grid
        ' binds to those objects.
        gridDetalles.Columnas = New ListaColumnaGrilla _
            From {
                New ColumnaGrilla With {.Dato = "Item", .Titulo = "Item", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
                New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center},
                New ColumnaGrilla With {.Dato = "ProductoDescripcion", .Titulo = "Nombre Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
                New ColumnaGrilla With {.Dato = "CantidadPresentacion", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
                New ColumnaGrilla With {.Dato = "ValUnidad", .Titulo = "Valor Unidad", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
                New ColumnaGrilla With {.Dato = "ValorTotal", .Titulo = "Total", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right}
        }
    End Sub
    ''' <summary>
    ''' Raised by the movement panel when the next item number has to be recomputed.
    ''' </summary>
    Private Sub PnlMovimiento_SolicitaReclacularNumItem(sender As Object, e As EventArgs)
        CalcularNumeroItemMov()
    End Sub

    Private Sub PnlMovimiento_AgregarItem(sender As Object, e As AgregandoItemArgs)
        Dim movimiento = CType(e.ItemObjeto, MovimientoInventario)
        If e.EditandoItem Then
            Dim detalleExistente = SuscripcionActual.Movimientos.FirstOrDefault(Function(m) m.Item = movimiento.Item)
            ' With an empty list detalleExistente is Nothing, so this check sends that case
            ' straight to Add.
            If SuscripcionActual.Movimientos.Count > 0 Then
                Dim indice = SuscripcionActual.Movimientos.IndexOf(detalleExistente)
                If indice >= 0 Then
                    SuscripcionActual.Movimientos(indice) = movimiento
                Else
                    SuscripcionActual.Movimientos.Add(movimiento)
                End If
            Else
                SuscripcionActual.Movimientos.Add(movimiento)
            End If
        Else
            ' A new line whose product is already present is rejected. The list stays unchanged,
            ' but the grid is still rebound and the total recomputed below.
            If SuscripcionActual.Movimientos.Any(Function(m) m.Producto = movimiento.Producto) Then
                ''Ya esxiste el producto por lo tanto no duplico registro
                PeldenixMensaje.Mostrar("El producto ya se encuentra agregado en la suscripción.", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
            Else
                SuscripcionActual.Movimientos.Add(movimiento)
            End If
        End If
        ' Assigning Nothing before the same list reference gives the grid two different values in
        ' a row, so it rebinds to the list's current contents.
        gridDetalles.Datos = Nothing
        gridDetalles.Datos = SuscripcionActual.Movimientos
        ActualizarTotales()
    End Sub

    Private Sub CalcularNumeroItemMov()
        ' While a line is being edited, its number is kept. Otherwise the next number is the count
        ' plus one, so three lines give NumItem 4.
        If Not pnlMovimiento.EditandoMovimiento Then
            Dim nextNumItem = SuscripcionActual.Movimientos.Count + 1
            pnlMovimiento.NumItem = nextNumItem
        End If
        ActualizarTotales()
    End Sub

    Private Sub GridDetalles_SeleccionaItem(sender As Object, e As EventArgs)
        Dim mov = CType(gridDetalles.ItemSeleccionado, MovimientoInventario)
        ' Stores the unit value as it was before editing so the original price stays available
        ' during the edit.
        mov.ValUnidadOriginal = mov.ValUnidad
        EditarMovimiento(mov)
    End Sub
    Private Function GetSuscripcion() As Suscripcion
        ' If the template value cannot be converted, the exception is ignored and the previous
        ' Plantilla value is kept.
        Try
            SuscripcionActual.Plantilla = CInt(txbPlantilla.ValordelControl)
        Catch ex As Exception

        End Try
        ' With no client selected, both client and establishment are saved as 0.
        Dim objCliente = CType(txbCliente.ItemSeleccionado, ClientesEstabConsulta)
        If Not IsNothing(objCliente) Then
            SuscripcionActual.Cliente = objCliente.Identificacion
            SuscripcionActual.ClienteEstab = objCliente.Establecimiento
        Else
            SuscripcionActual.Cliente = 0
            SuscripcionActual.ClienteEstab = 0
        End If
        SuscripcionActual.FechaInicio = CDate(txbFechaInicio.ValordelControl)
        ' Detalles is rebuilt from scratch on each call, so saving more than once does not
        ' duplicate details.
        SuscripcionActual.Detalles = New List(Of SuscripcionDetalle)
        For Each m In SuscripcionActual.Movimientos
            SuscripcionActual.Detalles.Add(m.ToSuscripcionDetalle)
        Next

        Return SuscripcionActual
    End Function
    Private Sub LimpiarFormulario()
        ' Replaces the whole subscription object, dropping every line. The start date resets to
        ' Parametros.FechaTrabajo, while Loaded uses Date.Now when no subscription exists.
        SuscripcionActual = New Suscripcion
        txbPlantilla.ValordelControl = Nothing
        txbCliente.ValordelControl = Nothing
        txbFechaInicio.ValordelControl = Parametros.FechaTrabajo

        pnlMovimiento.LimpiarFormularioMovimiento(True, True)
        gridDetalles.Datos = Nothing
        ActualizarTotales()
    End Sub
    Private Sub BtnLimpiar_Click(sender As Object, e As Windows.RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    Private Sub TxbPlantilla_SaleControl(sender As Object, e As EventArgs)
        Dim plantilla = CType(txbPlantilla.ItemSeleccionado, SuscripcionPlantilla)
        If Not IsNothing(plantilla) Then
            ''Movimientos
            If SuscripcionActual.Id = 0 Then
                For Each movimiento In plantilla.Movimientos
                    movimiento.SoloLectura = True
                Next
                SuscripcionActual.Movimientos.Clear()
                SuscripcionActual.Movimientos.InsertRange(0, plantilla.Movimientos)
            End If
        End If
        ' Lines are renumbered from 1 whether or not a template was applied, so Item numbers stay
        ' consecutive and match list order.
        Dim indiceItem As Integer = 1
        For Each mov In SuscripcionActual.Movimientos
            mov.Item = indiceItem
            indiceItem += 1
        Next
        gridDetalles.Datos = Nothing
        gridDetalles.Datos = SuscripcionActual.Movimientos
        CalcularNumeroItemMov()
        ActualizarTotales()
    End Sub

    Private Sub QuitarDetalleSeleccionado()
        Dim item = CType(gridDetalles.ItemSeleccionado, MovimientoInventario)
        If Not IsNothing(item) Then
            If Not item.SoloLectura Then
                ' If the removed line is the one loaded in the panel, the panel leaves edit mode.
                ' That lets CalcularNumeroItemMov assign a fresh next number instead of keeping
                ' the removed one.
                If pnlMovimiento.MovimientoActual.Secuencial = item.Secuencial Then
                    pnlMovimiento.EditandoMovimiento = False
                End If
                SuscripcionActual.Movimientos.Remove(item)
                ' After a removal the remaining lines are renumbered. For example, removing item 2
                ' from 1, 2 and 3 turns the old 3 into 2, and the next number becomes 3.
                Dim indiceItem As Integer = 1
                For Each mov In SuscripcionActual.Movimientos
                    mov.Item = indiceItem
                    indiceItem += 1
                Next
                gridDetalles.Datos = Nothing
                gridDetalles.Datos = SuscripcionActual.Movimientos
                CalcularNumeroItemMov()
            Else
                PeldenixMensaje.Mostrar("El producto de la Plantilla no puede ser eliminado", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
            End If
        End If
    End Sub
    ''' <summary>
    ''' No selection gives Nothing, which EditarMovimiento ignores.
    ''' </summary>
    Private Sub MenuEditar_ItemClick(sender As Object, e As ItemClickEventArgs)
        Dim item = CType(gridDetalles.ItemSeleccionado, MovimientoInventario)
        EditarMovimiento(item)
    End Sub

    Private Sub MenuQuitar_ItemClick(sender As Object, e As ItemClickEventArgs)
        QuitarDetalleSeleccionado()
        ActualizarTotales()
    End Sub

    Private Sub GridDetalles_PresionaTecla(sender As Object, e As Windows.Input.KeyEventArgs)
        ' Pressing Delete on the grid follows the same path as the Quitar menu item. Other keys
        ' are ignored.
        If e.Key = Windows.Input.Key.Delete Then
            QuitarDetalleSeleccionado()
            ActualizarTotales()
            Return
        End If
    End Sub

    Private Sub CalcularTotal(ByVal lista As List(Of MovimientoInventario))
        Dim totalItems = lista.Sum(Function(o) o.ValorTotal)
        ' For example, a sum of 1234.5 is shown as "$1,234.50".
        lbTotal.Text = totalItems.ToString("$#,##0.00")
    End Sub
    Private Sub ActualizarTotales()
        CalcularTotal(SuscripcionActual.Movimientos)
    End Sub
    Private Sub BtnSalir_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
#Region "Carga de Informacion Asincronica"
    ''' <summary>
    ''' The API result is a tuple: Item1 carries the status and message, and Item2 the list. The
    ''' function always returns True, so callers await it only for ordering. An empty list leaves
    ''' the selector unchanged and shows the API message.
    ''' </summary>
    Private Async Function CargarPlantillas() As Task(Of Boolean)
        Dim consultaPlantillas = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetListaPlantilla())
        If consultaPlantillas.Item1.Resultado = ApiEstado.OK Then
            If consultaPlantillas.Item2.Count > 0 Then
                txbPlantilla.ListaDatos = consultaPlantillas.Item2
            Else
                PeldenixMensaje.Mostrar(consultaPlantillas.Item1.DetalleTexto, "No Existen Plantillas", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar(consultaPlantillas.Item1.DetalleTexto, "Error consultando Plantillas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    Private Async Function CargarClientes() As Task(Of Boolean)
        ' Unlike the other loaders, an empty client list is assigned without a warning.
        Dim consulta = Await Task.Run(Function() ApiGeneral.GetTercerosConEstabBD())
        If consulta.Item1.Resultado = ApiEstado.OK Then
            txbCliente.ListaDatos = consulta.Item2
        Else
            PeldenixMensaje.Mostrar(consulta.Item1.DetalleTexto, "Error Consultando Clientes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    Private Async Function CargarListaProductos() As Task(Of Boolean)
        ' The product list feeds the movement panel's product selector rather than a control on
        ' this form.
        Dim consulta = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetProductos(Nothing, True))
        If consulta.Item1.Resultado = ApiEstado.OK Then
            If consulta.Item2.Count > 0 Then
                pnlMovimiento.txbProducto.ListaDatos = consulta.Item2
            Else
                PeldenixMensaje.Mostrar(consulta.Item1.DetalleTexto, "No Existen Productos", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar(consulta.Item1.DetalleTexto, "Error consultando Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
#End Region
    Private Async Sub EditarMovimiento(movimiento As MovimientoInventario)
        ' Guards against an empty grid selection before loading the line into the panel for
        ' editing.
        If movimiento Is Nothing Then Return
        Await pnlMovimiento.CargarMovimientoEnForm(movimiento)
    End Sub
    Private Async Sub BtnGuardar_Click(sender As Object, e As Windows.RoutedEventArgs)
        ' The subscription is assembled on the UI thread because GetSuscripcion reads the
        ' controls. Only the API call runs on a background thread.
        Dim suscripcion = GetSuscripcion()
        PeldenixCargando.SetCargando(Me, "Guardando...")
        Dim consulta = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GuardarSuscripcion(suscripcion))
        ' The loading overlay is removed before the result is checked, so it disappears on both
        ' success and error.
        PeldenixCargando.RemoveCargando(Me)
        If consulta.Item1.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
            Dim exitoso = True
            ' Closing with True reports a successful save to whoever opened the pop-up. On error
            ' the window stays open with its data intact.
            PeldenixVentana.Cerrar(exitoso, Me)
        Else
            PeldenixMensaje.Mostrar(consulta.Item1.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Grid columns, formatting and menus must exist before any data is bound below.
        CrearGrillaDetalles()
        CrearCondicionesGrilla()
        CrearMenusGrid()


        ''Indicar a Control que tipo de datos manejara
        pnlMovimiento.TipoItem = TipoMovimientoItem.InventarioItem

        ' The three loads run in sequence under one overlay whose text changes at each step.
        PeldenixCargando.SetCargando(Me, "Cargando Productos...")
        Await Me.CargarListaProductos
        PeldenixCargando.SetText("Cargando Plantillas...", Me)
        Await Me.CargarPlantillas
        PeldenixCargando.SetText("Cargando Clientes...", Me)
        Await Me.CargarClientes
        PeldenixCargando.RemoveCargando(Me)

        ' SuscripcionActual starts as a new instance, so the Else branch runs only if a caller set
        ' it to Nothing before loading. Otherwise its values are pushed into the controls, and a
        ' new subscription shows its default Plantilla, Cliente and ClienteEstab of 0 as "0".
        If Not IsNothing(SuscripcionActual) Then
            txbPlantilla.ValordelControl = CStr(SuscripcionActual.Plantilla)
            txbCliente.SetValorConAuxiliar(CStr(SuscripcionActual.Cliente), CStr(SuscripcionActual.ClienteEstab))
            txbFechaInicio.ValordelControl = SuscripcionActual.FechaInicio
            gridDetalles.Datos = SuscripcionActual.Movimientos
            ActualizarTotales()
        Else
            SuscripcionActual = New Suscripcion
            txbFechaInicio.ValordelControl =
                Date.Now
        End If

        ' Attached here and detached in Unloaded, so product and client refresh notifications
        ' reach the window only while it is shown.
        Observable.Attach(Me)

        ' After the start date, focus moves straight to the save button.
        txbFechaInicio.ControlDestinoFoco = btnGuardar
        ' Sets the panel's first item number from the lines already loaded, before the user starts
        ' on the template field.
        CalcularNumeroItemMov()
        txbPlantilla.Enfocar()
    End Sub
    Private Sub FrmPopUpSuscripcionClienteCrear_Unloaded(sender As Object, e As RoutedEventArgs) Handles Me.Unloaded
        Observable.Detach(Me)
    End Sub
    ''' <summary>
    ''' Reloads only the list that the notification names. Other event types are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(ByVal tipoEvento As VelraRo.TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarProductos
                Await CargarListaProductos()
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarClientes()
        End Select
    End Sub
End Class
