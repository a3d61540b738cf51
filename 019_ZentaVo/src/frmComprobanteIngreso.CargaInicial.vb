' Loads the income-voucher form's reference data in a fixed order on first load and shows a
' loading overlay whose text changes before each step. After that it builds the grid's context
' menu, creates a five-second timer and either loads an existing document or clears the form for a
' new one. An observer callback reloads one reference list when notified. On each tick, for a new
' document with automatic numbering, the timer handler asks the API for the next voucher number
' and pushes a changed number into the movements and the number field.
Imports DevExpress.Xpf.Bars
Imports DevExpress.Xpf.Core
Imports ZalvaBex
Imports DevExpress.Xpf.Grid
Imports AlbeNor

Imports System.Threading
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ElreNor

Partial Public Class frmComprobanteIngreso
#Region "Saldos Rojos"
    ''' <summary>
    ''' Does nothing without a selected movement. The balance query is awaited so the modal opens
    ''' only after it finishes.
    ''' </summary>
    Private Async Sub btnVerSaldosDespuesMov_Click(sender As Object, e As RoutedEventArgs)
        Dim movimientoSel = CType(gridMovimientos.ItemSeleccionado, Movimiento)
        If IsNothing(movimientoSel) Then Return

        'Verificamos si cargo los saldos
        Await ConsultaSaldosRojos(movimientoSel)

        MuestraModalSaldos(movimientoSel)
    End Sub

#End Region

