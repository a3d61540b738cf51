' Partial form code that checks a POS-electronic voucher before use, reacts to observer
' notifications, fills the number field from a timer, loads DocumentoActual into the controls and
' opens movements for editing. The validation and the timer run their API lookups
' (VerificarComprobanteFacturado, ObtenerSecuenciaDocumento) on background threads and apply the
' results on the UI thread after each Await. All of this shares form state: DocumentoActual,
' ComprobanteActual, ResolucionActual and TipoDoc.
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports BelneLio
Imports ZalvaBex
Imports RenraVik
Imports ZentaVo
Imports AlbeNor
Imports DevExpress.Xpf.Grid

Partial Public Class frmFacturacionVentas
    Inherits UserControl
    Implements IObserver


    ''' <summary>
    ''' Returns True unless the resolution is PosElectronica and a check fails. For any other
    ''' resolution type nothing is checked and btnInformacionCaja keeps its current visibility.
    ''' </summary>
    Private Async Function ValidarResolucionPosElectronica() As Task(Of Boolean)
      Dim validacionOk = True
      If ResolucionActual.TipoFactura = FactElect_TipoRes.PosElectronica Then
        SetCargando(Me, "Validando Cajas asignadas")
        ' The lookup runs off the UI thread while the loading indicator shows, and the indicator
        ' is removed right after the Await.
        Dim resultadoCajas = Await Task.Run(AddressOf VerificarComprobanteFacturado)
        RemoveCargando(Me)

        If resultadoCajas.Item1.Estado = "OK" Then
          ' Any assigned register blocks the voucher, so one returned Caja already makes the
          ' result False.
          If resultadoCajas.Item2.Count > 0 Then
            PeldenixMensaje.Mostrar("El comprobante seleccionado ya tiene cajas asignadas, por favor seleccione otro.", "Advertencia", MessageBoxButton.OK, MessageBoxImage.Information)
            validacionOk = False
          End If
          If validacionOk Then
            Dim infoCaja = HelpersFacturacion.ObtieneInformacionCajaJson(Parametros.UsuarioIngreso.Login)
            ' When the user's login has no stored cash data, the parameters window is shown, and a
            ' Nothing result from that window counts as not configured.
            If IsNothing(infoCaja) Then
              Dim infoCajaUI As New frmParametrosDatosCajaPc
              Dim resultadoForm = PeldenixVentana.Mostrar(infoCajaUI, "Datos Caja", Me)
              If IsNothing(resultadoForm) Then
                PeldenixMensaje.Mostrar("No se configuro datos de la caja para poder hacer factura pos electronica", "Advertencia", MessageBoxButton.OK, MessageBoxImage.Information)
                validacionOk = False
              End If

            End If
          End If

        Else
          PeldenixMensaje.Mostrar("No fue posible buscar si el comprobante seleccionado tenia cajas asiganadas", "Advertencia", MessageBoxButton.OK, MessageBoxImage.Information)
          validacionOk = False
        End If

        ' The cash-info button is shown only when every POS check passed.
        If validacionOk Then
          Me.btnInformacionCaja.Visibility = Windows.Visibility.Visible
        Else
          Me.btnInformacionCaja.Visibility = Windows.Visibility.Collapsed
        End If

      End If

      Return validacionOk
    End Function
#Region "IObserver"

    ''' <summary>
    ''' As an Async Sub, this returns to the notifier at its first Await, so the lists reload after
    ''' the notifier has moved on. Event types not listed here are ignored.
    ''' </summary>
    Private Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable

      Select Case tipoEvento

        Case TiposEventosObservables.ActualizarTerceros
          Await CargarListaTerceros()
        Case TiposEventosObservables.ActualizarVendedores
          Await CargarListaVendedores()
        Case TiposEventosObservables.ActualizarProductos
          Await CargarListaProductos()
        Case TiposEventosObservables.ActualizarDivisas
          ' Currencies reload only when both the license flag and the inventory flag are on.
          If ConfiguracionLicencia.ManejaDivisas And ParametrosInventario.ManejaOtrasMonedas Then
            Await CargarListaDivisas()
          End If
        Case TiposEventosObservables.CantidadTotalMovimientos
          CantidadMovimientosLocal()
      End Select
    End Sub
#End Region

