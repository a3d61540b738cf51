' Saves, searches for and cancels inventory transfers between offices for the transfer form. The
' form state is shared through TrasladoActual, DocumentoActualOrigen and DocumentoActualDestino:
' Guardar rebuilds them from the form, Buscar fills them from a chosen document, and
' btnAnular_Click checks TrasladoActual before cancelling. Each server call runs inside Task.Run
' with a loading overlay set before it and removed after it. Each call returns a tuple whose Item1
' carries the status and error detail and whose Item2 carries the payload.
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports AlbeNor

Partial Public Class frmTrasladoGenerar
    Inherits UserControl
    Implements IObserver

#Region "Metodos Asincronos"

    ''' <summary>
    ''' A Nothing argument is ignored, so the current movement and the panel stay unchanged.
    ''' </summary>
    Private Async Sub EditarMovimiento(movimiento As MovimientoInventario)
        If Not IsNothing(movimiento) Then
            MovimientoActual = movimiento
            Await pnlMovimiento.CargarMovimientoEnForm(MovimientoActual)
        End If
    End Sub

    Private Async Sub Guardar()
        ' The consecutive-number timer is paused during the save and restarted at the end of the
        ' method on every path that returns normally, including validation failure and cancel.
        TimerActualizaConsecutivoSiguiente.Stop()
        If ValidarDocumento() Then
            Dim ofiDestino = DirectCast(txbOficinaDestino.ItemSeleccionado, Oficina)
            If DocumentoActualOrigen.Movimientos.Count > 0 Then
                TrasladoActual = GetTraslado()
                DocumentoActualOrigen = GetDocumentoOrigen()
                ' When the destination is the office the user is logged into, no destination
                ' document is saved. IIf evaluates both arguments, so GetDocumentoDestino runs in
                ' either case.
                DocumentoActualDestino = CType(IIf(Parametros.OficinaIngreso.Codigo = ofiDestino.Codigo, Nothing, GetDocumentoDestino()), DocumentoInventario)
                ' Runs after the destination document is set because it builds the destination
                ' movements from that document.
                ArmarMovimientosDestino()

                Dim respuestaUsuarioGuardar = PeldenixMensaje.Mostrar("¿Desea guardar el traslado de Inventario?", "Confirmacion", MessageBoxButton.OKCancel, MessageBoxImage.Question)
                If respuestaUsuarioGuardar = MessageBoxResult.OK Then
                    PeldenixCargando.SetCargando(Me, "Guardando Documento...")
                    ' The save runs off the UI thread. Origin and destination documents go
                    ' together in one call, and the destination may be Nothing as decided above.
                    Dim respuestaDocumento = Await Task.Run(Function()
                                                                Return ApiFacturacion.GuardarTrasladoInventarioDocumentos(GetTraslado, DocumentoActualOrigen, DocumentoActualDestino)
                                                            End Function)
                    PeldenixCargando.RemoveCargando(Me)
                    ' On success the form is cleared before printing. The print uses the returned
                    ' Item2, not the form fields.
                    If respuestaDocumento.Item1.Resultado = ApiEstado.Ok Then
                        LimpiarFormulario()

                        ' Imprimir Traslado de Inventario
                        If Not IsNothing(respuestaDocumento.Item2) Then
                            Imprimir(respuestaDocumento.Item2)

                            ' Actualiza los Comprobantes si se genero uno
                            ApiContabilidad.ListaComprobantes = New List(Of Comprobante)
                            Await CargarComprobantes()
                        End If

                        ' The serial cache is reset after every successful save, whether or not
                        ' anything was printed.
                        ApiFacturacion.ListaSeriales = New List(Of Seriales)
                    Else
                        PeldenixMensaje.Mostrar(respuestaDocumento.Item1.DetalleTexto(), "Error al guardar Documento", MessageBoxButton.OK, MessageBoxImage.Error)
                    End If
                End If
            Else
                PeldenixMensaje.Mostrar("El documento no tiene Movimientos", "Datos Invalidos", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
        TimerActualizaConsecutivoSiguiente.Start()
    End Sub

    Private Async Sub Buscar()
        Dim formBusqueda As frmConsultaDocumentosAvanzada = New frmConsultaDocumentosAvanzada() With {
            .Parametro = "TR"
        }

        ' The search is limited to transfer documents ("TR"). Closing the search without a choice
        ' returns Nothing and nothing else happens.
        Dim movimientoEditar As DocumentoInventarioConsulta = PeldenixVentana.Mostrar(formBusqueda, "Consulta Documentos", Me)

        ' Procesos para seguir con un traslado de inventario despues de consultado
        If Not IsNothing(movimientoEditar) Then
            PeldenixCargando.SetCargando(Me, "Cargando Documento...")
            Dim resultadoTraslado = Await Task.Run(Function()
                                                       ' The transfer is looked up by the chosen document's
                                                       ' SecTrasladoOrigen.
                                                       Return ApiContabilidad.GetTrasladoPorCodigo(docOrigen:=movimientoEditar.SecTrasladoOrigen)
                                                   End Function)

            PeldenixCargando.RemoveCargando(Me)

            If resultadoTraslado.Item1.Resultado = ApiEstado.Ok Then
                If Not IsNothing(resultadoTraslado.Item2) Then
                    ' The previous transfer and origin are kept so they can be restored if the
                    ' destination side cannot be resolved.
                    Dim trasladoAnterior = TrasladoActual
                    Dim documentoOrigenAnterior = DocumentoActualOrigen
                    TrasladoActual = resultadoTraslado.Item2
                    DocumentoActualOrigen = movimientoEditar

                    ' Example: Secuencial 120 with SecTrasladoDestino 121 fetches document 121 as
                    ' the destination. Secuencial 121 with SecTrasladoDestino 121 goes to the Else
                    ' branch and treats the chosen document alone.
                    If movimientoEditar.Secuencial <> movimientoEditar.SecTrasladoDestino Then
                        ' A zero SecTrasladoDestino means no destination is registered, so the old
                        ' state is restored.
                        If movimientoEditar.SecTrasladoDestino <> 0 Then

                            Dim resultadoDocDestino = Await Task.Run(Function()
                                                                         Return ApiFacturacion.GetDocumento(Me, movimientoEditar.SecTrasladoDestino)
                                                                     End Function)
                            ' If the destination document cannot be read, an error is shown, the
                            ' previous transfer is kept and the form is not filled.
                            If resultadoDocDestino.Item1.Resultado = ApiEstado.Ok Then
                                DocumentoActualDestino = resultadoDocDestino.Item2
                                SetDocumento(movimientoEditar, DocumentoActualDestino)
                            Else
                                TrasladoActual = trasladoAnterior
                                DocumentoActualOrigen = documentoOrigenAnterior
                                PeldenixMensaje.Mostrar(resultadoDocDestino.Item1.DetalleTexto(), "Error al cargar Documento", MessageBoxButton.OK, MessageBoxImage.Error)
                            End If
                        Else
                            TrasladoActual = trasladoAnterior
                            DocumentoActualOrigen = documentoOrigenAnterior
                            PeldenixMensaje.Mostrar("El documento no tiene registrado el SecTrasDestino", "Documento con Error", MessageBoxButton.OK, MessageBoxImage.Error)
                        End If
                    Else
                        ' Only movements marked DC = "C" are kept, and the form is filled with no
                        ' separate destination document.
                        DocumentoActualOrigen.Movimientos = movimientoEditar.Movimientos.Where(Function(m) m.DC = "C").ToList()
                        SetDocumento(DocumentoActualOrigen, Nothing)
                    End If
                    ' Totals are recalculated on every path that received a transfer, including
                    ' those that restored the previous state.
                    CalcularTotales()
                Else
                    ' This message appears only when the call succeeds but returns no transfer; a
                    ' failed call shows its error detail.
                    PeldenixMensaje.Mostrar("El Traslado no se originó en la Oficina Actual", "Traslado No Valido")
                End If
            Else
                PeldenixMensaje.Mostrar(resultadoTraslado.Item1.DetalleTexto(), "Error al cargar Documento", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

            ' The description error flag is cleared whenever a document was chosen, whatever the
            ' outcome of the load.
            txbDescripcion.TieneErrorControl = False
        End If
    End Sub

    Private Async Sub btnAnular_Click(sender As Object, e As RoutedEventArgs)
        ' With no loaded transfer (code 0 or less), the click does nothing.
        If TrasladoActual.CodigoTraslado > 0 Then

            ' Only the office recorded as OficinaOrigen may cancel the transfer.
            If TrasladoActual.OficinaOrigen = Parametros.OficinaIngreso.Codigo Then
                ' Estado "R" blocks cancelling with the received message. Estado "A" blocks it
                ' with the already-updated message. Every other state goes on to the Yes/No
                ' confirmation.
                If TrasladoActual.Estado <> "R" Then

                    If TrasladoActual.Estado <> "A" Then

                        If PeldenixMensaje.Mostrar("Esta Seguro de Anular el traslado seleccionado", "Mensaje", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                            PeldenixCargando.SetCargando(Me, "Anulando Traslado Actual")
                            Dim resultado = Await Task.Run(Function()
                                                               Return ApiContabilidad.AnulaTraslado(TrasladoActual)
                                                           End Function)

                            PeldenixCargando.RemoveCargando(Me)
                            ' On success the form is cleared, which drops TrasladoActual. On
                            ' failure the transfer stays loaded so the user can retry.
                            If resultado.Item1.Resultado = ApiEstado.Ok Then
                                LimpiarFormulario()
                                PeldenixMensaje.Mostrar("Traslado Anulado Correctamente", "Datos Guardados")
                            Else
                                PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error")
                            End If
                        End If
                    Else
                        PeldenixMensaje.Mostrar("El traslado ya fue actualizado, no se puede anular", "Error")
                    End If
                Else
                    PeldenixMensaje.Mostrar("El traslado ya fue recibido, no se puede anular", "Error")
                End If
            Else
                PeldenixMensaje.Mostrar("El traslado solo puede ser anulado en la oficina que fue generado: " & CStr(TrasladoActual.OficinaOrigen), "Error")
            End If
        End If
    End Sub

#End Region

End Class
