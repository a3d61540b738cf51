' Loads the transfer-document control's lookup data once and sets the default date, origin office
' and first item number. It also adds edit and remove actions to the movements grid, subscribes to
' observable notifications and starts a timer. After the first load, UpdateFromObservable reloads
' one lookup list whenever a matching change is announced. ActualizaNumeroSiguiente refreshes the
' next origin and destination voucher numbers, and runs from the timer tick and from the origin
' document field's SaleControl event.
Imports ElreNor
Imports BelneLio
Imports ZalvaBex
Imports VelraRo
Imports PrireNor
Imports AlbeNor
Imports AlbeNor.PeldenixCargando
Imports System.Windows
Imports DevExpress.Xpf.Grid
Imports DevExpress.Xpf.Bars
Imports System.Windows.Media.Imaging
Imports AlbeNor.PeldenixControls.cntANPeldenix

Partial Public Class frmTrasladoGenera
Inherits System.Windows.Controls.UserControl
Implements IObserver

    ''' <summary>
    ''' True only while the load sequence is running; together with cargoForm it stops a repeated
    ''' Loaded event from starting a second, overlapping load.
    ''' </summary>
    Private cargandoForm As Boolean

#Region "Cargar form"

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        ' cargoForm is set only at the very end, so if any step throws, Finally clears
        ' cargandoForm and the next Loaded event tries the whole sequence again.
        If cargoForm = False AndAlso cargandoForm = False Then
            cargandoForm = True
            Try
            CargarImagenesFormulario()

            'Cargamos los Traslado tipos con codigos y nombres.
            CrearGrillaMovimientos()

            ' Each lookup is awaited in turn and the loading message changes between stages;
            ' RemoveCargando is reached only when every load finishes.
            SetCargando(Me, "Cargando Tipos de Traslado...")
            Await CargarTrasladosTipo()
            SetText("Cargando Cuentas", Me)
            Await CargarCuentas()

            SetText("Cargando Oficinas", Me)
            Await CargarOficinas()

            SetText("Cargando Comprobantes", Me)
            Await CargarComprobantes()

            SetText("Cargando Terceros", Me)
            Await CargarTerceros()

            SetText("Cargando Centros de Costo...", Me)
            Await CargarCentrodeCosto()

            RemoveCargando(Me)

            ' Runs after all lookup lists are loaded, so the transfer-type selection has its data
            ' available.
            Dim seleccionoTipo As Boolean = SeleccionarTipoTraslado(True)
            Me.dtpFechaDocumento.ValordelControl = Parametros.FechaTrabajo.Date
            Me.txbOficinaOrigen.ValordelControl = Parametros.OficinaIngreso.Codigo

            ' Both documents start with empty movement lists, ready for new rows.
            DocumentoActual.Movimientos = New List(Of Movimiento)()
            DocumentoActualOtro.Movimientos = New List(Of Movimiento)()

            ' Item numbering for new movements starts at 1.
            txbItem.ValordelControl = 1

            Dim menuEditar As New BarButtonItem()
            menuEditar.Content = "Editar Movimiento"
            menuEditar.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/EditarDatos_32x32.png", UriKind.Relative))
            AddHandler menuEditar.ItemClick, AddressOf MenuEditar_ItemClick

            Dim menuQuitar As New BarButtonItem()
            menuQuitar.Content = "Quitar Movimiento"
            menuQuitar.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
            AddHandler menuQuitar.ItemClick, AddressOf MenuQuitar_ItemClick

            gridMovimientos.AccionesMenu.Add(menuEditar)
            gridMovimientos.AccionesMenu.Add(menuQuitar)

            ' Subscribing only after the initial loads means change notifications cannot trigger
            ' reloads during the first load.
            Observable.Attach(Me)

            IniciaTimer()

            dtpFechaDocumento.Enfocar()

            cargoForm = True

            Finally
                cargandoForm = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Each event type triggers one matching reload, and any other type is ignored; as an Async
    ''' Sub, the caller does not wait for the reload.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarTerceros()
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
            Case TiposEventosObservables.ActualizarCuentas
                Await CargarCuentas()
            Case TiposEventosObservables.ActualizarCentrosCosto
                Await CargarCentrodeCosto()
            Case TiposEventosObservables.ActualizarComprobantes
                Await CargarComprobantes()
            Case TiposEventosObservables.ActualizarTrasladoTipo
                Await CargarTrasladosTipo()
        End Select
    End Sub

#End Region


#Region "Timer"

    Private Async Sub ActualizaConsecutivo_Tick(sender As Object, e As EventArgs)
        Await ActualizaNumeroSiguiente()
    End Sub

    ''' <summary>
    ''' For each voucher that is set, the next number is fetched off the UI thread. It is applied to
    ''' the voucher, the cached number and the text box only when the status is OK and the number
    ''' differs, e.g. cached 15 and returned 16 shows 16, while 15 changes nothing. Exceptions are
    ''' caught and ignored, so the method returns True in every case.
    ''' </summary>
    Private Async Function ActualizaNumeroSiguiente() As Task(Of Boolean)
        Try

            If IsNothing(ComprobanteActualOrigen) = False Then
                ' Item1 carries the call status and Item2 the next number.
                Dim respuestaOrigen = Await Task.Run(Function() ApiContabilidad.GetComprobanteNumSiguiente(ComprobanteActualOrigen.TipoComprobante, ComprobanteActualOrigen.IdComprobante))
                If respuestaOrigen.Item1.Resultado = ApiEstado.OK Then
                    If Not respuestaOrigen.Item2 = numeroComprobanteOrigen Then
                        ComprobanteActualOrigen.NumeroSiguiente = respuestaOrigen.Item2
                        numeroComprobanteOrigen = respuestaOrigen.Item2
                        txbDocOrigen.ValordelControl = respuestaOrigen.Item2
                    End If
                End If
            End If

            ' Shares the single Try with the origin check, so an exception in the origin lookup
            ' skips this destination refresh for that pass.
            If IsNothing(comprobanteActualDestino) = False Then
                Dim respuestaDestino = Await Task.Run(Function() ApiContabilidad.GetComprobanteNumSiguiente(comprobanteActualDestino.TipoComprobante, comprobanteActualDestino.IdComprobante))
                If respuestaDestino.Item1.Resultado = ApiEstado.OK Then
                    If Not respuestaDestino.Item2 = numeroComprobanteDestino Then
                        comprobanteActualDestino.NumeroSiguiente = respuestaDestino.Item2
                        numeroComprobanteDestino = respuestaDestino.Item2
                        txbDocDestino.ValordelControl = respuestaDestino.Item2
                    End If
                End If
            End If

        Catch ex As Exception

        End Try

        Return True

    End Function


#End Region

#Region "Soporte Gestos Tecado"

    ''' <summary>
    ''' Re-checks both next numbers when this document field raises SaleControl.
    ''' </summary>
    Private Async Sub txbDocumentoOrigen_SaleControl(sender As Object, e As EventArgs)
        Await ActualizaNumeroSiguiente()
    End Sub



#End Region


End Class
