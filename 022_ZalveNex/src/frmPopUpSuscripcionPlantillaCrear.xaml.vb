' Provides a popup form for creating or editing a subscription template and the list of detail
' lines it holds. On load it builds the detail grid, fills the lookup lists one after another,
' then either shows an existing template in the controls or sets defaults for a new one.
' PlantillaActual is the shared state. The movement panel adds or replaces its detail lines, the
' grid shows and removes them, and GetPlantilla copies the header controls into it before saving.
' The billing-type combo drives which comprobantes are loaded and whether the seller and
' payment-method fields are visible.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ZalvaBex
Imports ElreNor
Imports AlbeNor
Imports DevExpress.Xpf.Bars
Imports DevExpress.Xpf.Grid
Imports DevExpress.Xpf.Core.ConditionalFormatting

Public Class frmPopUpSuscripcionPlantillaCrear
    Inherits UserControl
    Implements IObserver

    ''' <summary>
    ''' Holds the template being edited and is changed in place. If a caller sets it with an Id
    ''' greater than zero before the control loads, UserControl_Loaded shows its values. Otherwise
    ''' the form starts as a new template. LimpiarFormulario replaces it with a fresh instance.
    ''' </summary>
    Public Property PlantillaActual As New SuscripcionPlantilla

    ''' <summary>
    ''' Adds edit and remove entries to the grid's action menu. Both act on the grid's currently
    ''' selected row.
    ''' </summary>
    Private Sub CrearMenuGrilla()

        Dim btEditar As BarItem = New BarButtonItem With {.Content = "Editar Detalle", .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/EditarDatos_32x32.png", UriKind.Relative))}
        AddHandler btEditar.ItemClick, AddressOf MenuEditar_ItemClick
        gridPlantillaDetalles.AccionesMenu.Add(btEditar)

        Dim btQuitar As BarItem = New BarButtonItem With {.Content = "Quitar Detalle", .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))}
        AddHandler btQuitar.ItemClick, AddressOf MenuQuitar_ItemClick
        gridPlantillaDetalles.AccionesMenu.Add(btQuitar)

    End Sub

    ''' <summary>
    ''' Paints the whole row light gray when its SoloLectura field is True.
    ''' </summary>
    Private Sub CrearCondicionesGrilla()
        Dim fcProductoSoloLectura As FormatCondition = New FormatCondition With {
                .ApplyToRow = True,
                .FieldName = "SoloLectura",
                .ValueRule = ConditionRule.Equal,
                .Value1 = True,
                .Format = New Format With {
                .Background = Brushes.LightGray
                }
            }
        gridPlantillaDetalles.FormatoCondiciones.Add(fcProductoSoloLectura)
    End Sub

    ''' <summary>
    ''' Each Dato names the detail property the column binds to. Only Descripcion sizes itself to
    ''' fill the remaining width.
    ''' </summary>
    Private Sub CrearGrillaDetalles()
        Me.gridPlantillaDetalles.Columnas = New ListaColumnaGrilla From {
                New ColumnaGrilla With {.Dato = "Item", .Titulo = "Item", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center},
                New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center},
                New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
                New ColumnaGrilla With {.Dato = "CantPresenta", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center}
            }
    End Sub

    ''' <summary>
    ''' Lets the movement panel ask for its next item number again, for example after it has been
    ''' cleared.
    ''' </summary>
    Private Sub PnlMovimiento_SolicitaReclacularNumItem(sender As Object, e As EventArgs)
        CalcularNumeroItemMov()
    End Sub

    ''' <summary>
    ''' Shows exactly one of the two periodicity inputs. CORTEFIJO shows the cut-off day, and any
    ''' other value shows the periodicity count. ValidarErrorCampos checks the zero value only on
    ''' whichever input is visible.
    ''' </summary>
    Private Sub CbxTipoPeriocidad_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        If cbxTipoPeriocidad.ValordelControl = "CORTEFIJO" Then
            txbDiaCorte.Visibility = Visibility.Visible
            txbPeriocidad.Visibility = Visibility.Collapsed
        Else
            txbPeriocidad.Visibility = Visibility.Visible
            txbDiaCorte.Visibility = Visibility.Collapsed
        End If
    End Sub

    ''' <summary>
    ''' When editing, the incoming line replaces the existing one with the same Id in the same
    ''' position. If no match is found, or the list is empty, the line is appended instead. A new
    ''' line is always appended.
    ''' </summary>
    Private Sub PnlMovimiento_AgregarItem(sender As Object, e As AgregandoItemArgs)
        Dim itemAgregar = CType(e.ItemObjeto, SuscripcionPlantillaDetalle)
        If e.EditandoItem Then
            Dim itemEditando = PlantillaActual.Detalles.FirstOrDefault(Function(m) m.Id = itemAgregar.Id)
            If PlantillaActual.Detalles.Count > 0 Then
                Dim index = PlantillaActual.Detalles.IndexOf(itemEditando)
                If index >= 0 Then
                    PlantillaActual.Detalles(index) = itemAgregar
                Else
                    PlantillaActual.Detalles.Add(itemAgregar)
                End If
            Else
                PlantillaActual.Detalles.Add(itemAgregar)
            End If
        Else
            PlantillaActual.Detalles.Add(itemAgregar)
        End If

        ' Clearing Datos first means the next assignment of the same collection is a real change,
        ' so the grid shows the updated lines.
        gridPlantillaDetalles.Datos = Nothing
        gridPlantillaDetalles.Datos = PlantillaActual.Detalles
    End Sub

    ''' <summary>
    ''' Proposes the next item number as the line count plus one, so three lines give 4. It leaves
    ''' the number alone while an existing line is being edited, so that line keeps its own number.
    ''' </summary>
    Private Sub CalcularNumeroItemMov()
        If Not pnlMovimiento.EditandoMovimiento Then
            Dim numeroItem = PlantillaActual.Detalles.Count + 1
            pnlMovimiento.NumItem = numeroItem
        End If
    End Sub

    Private Sub gridPlantillaDetalles_SeleccionaItem(sender As Object, e As EventArgs)
        Dim movimiento = DirectCast(gridPlantillaDetalles.ItemSeleccionado, SuscripcionPlantillaDetalle)
        EditarMovimiento(movimiento)
    End Sub

    ''' <summary>
    ''' Copies the template into the header controls and the grid. Setting the billing type can
    ''' raise its selection handler, which clears comprobante, seller and payment method.
    ''' CargarComprobantes then restores the comprobante for the template's own billing type once
    ''' its list has loaded.
    ''' </summary>
    Private Sub SetPlantilla()
        txbNombre.ValordelControl = PlantillaActual.Nombre
        txbDiaCorte.ValordelControl = PlantillaActual.DiaCorte
        txbOficina.ValordelControl = CStr(PlantillaActual.Oficina)
        txbTipoComprobante.ValordelControl = PlantillaActual.CodigoConTipo
        cbxTipoFacturacion.ValordelControl = PlantillaActual.TipoFacturacion
        txbVendedor.ValordelControl = PlantillaActual.Vendedor
        txbFormaPago.ValordelControl = PlantillaActual.FormaPago

        gridPlantillaDetalles.Datos = PlantillaActual.Detalles
    End Sub

    ''' <summary>
    ''' Writes the control values back into the same PlantillaActual instance and returns it. It
    ''' expects ValidarErrorCampos to have passed, because the selected comprobante is cast and read
    ''' without a null check. Seller and payment method are copied only for FACTURA; for other types
    ''' their previous values stay on the template.
    ''' </summary>
    Private Function GetPlantilla() As SuscripcionPlantilla
        PlantillaActual.Nombre = txbNombre.ValordelControl
        PlantillaActual.DiaCorte = txbDiaCorte.ValordelControl
        PlantillaActual.Oficina = txbOficina.ValordelControl
        PlantillaActual.Periocidad = txbPeriocidad.ValordelControl
        PlantillaActual.TipoPeriocidad = cbxTipoPeriocidad.ValordelControl
        PlantillaActual.TipoFacturacion = cbxTipoFacturacion.ValordelControl
        Dim comprobante = DirectCast(txbTipoComprobante.ItemSeleccionado, Comprobante)
        PlantillaActual.IdTipoComprobante = comprobante.IdComprobante
        PlantillaActual.TipoComprobante = comprobante.TipoComprobante
        If PlantillaActual.TipoFacturacion = "FACTURA" Then
            PlantillaActual.Vendedor = txbVendedor.ValordelControl
            PlantillaActual.FormaPago = txbFormaPago.ValordelControl
        End If
        Return PlantillaActual
    End Function

    ''' <summary>
    ''' Returns True when any field is invalid. Every check runs without an early exit, so all
    ''' failing controls are flagged in one pass.
    ''' </summary>
    Private Function ValidarErrorCampos() As Boolean
        ValidarErrorCampos = False

        If String.IsNullOrWhiteSpace(txbNombre.ValordelControl) Then
            txbNombre.TieneErrorControl = True
            ValidarErrorCampos = True
        End If

        If txbOficina.ItemSeleccionado Is Nothing Then
            txbOficina.TieneErrorControl = True
            ValidarErrorCampos = True
        End If

        If txbDiaCorte.SelectedItem Is Nothing Then
            txbDiaCorte.TieneErrorControl = True
            ValidarErrorCampos = True
        End If

        If cbxTipoFacturacion.SelectedItem Is Nothing Then
            cbxTipoFacturacion.TieneErrorControl = True
            ValidarErrorCampos = True
        End If

        If txbTipoComprobante.ItemSeleccionado Is Nothing Then
            txbTipoComprobante.TieneErrorControl = True
            ValidarErrorCampos = True
        End If

        If txbDiaCorte.Visibility = Visibility.Visible Then
            If txbDiaCorte.ValordelControl = 0 Then
                txbDiaCorte.TieneErrorControl = True
                ValidarErrorCampos = True
            End If
        End If

        If txbPeriocidad.Visibility = Visibility.Visible Then
            If txbPeriocidad.ValordelControl = 0 Then
                txbPeriocidad.TieneErrorControl = True
                ValidarErrorCampos = True
            End If
        End If

        ' For FACTURA the seller is checked first. The payment method is only checked once a
        ' seller is selected, so a missing seller flags just that field.
        If cbxTipoFacturacion.ValordelControl = "FACTURA" Then
            If txbVendedor.ItemSeleccionado Is Nothing Then
                txbVendedor.TieneErrorControl = True
                ValidarErrorCampos = True
            Else
                If txbFormaPago.ItemSeleccionado Is Nothing Then
                    txbFormaPago.TieneErrorControl = True
                    ValidarErrorCampos = True
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Resets the form to a new template with periodicity CORTEFIJO, so the cut-off day is shown
    ''' and the periodicity count is hidden. It also clears the movement panel and empties the grid.
    ''' </summary>
    Private Sub LimpiarFormulario()
        PlantillaActual = New SuscripcionPlantilla
        txbNombre.ValordelControl = Nothing
        cbxTipoPeriocidad.ValordelControl = "CORTEFIJO"
        txbPeriocidad.ValordelControl = Nothing
        txbDiaCorte.ValordelControl = Nothing
        txbOficina.ValordelControl = Nothing
        txbTipoComprobante.ValordelControl = Nothing
        cbxTipoFacturacion.ValordelControl = Nothing
        txbFormaPago.ValordelControl = Nothing
        txbVendedor.ValordelControl = Nothing
        txbDiaCorte.Visibility = Visibility.Visible
        txbPeriocidad.Visibility = Visibility.Collapsed

        pnlMovimiento.LimpiarFormularioMovimiento(True, True)
        gridPlantillaDetalles.Datos = Nothing
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    ''' <summary>
    ''' Removes the selected line, if there is one, and rebinds the grid. Clearing Datos first
    ''' forces the grid to refresh.
    ''' </summary>
    Private Sub QuitarDetalleSeleccionado()
        Dim itemRemover = DirectCast(gridPlantillaDetalles.ItemSeleccionado, SuscripcionPlantillaDetalle)
        If Not IsNothing(itemRemover) Then
            ' If the removed line is the one loaded in the movement panel, the panel stops
            ' treating its movement as an edit of a row that no longer exists.
            If pnlMovimiento.MovimientoActual.Secuencial = itemRemover.Id Then
                pnlMovimiento.EditandoMovimiento = False
            End If
            PlantillaActual.Detalles.Remove(itemRemover)
            gridPlantillaDetalles.Datos = Nothing
            gridPlantillaDetalles.Datos = PlantillaActual.Detalles
        End If
    End Sub

    Private Sub MenuEditar_ItemClick(sender As Object, e As ItemClickEventArgs)
        Dim itemSeleccionado = DirectCast(gridPlantillaDetalles.ItemSeleccionado, SuscripcionPlantillaDetalle)
        EditarMovimiento(itemSeleccionado)
    End Sub

    Private Sub MenuQuitar_ItemClick(sender As Object, e As ItemClickEventArgs)
        QuitarDetalleSeleccionado()
    End Sub

    ''' <summary>
    ''' The Delete key behaves the same as the remove menu entry.
    ''' </summary>
    Private Sub GridDetalles_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Delete Then
            QuitarDetalleSeleccionado()
        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Closes the window with Nothing as its result. A successful save closes with True
        ' instead.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#Region "Metodos Asincronos"

    ''' <summary>
    ''' Each loader below runs its API call off the UI thread and fills its list on success. On
    ''' failure it shows the error in a message box. All of them return True whatever the outcome,
    ''' so callers cannot tell success from failure.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim result = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0L, Nothing))
        If result.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = result.Item2
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto(), "Error consultando oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarListaProductos() As Task(Of Boolean)
        ' Cargar Productos
        Dim result = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, True, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))
        If result.Item1.Resultado = ApiEstado.OK Then
            ' A successful call with an empty product list is still reported to the user as an
            ' error.
            If result.Item2.Count > 0 Then
                pnlMovimiento.txbProducto.ListaDatos = result.Item2
            Else
                PeldenixMensaje.Mostrar(result.Item1.DetalleTexto(), "No Existen Productos", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto(), "Error consultando Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' The comprobante type id depends only on the current billing type, 6 for FACTURA and 19 for
    ''' ORDEN. Any other value, including a cleared combo, skips the query and leaves the list
    ''' untouched.
    ''' </summary>
    Private Async Function CargarComprobantes(tipoFacturacion As String) As Task(Of Boolean)
        Dim IdTipoComprobante As Integer = 0
        If cbxTipoFacturacion.ValordelControl = "FACTURA" Then
            IdTipoComprobante = 6
        ElseIf cbxTipoFacturacion.ValordelControl = "ORDEN" Then
            IdTipoComprobante = 19
        End If

        If IdTipoComprobante > 0 Then
            ' Cargar los tipos de comprobante
            Dim result = Await Task.Run(Function() ApiContabilidad.GetComprobante(Nothing, 0, Parametros.OficinaIngreso.Codigo, True, IdTipoComprobante, False, False))
            If result.Item1.Resultado = ApiEstado.OK Then
                If Not IsNothing(result.Item2) Then
                    txbTipoComprobante.ListaDatos = result.Item2

                    If Not IsNothing(PlantillaActual) Then
                        ' The saved comprobante is reselected only when the template's own billing
                        ' type matches the type just loaded. It is rebuilt as type and id joined
                        ' by a hyphen, so switching to another billing type leaves the field
                        ' empty.
                        If PlantillaActual.TipoFacturacion = tipoFacturacion Then
                            txbTipoComprobante.ValordelControl = PlantillaActual.TipoComprobante & "-" & PlantillaActual.IdTipoComprobante
                        End If
                    End If
                Else
                    PeldenixMensaje.Mostrar(result.Item1.DetalleTexto(), "No se encontró Comprobantes", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            Else
                PeldenixMensaje.Mostrar(result.Item1.DetalleTexto(), "Error consultando Comprobantes", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If

        Return True
    End Function

    Private Async Function CargarListaVendedores() As Task(Of Boolean)
        Dim result = Await Task.Run(Function() ApiFacturacion.GetVendedores(0, True, 0L, 0, 0, False))
        If result.Item1.Resultado = ApiEstado.OK Then
            txbVendedor.ListaDatos = result.Item2
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto(), "Error consultando vendedores", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Function CargarFormasPago() As Task(Of Boolean)
        Dim resultFP = Await Task.Run(Function() ApiFacturacion.GetFormaPago(0, True, True, Nothing, 0))
        If resultFP.Item1.Resultado = ApiEstado.OK Then
            txbFormaPago.ListaDatos = resultFP.Item2
        Else
            PeldenixMensaje.Mostrar(resultFP.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Async Sub, so callers do not wait for the panel to finish loading the line. A null selection
    ''' is ignored.
    ''' </summary>
    Private Async Sub EditarMovimiento(movimiento As SuscripcionPlantillaDetalle)
        If IsNothing(movimiento) Then
            Return
        End If

        Await pnlMovimiento.CargarMovimientoEnForm(movimiento)

    End Sub

    ''' <summary>
    ''' Nothing is sent while any field fails validation. The loading overlay covers only the API
    ''' call. On success the window closes with True, and on error it stays open with the user's
    ''' input intact.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        If ValidarErrorCampos() Then
            Return
        End If

        Dim plantilla = GetPlantilla()

        PeldenixCargando.SetCargando(Me, "Guardando...")
        Dim result = Await Task.Run(Function() ApiFacturacion.GuardarSuscripcionPlantilla(plantilla))
        PeldenixCargando.RemoveCargando(Me)

        If result.Item1.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
            Dim result2 As Boolean = True
            PeldenixVentana.Cerrar(result2, Me)
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto(), "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Clears the fields that depend on the billing type before reloading comprobantes. This way a
    ''' value from the previous type never survives the switch. Seller and payment method are
    ''' visible only for FACTURA.
    ''' </summary>
    Private Async Sub CbxTipoFacturacion_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        txbTipoComprobante.ValordelControl = Nothing
        txbVendedor.ValordelControl = Nothing
        txbFormaPago.ValordelControl = Nothing

        If cbxTipoFacturacion.ValordelControl = "FACTURA" Then
            txbVendedor.Visibility = Visibility.Visible
            txbFormaPago.Visibility = Visibility.Visible
        Else
            txbVendedor.Visibility = Visibility.Collapsed
            txbFormaPago.Visibility = Visibility.Collapsed
        End If

        Await CargarComprobantes(cbxTipoFacturacion.ValordelControl)
    End Sub

    ''' <summary>
    ''' Grid setup happens before any data arrives. The four lookup loads run one after another
    ''' under a single loading overlay whose text is updated at each step.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CrearGrillaDetalles()
        CrearCondicionesGrilla()
        CrearMenuGrilla()

        PeldenixCargando.SetCargando(Me, "Cargando Productos...")
        Await CargarListaProductos()

        PeldenixCargando.SetText("Cargando Oficinas...", Me)
        Await CargarOficinas()

        PeldenixCargando.SetText("Cargando Formas Pago...", Me)
        Await CargarFormasPago()

        PeldenixCargando.SetText("Cargando Vendedores...", Me)
        Await CargarListaVendedores()

        PeldenixCargando.RemoveCargando(Me)

        ' A template with Id greater than zero is treated as existing and shown. Otherwise the
        ' billing type defaults to ORDEN, which also triggers loading its comprobantes.
        If Not IsNothing(PlantillaActual) AndAlso PlantillaActual.Id > 0 Then
            SetPlantilla()
        Else
            cbxTipoFacturacion.ValordelControl = "ORDEN"
        End If
        ' Both periodicity inputs start collapsed, and the periodicity combo is fixed to CORTEFIJO
        ' and made read-only. The item number is computed only after the template's lines are
        ' bound.
        txbPeriocidad.Visibility = Visibility.Collapsed
        txbDiaCorte.Visibility = Visibility.Collapsed
        pnlMovimiento.TipoItem = TipoMovimientoItem.PlanItem
        cbxTipoPeriocidad.ValordelControl = "CORTEFIJO"
        cbxTipoPeriocidad.SoloLectura = True
        CalcularNumeroItemMov()
        Me.txbOficina.Enfocar()

        ' The form subscribes to shared events only after its lists are loaded. It unsubscribes on
        ' Unloaded.
        Observable.Attach(Me)
    End Sub
    Private Sub FrmPopUpSuscripcionPlantillaCrear_Unloaded(sender As Object, e As RoutedEventArgs) Handles Me.Unloaded
        Observable.Detach(Me)
    End Sub

    ''' <summary>
    ''' Reloads the matching lookup list when another part of the program raises an event.
    ''' ActualizarTerceros reloads products here and ActualizarOficinas reloads offices. Every other
    ''' event type is ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarListaProductos()
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
        End Select
    End Sub

#End Region

End Class
