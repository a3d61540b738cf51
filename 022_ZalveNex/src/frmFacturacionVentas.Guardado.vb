' Saves the sales or purchase document being edited and, when its type carries an electronic
' resolution, sends it to DIAN, then opens the print window and resets the form. The save handler
' stops the next-number timer and checks validity, edit rights, overdue invoices and the
' salesperson. It then collects extra data from a popup as JSON and either stores the document
' locally in offline mode or posts it to the server. After a successful post it clears cached
' product and serial lists, notifies observers, marks any quotation as invoiced and chooses a
' resolution for electronic sending. The small private functions wrap server calls so they can run
' through Task.Run away from the UI thread.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports ZalvaBex
Imports Newtonsoft.Json
Imports VelraRo
Imports AlbeNor
Imports DradeNo
Imports ElreNor
Imports MelnoLia
Imports ZentaVo

Partial Public Class frmFacturacionVentas
    Inherits UserControl
    Implements IObserver

    ''' <summary>
    ''' Every early exit restarts TimerActualizaNumSiguiente before leaving, and every other path,
    ''' including a failed ValidarDocumento, reaches the restart at the end. The timer therefore
    ''' stays stopped only while this handler runs, and any new exit path must restart it too.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Me.TimerActualizaNumSiguiente.Stop()

        Dim esValido As Boolean = ValidarDocumento()
        If esValido Then
            ' GetDocumento builds the document from the form. From here on, DocumentoActual is the
            ' object that is checked and posted, and on success it is replaced by the server's
            ' copy.
            Me.DocumentoActual = GetDocumento()

            ' A Secuencial above zero means the document already has a number, so saving is a
            ' modification and needs the edit right for its type. Types other than CO and VE pass
            ' without this check.
            If DocumentoActual.Secuencial > 0 Then

                If DocumentoActual.TipoDocumento = "CO" Then
                    If Not Me.PuedeModificarCompra Then
                        PeldenixMensaje.Mostrar("Transaccion no autorizada (3008) no se puede modificar la compra.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                        Me.TimerActualizaNumSiguiente.Start()
                        Exit Sub
                    End If
                ElseIf DocumentoActual.TipoDocumento = "VE" Then

                    If Not Me.PuedeModificarVenta Then
                        PeldenixMensaje.Mostrar("Transaccion no autorizada (3011) no se puede modificar la Venta.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                        Me.TimerActualizaNumSiguiente.Start()
                        Exit Sub
                    End If
                End If
            End If

            ' Overdue invoices block only sales (VE); purchases pass even when
            ' tieneFacturasVencidas is set.
            If tieneFacturasVencidas Then
                If Not PuedeFacturarFacVencidas And Me.DocumentoActual.TipoDocumento = "VE" Then
                    PeldenixMensaje.Mostrar("Transaccion no autorizada (3540) Cliente: no puede Facturar con Facturas Vencidas.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    Me.TimerActualizaNumSiguiente.Start()
                    Exit Sub
                End If
            End If

            ' An empty movement list skips everything down to the "no items" message in the outer
            ' Else.
            If DocumentoActual.Movimientos.Count > 0 Then

                ' The popup receives the current document, voucher, portfolio balance and credit
                ' limit. Its answer is read back only as the JSON value returned by
                ' PeldenixVentana.Mostrar below.
                Dim popup = New frmPopupDatosDocumento With {
                .ListaTercerosEstablecimientos = ListaTercerosEstablecimientos,
                 .DocumentoActual = DocumentoActual,
                 .ComprobanteDocumento = ComprobanteActual,
                 .SaldoCarteraTercero = SaldoCartera,
                 .CupoCreditoTercero = pnlMovimiento.Tercero.ValorCupoCreditoCliente
            }
                ' Guarantees Otros is a list before the popup sees it; a null or empty list is
                ' replaced by a new empty one.
                If IsNothing(DocumentoActual.Otros) OrElse DocumentoActual.Otros.Count = 0 Then
                    DocumentoActual.Otros = New List(Of ZalvaBex.DocumentoOtros)
                End If
                ' Salesperson validation runs only for VE, only when the user lacks the bypass
                ' right, and only when the inventory parameter ValidaVendFactura is set.
                ' ValidaVendedor returning 0 aborts the save; any other value is stored as the
                ' document's salesperson.
                If Me.TipoDoc = "VE" Then
                    If Not PuedeFacturarSinValidarVendedor Then
                        If Parametros.ParametrosInventario.ValidaVendFactura Then
                            Dim esValidoVendedor As Short = ValidaVendedor()
                            If esValidoVendedor = 0 Then
                                PeldenixMensaje.Mostrar("El documento no fue guardado", "Error al Validar Vendedor", MessageBoxButton.OK, MessageBoxImage.Error)
                                pnlMovimiento.EnfocarControlProducto()
                                Me.TimerActualizaNumSiguiente.Start()
                                Exit Sub
                            Else
                                DocumentoActual.Vendedor = esValidoVendedor
                            End If
                        End If
                    End If

                End If
                ' The returned value is treated as a JSON string. Nothing leads to the "not saved"
                ' message in the matching Else.
                Dim otrosJson = PeldenixVentana.Mostrar(popup, "Otros Datos del Comprobante", Me, 500, 750, False, False, 0, SizeToContent.Manual)

                ' Template for DeserializeAnonymousType. Its property names and types must match
                ' the JSON keys listaRetenciones, listaAdjuntos and FormaDePago, or those fields
                ' stay at these defaults.
                Dim Obj = New With {
                             .listaRetenciones = New List(Of DocumentoOtros),
                             .listaAdjuntos = New List(Of DocumentoInventarioAdjunto),
                        .FormaDePago = ""
                    }
                If Not IsNothing(otrosJson) Then
                    Dim anonymousDeserializedObject = JsonConvert.DeserializeAnonymousType(CStr(otrosJson), Obj)
                    DocumentoActual.Otros = anonymousDeserializedObject.listaRetenciones
                    DocumentoActual.Adjuntos = anonymousDeserializedObject.listaAdjuntos
                    DocumentoActual.FormaPago = anonymousDeserializedObject.FormaDePago

                    ' Captured before saving: a document with Secuencial 0 or less asks the server
                    ' to assign the number.
                    Dim numeroDocumentoAutomatico As Boolean = DocumentoActual.Secuencial <= 0

                    ' In offline mode the document is flagged as finished and offline and written
                    ' to a local table instead of the server. The form is cleared only when that
                    ' call returns 0.
                    If Parametros.ModoOffline Then

                        DocumentoActual.Terminado = True
                        DocumentoActual.EsOffline = True
                        Dim respuesta = Await PeldenixModulo.GuardarDocumentoEnTabla(Of DocumentoInventario)(DocumentoActual)

                        If respuesta = 0 Then
                            PeldenixMensaje.Mostrar("El documento no fue guardado en el servidor debido a que no hay conexion con este, se guardo de manera local", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Error)
                            LimpiarFormulario(True)
                        End If
                    Else

                        ' Stock existence validation is requested only for a sales document that
                        ' was earlier stored offline.
                        Dim valEX As Boolean = DocumentoActual.EsOffline And TipoDoc = "VE"

                        Dim request = New RequestDocumentoInventario With {
                            .Documento = DocumentoActual,
                            .NumeroDocumentoAutomatico = numeroDocumentoAutomatico,
                            .Contabilizar = True,
                            .ValidarExistencia = valEX
                        }

                        PeldenixCargando.SetCargando(Me, "Guardando Documento...")

                        ' PostAsync().Result blocks a worker thread rather than the UI thread. The
                        ' tuple's Item1 carries the status and Item2 the saved document.
                        Dim respuesta = Await Task.Run(Function() request.PostAsync().Result)

                        ' The loading overlay is removed as soon as the post returns, before
                        ' either the success or the error branch runs.
                        PeldenixCargando.RemoveCargando(Me)

                        If (respuesta.Item1.Resultado = (ApiEstado.OK)) Then
                            ' Local data kept under the document Id is deleted, and
                            ' DocumentoActual becomes the server copy. The DIAN calls and the
                            ' print window below read its Secuencial.
                            PeldenixModulo.BorrasDatosDocumentoPorId(DocumentoActual.Id)
                            Me.DocumentoActual = respuesta.Item2

                            ' Resetting the cached serial and product lists keeps later lookups
                            ' from using lists built before this save.
                            ApiFacturacion.ListaSeriales = New List(Of Seriales)
                            ApiFacturacion.ListaProductos = New List(Of Producto)

                            Observable.Notify(TiposEventosObservables.DocumentoCreado)
                            Dim respuestaCotizacion As ApiResponse

                            ' Only a quotation with a number above zero is marked as invoiced.
                            If Me.CotizacionFacturar.Secuencial > 0 Then
                                respuestaCotizacion = Await Task.Run(Function() Me.SaveCotizacionFacturada())
                            End If

                            Dim resolucionEnviar As ComprobantesResDian = Nothing
                            ' Types that handle a resolution use the current one, and returns DV
                            ' and DC use the resolution stored on the returned document when there
                            ' is one. Any other case goes electronic only through the
                            ' logistics-return branch further down.
                            If Me.TipoDocManejaResolucion(Me.TipoDoc) Then
                                resolucionEnviar = Me.ResolucionActual

                            ElseIf Me.TipoDoc = "DV" Or Me.TipoDoc = "DC" Then
                                If Not IsNothing(Me.DocumentoDevolver) Then
                                    resolucionEnviar = Me.DocumentoDevolver.ObjetoResolucionDIAN
                                End If
                            End If

                            If Not IsNothing(resolucionEnviar) Then
                                'envia a la Dian la factura.
                                If (resolucionEnviar.TipoFactura = 4 Or resolucionEnviar.TipoFactura = 6 Or resolucionEnviar.TipoFactura = FactElect_TipoRes.PosElectronica) And Not String.IsNullOrWhiteSpace(resolucionEnviar.ClaveTecnica) Then


                                    ' Only TipoDoc DS, DC, VE or DV triggers a send below. For any
                                    ' other type this response keeps its initial value.
                                    Dim respuestaEnviarDian As New ApiResponse


                                    PeldenixCargando.SetCargando(Me, "Enviando documento electronico...")

                                    ' DS and DC go through the support-document endpoint. VE and
                                    ' DV go through the electronic invoice endpoint, which also
                                    ' receives the user's login and the type.
                                    If Me.TipoDoc = "DS" Or Me.TipoDoc = "DC" Then
                                        respuestaEnviarDian = Await Task.Run(Function() Me.EnviarNotaCredito())
                                    ElseIf (Me.TipoDoc = "VE" Or Me.TipoDoc = "DV") Then
                                        respuestaEnviarDian = Await Task.Run(Function() Me.EnviarFacturaSinResolucion())
                                    End If
                                    PeldenixCargando.RemoveCargando(Me)

                                    If respuestaEnviarDian.Resultado = ApiEstado.OK Then
                                        'si nos retorna informacion, deberiamos verificar la factura en el servidor para ver si es aprobada la electronica o no.
                                        If Me.TipoDoc = "VE" Or Me.TipoDoc = "DV" Then
                                            'verifica el documento que se envia a la dian.
                                            Task.Run(Function() Me.VerificarFacturaDian())
                                        End If

                                        ' The verification task above is started without being
                                        ' awaited, so the notification and print window appear
                                        ' while the check runs in the background.
                                        Dim bitmapImage1 = New BitmapImage(New Uri("/AlbeNor;component/Recursos/dian.png", UriKind.Relative))

                                        PeldenixNotificacion.Mostrar("Documento electronico enviado correctamente", "Facturacion Electronica", 3, bitmapImage1, Brushes.Green, Nothing, False, False)
                                    Else
                                        PeldenixMensaje.Mostrar(respuestaEnviarDian.DetalleTexto, "Error Facturacion Electronica", MessageBoxButton.OK, MessageBoxImage.Error)

                                        ' The failed response is written to a file named from the
                                        ' type, number and time, for example
                                        ' "VE_1520_dd-MM-yyyy_HH-mm-ss".
                                        If Not IsNothing(respuestaEnviarDian.ObjetoRes) Then
                                            ' The response object is serialized to JSON so the
                                            ' server's error detail survives after the message box
                                            ' closes.
                                            Dim ObjJson = JsonConvert.SerializeObject(respuestaEnviarDian.ObjetoRes)
                                            Call Helper.StringToFileTxt(ObjJson, $"{TipoDoc}_{DocumentoActual.Secuencial}_{Date.Now:dd-MM-yyyy_HH-mm-ss}", Nothing)
                                        End If
                                    End If
                                End If
                                'Logistica: Devoluciones..
                            ElseIf Me.ComprobanteActual.EsDevolucionElectronica Then

                                ' Reached only when no resolution was chosen above and the voucher
                                ' is flagged as an electronic logistics return. It sends through
                                ' the same path as VE and DV.
                                Dim respDian As New ApiResponse

                                PeldenixCargando.SetCargando(Me, "Enviando documento electronico...")

                                respDian = Await Task.Run(Function() Me.EnviarNotaCreditoLogistica())

                                PeldenixCargando.RemoveCargando(Me)

                                If respDian.Resultado = ApiEstado.OK Then
                                    'si nos retorna informacion, deberiamos verificar la nota en el servidor para ver si es aprobada la electronica o no.
                                    If (TipoDoc = "VE" Or TipoDoc = "DV") Then
                                        'verifica el documento que se envia a la dian.
                                        Task.Run(Function() Me.VerificarNotaDianLogistica())
                                    End If

                                    Dim bitmapImage1 = New BitmapImage(New Uri("/AlbeNor;component/Recursos/dian.png", UriKind.Relative))
                                    PeldenixNotificacion.Mostrar("Documento electronico enviado correctamente", "Facturacion Electronica", 3, bitmapImage1, Brushes.Green, Nothing, False, False)

                                Else
                                    PeldenixMensaje.Mostrar(respDian.DetalleTexto, "Error Facturacion Electronica", MessageBoxButton.OK, MessageBoxImage.Error)

                                    If Not IsNothing(respDian.ObjetoRes) Then
                                        Dim ObjJson = JsonConvert.SerializeObject(respDian.ObjetoRes)
                                        Call Helper.StringToFileTxt(ObjJson, $"{TipoDoc}_{DocumentoActual.Secuencial}_{Date.Now:dd-MM-yyyy_HH-mm-ss}", Nothing)
                                    End If
                                End If
                            End If

                            'muestra la ventada de impresion.
                            Dim ventana As New frmDocumentoPrint()
                            ' The print window receives the server-assigned number before the form
                            ' is cleared.
                            ventana.SecuencialDocumento = DocumentoActual.Secuencial
                            PeldenixVentana.Mostrar(ventana, "Imprimir Documento", Me, 0, 0, False, False, 0, SizeToContent.Manual)

                            ' Clearing the form, dropping the cached voucher list and reloading
                            ' voucher data prepare the next document. MostrarDatosComp is awaited
                            ' so focus moves to the customer box only after it finishes.
                            LimpiarFormulario(True)
                            ApiContabilidad.ListaComprobantes = New List(Of Comprobante)
                            Await MostrarDatosComp(True)
                            txbTercero.Enfocar()
                        Else
                            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error al guardar Documento", MessageBoxButton.OK, MessageBoxImage.Error)
                            pnlMovimiento.EnfocarControlProducto()
                        End If
                    End If
                    ' Raised after every attempt that got popup data, whether it was stored
                    ' offline, posted successfully or rejected by the server.
                    Observable.Notify(TiposEventosObservables.ActualizarProductos)
                Else
                    PeldenixMensaje.Mostrar("El documento no fue guardado", "Error al guardar Documento", MessageBoxButton.OK, MessageBoxImage.Error)
                    pnlMovimiento.EnfocarControlProducto()
                End If
            Else
                PeldenixMensaje.Mostrar("El documento no tiene items, agregue alguno para continuar", "Error al guardar Documento", MessageBoxButton.OK, MessageBoxImage.Error)
                pnlMovimiento.EnfocarControlProducto()
            End If
        End If

        Me.TimerActualizaNumSiguiente.Start()
    End Sub
    ''' <summary>
    ''' Customer info appears only if the pointer is still over the button after 300 ms, so a quick
    ''' pass over it does nothing. The wait runs on a worker thread, so the UI keeps responding.
    ''' </summary>
    Private Async Sub BtnVerCliente_MouseEnter(sender As Object, e As MouseEventArgs)
        If Me.btnVerCliente.IsEnabled Then
            Await Task.Run(Sub() System.Threading.Thread.Sleep(300))

            If Me.btnVerCliente.IsMouseOver Then
                MostrarInfoCliente()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Asks the server whether the electronic invoice just sent was approved.
    ''' </summary>
    Private Function VerificarFacturaDian() As ApiResponse
        ' Keyed by the saved document's Secuencial, so it must run after DocumentoActual has been
        ' replaced by the server copy.
        Return ApiFacturacion.VerificarFacturaElectronica(Me.DocumentoActual.Secuencial)
    End Function

    ''' <summary>
    ''' Asks the server whether the logistics return note just sent was approved.
    ''' </summary>
    Private Function VerificarNotaDianLogistica() As ApiResponse
        ' Uses the same verification call as invoices, keyed by the document's Secuencial.
        Return ApiFacturacion.VerificarFacturaElectronica(Me.DocumentoActual.Secuencial)
    End Function

    ''' <summary>
    ''' Marks the quotation being invoiced as invoiced.
    ''' </summary>
    Private Function SaveCotizacionFacturada() As ApiResponse
        ' Uses CotizacionFacturar.Secuencial, which the caller has already checked is above zero.
        Return ApiFacturacion.FacturarCotizacion(Me.CotizacionFacturar.Secuencial)
    End Function

    ''' <summary>
    ''' Sends the saved support document or its adjustment (DS, DC) to DIAN.
    ''' </summary>
    Private Function EnviarNotaCredito() As ApiResponse
        ' Sends only the Secuencial; neither the type nor the user is passed.
        Return ApiFacturacion.EnviarDocumentoSoporte(Me.DocumentoActual.Secuencial)
    End Function

    ''' <summary>
    ''' Sends the saved invoice or sales return (VE, DV) to DIAN.
    ''' </summary>
    Private Function EnviarFacturaSinResolucion() As ApiResponse
        ' Sends the number together with the logged-in user's login and the current TipoDoc.
        Return ApiFacturacion.EnviarFacturaElectronica(Me.DocumentoActual.Secuencial, Parametros.UsuarioIngreso.Login, Me.TipoDoc)
    End Function

    ''' <summary>
    ''' Sends the saved logistics return to DIAN.
    ''' </summary>
    Private Function EnviarNotaCreditoLogistica() As ApiResponse
        ' Delegates to EnviarFacturaSinResolucion, so the logistics return is sent with the
        ' current TipoDoc and user login.
        Return EnviarFacturaSinResolucion()
    End Function
End Class