#Region "Timer"

    Private Async Sub DispatcherTimer_Tick(sender As Object, e As EventArgs)
      ' The timer only proposes a number while the document has no sequence yet, meaning a value
      ' of 0 or below.
      If DocumentoActual.Secuencial <= 0 Then
        If Not IsNothing(ComprobanteActual) Then
          If ComprobanteActual.Codigo > 0 Then
            If Not editoSecDocumento Then
              ' This is true for every document type except CO, so CO documents never get an
              ' automatic number here.
              If TipoDoc <> "CO" OrElse TipoDoc = "DC" Then
                ' The field is skipped while it has focus, so the tick does not overwrite what the
                ' user is typing.
                If Not txbNumero.EstaEnfocado Then
                  Dim resultado = Await Task.Run(AddressOf ObtenerSecuenciaDocumento)
                  ' When the API call fails, the field keeps its previous value.
                  If resultado.Item1.Resultado = ApiEstado.OK Then txbNumero.ValordelControl = resultado.Item2
                End If

              End If
            End If
          Else
            ' A voucher code of 0 or below clears the number.
            txbNumero.ValordelControl = ""
          End If
        End If
      End If

    End Sub


#End Region

#Region "Documento"

    Private Async Function SetDocumento(Optional calcularMovimientos As Boolean = False) As Task(Of Boolean)
      txbTercero.SetValorConAuxiliar(DocumentoActual.Tercero, DocumentoActual.TerceroEstablecimiento)
      txbVendedor.ValordelControl = DocumentoActual.Vendedor
      txbComentario.ValordelControl = DocumentoActual.Comentario
      txbFechaDocumento.ValordelControl = DocumentoActual.FechaDocumento
      txbOrdenDIAN.ValordelControl = DocumentoActual.OrdenDIAN

      pnlMovimiento.Bodega = DocumentoActual.Bodega
      pnlMovimiento.CentroCosto = DocumentoActual.CC

      If Not IsNothing(DocumentoActual.Prefijo) Then txbComp.ValordelControl = DocumentoActual.Prefijo
      ' For NA documents the voucher field shows the type and its id joined by a dash, for example
      ' "FV" and 3 give "FV-3".
      If TipoDoc = "NA" Then txbComp.ValordelControl = DocumentoActual.TipoComprobante & "-" & DocumentoActual.IdTipoComprobante
      ' A CO document with a prefix puts NumComprobante in the supplier-number field and
      ' SecComprobante in the number field. All other documents show NumComprobante as the number.
      If Not String.IsNullOrWhiteSpace(DocumentoActual.Prefijo) AndAlso DocumentoActual.TipoDocumento = "CO" Then
        txbNumProveedor.ValordelControl = DocumentoActual.NumComprobante
        txbNumero.ValordelControl = DocumentoActual.SecComprobante
      Else
        txbNumero.ValordelControl = DocumentoActual.NumComprobante
      End If

      ' Only VE documents with the flag set go through CalcularListaMovimientos. Every other case
      ' binds the stored movements directly.
      If calcularMovimientos And TipoDoc = "VE" Then
        Await CalcularListaMovimientos(DocumentoActual.Movimientos)
      Else
        gridMovimientos.Datos = Nothing
        gridMovimientos.Datos = DocumentoActual.Movimientos
        If Not DocumentoFacturado Is Nothing Then pnlMovimiento.ListaMovFacturado = CType(DocumentoFacturado, DocumentoInventario).Movimientos
        pnlMovimiento.ControlDocumento.ListaMovimientos = DocumentoActual.Movimientos
      End If
      ' Item numbers and the overdue-invoice check always run after loading, whichever branch
      ' filled the movements.
      CalcularNumeroItemMov()
      ValidarFacturasVencidas(DocumentoActual.Tercero, DocumentoActual.TerceroEstablecimiento)
      Return True
    End Function

#End Region

#Region "Movimientos"

    Private Async Sub EditarMovimiento(movimiento As MovimientoInventario)

      ' A Nothing movement is ignored.
      If Not IsNothing(movimiento) Then

        Await pnlMovimiento.CargarMovimientoEnForm(movimiento)


      End If

    End Sub

    ''' <summary>
    ''' Cash registers assigned to the current voucher.
    ''' </summary>
    Private Function VerificarComprobanteFacturado() As (ApiResponse, List(Of Caja))
      Return ApiPos.GetCajas(0, 0, ComprobanteActual.TipoComprobante, ComprobanteActual.IdComprobante)
    End Function

    ''' <summary>
    ''' Next number of the current voucher.
    ''' </summary>
    Private Function ObtenerSecuenciaDocumento() As (ApiResponse, Integer)
      ' Called from the timer through Task.Run, so it reads ComprobanteActual from a background
      ' thread.
      Return ElreNor.ApiContabilidad.GetComprobanteNumSiguiente(ComprobanteActual.TipoComprobante, ComprobanteActual.IdComprobante)
    End Function

#End Region

  End Class