#Region "Carga de Datos"

    Private Overloads Async Sub UserControl_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        ' WPF can raise Loaded again when the control is reattached. cargoForm is set only at the
        ' end of this method, so the setup and the handler registration run once.
        If cargoForm Then Return 'No carga de nuevo el formulario

        CargarImagenesFormulario()
        CrearGrillaMovimientos()

        cardInfo.Visibility = Visibility.Collapsed

        ' Each load is awaited in turn. The overlay is removed, and btnRecuperar enabled, only
        ' after all five loads complete.
        PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
        Await CargarOficinas()
        PeldenixCargando.SetText("Cargando Listado de Cuentas...", Me)
        Await CargarCuentas()
        PeldenixCargando.SetText("Cargando Comprobantes...", Me)
        Await CargarComprobantes()
        PeldenixCargando.SetText("Cargando Listado de Terceros...", Me)
        Await CargarListaTerceros()

        PeldenixCargando.SetText("Cargando Centros de Costo...", Me)
        Await CargarCentrodeCosto()

        PeldenixCargando.RemoveCargando(Me)

        btnRecuperar.IsEnabled = True


        'Menu contextual a los movimientos del comprobante

        'Menu Editar
        Dim itemEditar As New BarButtonItem With {
            .Content = "Editar Movimiento",
            .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/EditarDatos_32x32.png",
                                             UriKind.Relative))
        }
        ' The handler is attached before the item is added to AccionesMenu, so the item is live as
        ' soon as it appears in the grid menu.
        AddHandler itemEditar.ItemClick, AddressOf MenuEditar_ItemClick
        'Menu Duplicar
        Dim itemDuplicar As New BarButtonItem With {
            .Content = "Duplicar Movimiento",
            .Glyph =
                New BitmapImage(
                    New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Copiar_32x32.png", UriKind.Relative))
        }
        AddHandler itemDuplicar.ItemClick, AddressOf MenuDuplicar_ItemClick
        'Menu Eliminar
        Dim itemEliminar As New BarButtonItem With {
            .Content = "Quitar Movimiento",
            .Glyph =
                New BitmapImage(
                    New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        }
        AddHandler itemEliminar.ItemClick, AddressOf MenuQuitar_ItemClick

        'Agregar a al coleccion de Acciones
        gridMovimientos.AccionesMenu.Add(itemEditar)
        gridMovimientos.AccionesMenu.Add(itemDuplicar)
        gridMovimientos.AccionesMenu.Add(itemEliminar)

        txbTipo.Enfocar()

        'Timer para actualizar el consecutivo
        TimerActualizaNumSiguiente = New System.Windows.Threading.DispatcherTimer
        ' DispatcherTimer raises Tick on the UI thread, so the handler can update controls
        ' directly.
        AddHandler TimerActualizaNumSiguiente.Tick, AddressOf DispatcherTimer_Tick
        TimerActualizaNumSiguiente.Interval = New TimeSpan(0, 0, 5)

        txbCentrodeCostoDocumento.ControlDestinoFoco = txbCuenta

        ' A positive Secuencial marks an existing document. Its office is set from
        ' Parametros.OficinaIngreso before the document loads and Transacciones runs. Otherwise
        ' the form is cleared for a new entry.
        If DocumentoActual.Secuencial > 0 Then
            'Carga informacion de oficina pasada al comprobante
            txbOficina.ValordelControl = CStr(Parametros.OficinaIngreso.Codigo)

            CargarDocumento(DocumentoActual)
            Transacciones()
        Else
            LimpiarFormulario()
        End If

        ' The form attaches to Observable only after loading finishes, so notifications reach a
        ' fully initialized form.
        cargoForm = True

        'Agrega el observables
        Observable.Attach(Me)
    End Sub

    ''' <summary>
    ''' Each event type reloads only its matching list. Event values not listed here are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        'Metodo para dirigir el evento 

        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCuentas
                Await CargarCuentas()
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarListaTerceros()
            Case TiposEventosObservables.ActualizarCentrosCosto
                Await CargarCentrodeCosto()
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
            Case TiposEventosObservables.ActualizarComprobantes
                Await CargarComprobantes()
        End Select
    End Sub

#End Region

#Region "Funciones DispatcherTimer"
    'Tiempo para actualizar el numero siguiente autom. del comprobante 
    Private Async Sub DispatcherTimer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        ' Existing documents keep their number. A voucher code of zero or less blanks the number
        ' field. Vouchers with manual numbering are left untouched.
        If DocumentoActual.Secuencial > 0 Then Return
        If IsNothing(ComprobanteActual) Then Return
        If ComprobanteActual.Codigo <= 0 Then
            txbNumero.ValordelControl = ""
            Return
        End If

        If Not ComprobanteActual.NumeroAutomatica Then Return

        'Solicitud numero de documento
        Await ActualizaNumSiguiente()
    End Sub

    Private Async Function ActualizaNumSiguiente() As Task(Of Boolean)
        Try
            ' Task.Run moves the API call off the UI thread. The tuple's first item carries the
            ' status and the second carries the next number.
            Dim resp As (ApiResponse, Integer) = Await Task.Run(Function() ApiContabilidad.GetComprobanteNumSiguiente(ComprobanteActual.TipoComprobante, ComprobanteActual.IdComprobante))
            'Procesa la consulta
            If resp.Item1.Resultado = ApiEstado.Ok Then
                'Consulta si el documento esta nuevo
                If DocumentoActual.Secuencial <= 0 Then 'Solo si es nuevo
                    ' Updates happen only when the number changes. For example, if numeroDocActual
                    ' is 105 and the API returns 106, NumeroSiguiente, the movements'
                    ' cross-reference and txbNumero become 106. A second reply of 106 changes
                    ' nothing.
                    If resp.Item2 <> numeroDocActual Then
                        ComprobanteActual.NumeroSiguiente = resp.Item2
                        'Actualiza el movimiento 
                        RemplazarDocCruceEnMovimientos(resp.Item2, False)

                        numeroDocActual = resp.Item2
                        txbNumero.ValordelControl = numeroDocActual
                    End If
                End If
            End If
        Catch ex As Exception
            ' Exceptions are swallowed and every path returns True, so callers cannot detect a
            ' failed query from the result.
            Return True
        End Try

        Return True
    End Function

#End Region


End Class
