' Prepares the transfer-generation form when it first loads and keeps its data current afterwards.
' Lookup lists load one after another, each awaited, and the loading overlay text changes between
' steps. Only after all loads finish does the form choose the transfer type, add the Edit and
' Remove actions to the movements grid menu, register as an observer and start the timer. Observer
' notifications reload only the list for that event. The timer shows the next document numbers for
' the origin and destination comprobantes.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports ElreNor
Imports BrariNor
Imports ZalvaBex
Imports BelneLio
Imports RenraVik
Imports DradeNo
Imports ZentaVo.Constantes
Imports AlbeNor
Imports MelnoLia
Imports DevExpress.XtraReports.UI
Imports DevExpress.Xpf.Bars
Imports System.Windows.Media.Imaging
Imports PeldenixOffline
Imports BelveRo


Partial Public Class frmTrasladoGenerar
    Inherits UserControl
    Implements IObserver


#Region "Eventos"
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' cargoForm is set only at the end, so a later Loaded event returns here and does not add
        ' the menu items or attach the observer a second time.
        If cargoForm Then Return
        CargarImagenesFormulario()
        Me.CrearGrillaMovimientos()
        PeldenixCargando.SetCargando(Me, "Cargando Tipos de Traslado...")
        Await CargarTrasladosTipo()
        PeldenixCargando.SetText("Cargando Cuentas", Me)
        Await CargarCuentas()
        PeldenixCargando.SetText("Cargando Comprobantes", Me)
        Await CargarComprobantes()
        PeldenixCargando.SetText("Cargando Bodegas", Me)
        Await CargarBodegas()
        PeldenixCargando.SetText("Cargando Oficinas", Me)
        Await CargarOficinas()
        PeldenixCargando.SetText("Cargando Productos", Me)
        Await CargarListaProductos()
        PeldenixCargando.RemoveCargando(Me)

        ' This runs after every awaited load above, so the lookup lists are already filled when
        ' the transfer type is selected.
        SeleccionarTipoTraslado(True)

        Dim menuEditar = New BarButtonItem() With {
            .Content = "Editar Movimiento",
            .Glyph = New BitmapImage(New System.Uri("/AlbeNor;component/Recursos/Iconos/Acciones/EditarDatos_32x32.png", UriKind.Relative))
        }
        AddHandler menuEditar.ItemClick, AddressOf MenuEditar_ItemClick
        Dim menuQuitar = New BarButtonItem() With {
            .Content = "Quitar Movimiento",
            .Glyph = New BitmapImage(New System.Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        }
        AddHandler menuQuitar.ItemClick, AddressOf MenuQuitar_ItemClick
        Me.gridMovimientos.AccionesMenu.Add(menuEditar)
        Me.gridMovimientos.AccionesMenu.Add(menuQuitar)

        ' After this point, UpdateFromObservable can reload single lists in response to events.
        Observable.Attach(Me)
        CambiaPropiedadesPnlMovimientos()
        Transacciones()
        IniciaTimer()
        ' The origin office defaults to the office in the login parameters.
        txbOficinaOrigen.ValordelControl = Parametros.OficinaIngreso.Codigo
        txbDescripcion.Enfocar()
        cargoForm = True
    End Sub
#End Region

#Region "Metodos Observador"
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarProductos
                Await CargarListaProductos()
            Case TiposEventosObservables.ActualizarCuentas
                Await Me.CargarCuentas()
            Case TiposEventosObservables.ActualizarOficinas
                Await Me.CargarOficinas()
            Case TiposEventosObservables.ActualizarBodegas
                Await Me.CargarBodegas()
            Case TiposEventosObservables.ActualizarTrasladoTipo
                ' A transfer-type change reloads the comprobantes, not ListaTiposTraslados.
                Await Me.CargarComprobantes()
        End Select
    End Sub
#End Region

#Region "Metodos"

    Private Async Sub ActualizaConsecutivo_Tick(sender As Object, e As EventArgs)
        ' While a transfer is being edited, its document numbers are left unchanged.
        If EditandoTraslado Then Return

        If Not IsNothing(Me.ComprobanteActualOrigen) Then
            Dim numero = Await ConsultaNumeroSiguiente(Me.ComprobanteActualOrigen)
            txbDocOrigen.ValordelControl = numero
        End If

        If Not IsNothing(Me.comprobanteActualDestino) Then
            Dim numero = Await ConsultaNumeroSiguiente(Me.comprobanteActualDestino)
            txbDocDestino.ValordelControl = numero

        End If
    End Sub
    ''' <summary>
    ''' The blocking API call runs on a thread-pool thread, and the number is read from the second
    ''' element of the returned tuple.
    ''' </summary>
    Private Async Function ConsultaNumeroSiguiente(Comprobante As Comprobante) As Task(Of Integer)
        Dim apiResp = Await Task.Run(Function() ApiContabilidad.GetComprobanteNumSiguiente(Comprobante.TipoComprobante, Comprobante.IdComprobante))
        Return apiResp.Item2
    End Function

    ''' <summary>
    ''' Returns True on both paths, so callers cannot tell a failure from a success. A failure is
    ''' reported only through the message box.
    ''' </summary>
    Private Async Function CargarTrasladosTipo() As Task(Of Boolean)
        'octubre 6 2021
        Dim apiRestp = Await Task.Run(Function() ApiContabilidad.GetTrasladoTipo(0, "V"))
        If apiRestp.Item1.Resultado = ApiEstado.OK Then
            Me.ListaTiposTraslados = apiRestp.Item2
            ' An empty result keeps whatever ListaDatos the control already holds.
            If Me.ListaTiposTraslados.Count > 0 Then
                Me.txbTipoTraslado.ListaDatos = ListaTiposTraslados
            End If
        Else
            PeldenixMensaje.Mostrar(apiRestp.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
        'fin octubre 6 2021
    End Function
#End Region


End Class
