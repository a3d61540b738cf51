' A WPF user control that finds one accounting document by voucher type, voucher and document
' number, then applies a single special change to it: a new date, third party, office, cheque
' number or voucher number, or recovery of a voided document. On first load it fetches voucher
' types, offices and third parties in turn, then attaches itself to Observable so later events
' reload those lists. The Tag of the checked radio button is stored in the shared Cambio string,
' and Procesar matches that string against fixed labels to pick the API call. DocumentoCargado
' holds the document found by BuscarDocumento, and its Secuencial identifies the document in every
' change call. A successful change clears the whole form.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports BelneLio
Imports ElreNor
Imports AlbeNor

Public Class frmModificacionesEspeciales
    Implements IObserver

    ''' <summary>
    ''' Starts as an empty instance, and LimpiarDatosComprobante swaps in a fresh one; Procesar
    ''' treats a Secuencial equal to its default as no document loaded.
    ''' </summary>
    Private DocumentoCargado As New DocumentoContabilidadConsulta

    ''' <summary>
    ''' Each flag defaults to True and carries a system permission code in its attribute;
    ''' AjustarPermisos copies each flag to the IsEnabled of the matching radio button.
    ''' </summary>
    <PermisoSistema(2050)> Private PuedeCambiarFechaComprobante As Boolean = True
    <PermisoSistema(2051)> Private PuedeCambiarTerceroComprobante As Boolean = True
    <PermisoSistema(2052)> Private PuedeCambiarOficinaComprobante As Boolean = True
    <PermisoSistema(2053)> Private PuedeCambiarNumeroComprobante As Boolean = True
    <PermisoSistema(2055)> Private PuedeCambiarNumeroChequeComprobante As Boolean = True
    <PermisoSistema(2056)> Private PuedeRecuperarDocumentosAnulados As Boolean = True

    ''' <summary>
    ''' Guards UserControl_Loaded so the load sequence and the observer attachment run once, because
    ''' WPF can raise Loaded again each time the control re-enters the visual tree.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Holds the Tag of the last checked radio button, and empty means no change chosen; the tags
    ''' must exactly match the Procesar case labels "Fecha", "Tercero", "Oficina", "Cheque",
    ''' "Anulado" and "Numero Comprobante".
    ''' </summary>
    Dim Cambio As String = ""

    ''' <summary>
    ''' Icons come from pack URIs relative to the AlbeNor assembly, so the images must be compiled
    ''' there as resources.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        imgBtnProcesar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/barita_32x32.png", UriKind.Relative))
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    Public Sub AjustarPermisos()
        rbtCambiarFecha.IsEnabled = PuedeCambiarFechaComprobante
        rbtCambiarTercero.IsEnabled = PuedeCambiarTerceroComprobante
        rbtCambiarOficina.IsEnabled = PuedeCambiarOficinaComprobante
        rbtCambiarCheque.IsEnabled = PuedeCambiarNumeroChequeComprobante
        rbtRecuperarComp.IsEnabled = PuedeRecuperarDocumentosAnulados
        rbtCambiarNumComprobante.IsEnabled = PuedeCambiarNumeroComprobante
    End Sub

    ''' <summary>
    ''' Shows and focuses the input for the checked option; cheque and voucher number share
    ''' txbChequeNumero, with only its title changed, and recovering a voided document needs no
    ''' input, so that branch shows nothing.
    ''' </summary>
    Public Sub AjustarSeleccionCheked(sender As Object, e As EventArgs)
        If (rbtCambiarFecha.IsChecked = True) Then
            txbFechaNueva.Visibility = Visibility.Visible
            txbFechaNueva.Enfocar()
        ElseIf (rbtCambiarTercero.IsChecked = True) Then
            txbTerceroNuevo.Visibility = Visibility.Visible
            txbTerceroNuevo.Enfocar()
        ElseIf (rbtCambiarOficina.IsChecked = True) Then
            txbOficinaNueva.Visibility = Visibility.Visible
            txbOficinaNueva.Enfocar()
        ElseIf (rbtCambiarCheque.IsChecked = True) Then
            txbChequeNumero.Titulo = "Nuevo N° Cheque :"
            txbChequeNumero.Visibility = Visibility.Visible
            txbChequeNumero.Enfocar()
        ElseIf (rbtRecuperarComp.IsChecked = True) Then
        ElseIf (rbtCambiarNumComprobante.IsChecked = True) Then
            txbChequeNumero.Titulo = "Nuevo N° Comp :"
            txbChequeNumero.Visibility = Visibility.Visible
            txbChequeNumero.Enfocar()
        End If
        ' Late-bound access, so whatever raises this handler must expose a Tag; that value becomes
        ' the operation Procesar will run.
        Cambio = sender.tag
        LbProceso.Text = "Proceso de Cambio de " & Cambio
    End Sub

    ''' <summary>
    ''' Collapses only the input whose radio button Tag equals Cambio, so it depends on Cambio still
    ''' naming the option being left; after AjustarSeleccionCheked overwrites Cambio it would target
    ''' the new option instead.
    ''' </summary>
    Public Sub AjustarSeleccionUnCheked()
        If rbtCambiarFecha.Tag = Cambio Then
            txbFechaNueva.Visibility = Visibility.Collapsed
        ElseIf rbtCambiarTercero.Tag = Cambio Then
            txbTerceroNuevo.Visibility = Visibility.Collapsed
        ElseIf rbtCambiarOficina.Tag = Cambio Then
            txbOficinaNueva.Visibility = Visibility.Collapsed
        ElseIf rbtCambiarCheque.Tag = Cambio Then
            txbChequeNumero.Visibility = Visibility.Collapsed
        ElseIf rbtCambiarNumComprobante.Tag = Cambio Then
            txbChequeNumero.Visibility = Visibility.Collapsed
        End If
    End Sub

    ''' <summary>
    ''' Copies the loaded document into the read-only display fields and turns the two flags into
    ''' text the user can read.
    ''' </summary>
    Private Sub SetDocumento()
        txbTercero.ValordelControl = DocumentoCargado.Tercero
        txbDetalle.ValordelControl = DocumentoCargado.Detalle
        txbFecha.ValordelControl = DocumentoCargado.FechaDocumento
        txbFechaIngModif.ValordelControl = DocumentoCargado.FechaSistema
        txbValorTotal.ValordelControl = DocumentoCargado.Valor
        txbNumMov.ValordelControl = DocumentoCargado.TotalMovimientos
        txbOficina.ValordelControl = DocumentoCargado.Oficina
        txbIngresoModif.ValordelControl = DocumentoCargado.Usuario
        ' A document shown as generated in inventory is the case Procesar later refuses to change
        ' here.
        txbGenerado.ValordelControl = IIf(DocumentoCargado.GeneradoEnInventario = True, "Inventario y Facturación", "Contabilidad")
        txbComputador.ValordelControl = DocumentoCargado.Terminal
        txbCheque.ValordelControl = DocumentoCargado.NumeroCheque
        CbxEstado.ValordelControl = IIf(DocumentoCargado.Anulado, "Anulado", "Vigente")
    End Sub

    ''' <summary>
    ''' Enter only moves focus to the process button; the change itself still needs the button to be
    ''' clicked.
    ''' </summary>
    Public Sub SaleCambios(sender As Object, e As System.Windows.Input.KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnProcesar)
        End If
    End Sub

    ''' <summary>
    ''' Replacing DocumentoCargado makes Procesar see no document. With False only the displayed
    ''' data is cleared, so the search keys stay for correction; with True the search keys and
    ''' new-value inputs are also reset, and the new date is set to Parametros.FechaTrabajo. Cambio
    ''' and the radio selection are not touched in either case.
    ''' </summary>
    Private Sub LimpiarDatosComprobante(EliminarSeleccion As Boolean)
        DocumentoCargado = New DocumentoContabilidadConsulta
        txbTercero.ValordelControl = ""
        txbDetalle.ValordelControl = Nothing
        txbFecha.ValordelControl = Nothing
        txbFechaIngModif.ValordelControl = Nothing
        txbValorTotal.ValordelControl = Nothing
        txbNumMov.ValordelControl = Nothing
        txbOficina.ValordelControl = Nothing
        txbIngresoModif.ValordelControl = Nothing
        txbGenerado.ValordelControl = Nothing
        txbComputador.ValordelControl = Nothing
        txbCheque.ValordelControl = Nothing
        CbxEstado.ValordelControl = Nothing

        If EliminarSeleccion Then
            txbTipoComprobante.ValordelControl = Nothing
            txbComprobante.ValordelControl = Nothing
            txbNumeroDocumento.ValordelControl = Nothing
            txbFechaNueva.ValordelControl = Parametros.FechaTrabajo
            txbTerceroNuevo.ValordelControl = Nothing
            txbTerceroNuevo.ValordelControl = Nothing
            txbOficinaNueva.ValordelControl = Nothing
            txbChequeNumero.ValordelControl = Nothing
            txbTipoComprobante.Enfocar()
        End If
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarDatosComprobante(True)
    End Sub

    ''' <summary>
    ''' Leaving the document-number box starts the lookup, so the type and voucher must already be
    ''' filled by then.
    ''' </summary>
    Private Sub txbNumeroDocumento_SaleControl(sender As Object, e As EventArgs)
        BuscarDocumento()
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' A permissions event reloads the third-party lists and an office event reloads the office
    ''' lists; other event types are ignored.
    ''' </summary>
    Private Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.PermisosSistemaActualizado
                Await CargarListaTerceros()
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarListaOficinas()
        End Select
    End Sub

    ''' <summary>
    ''' Returns True whether or not the call succeeded, so callers cannot tell failure apart; on
    ''' failure the error is shown and the type list keeps its previous data.
    ''' </summary>
    Private Async Function CargarCompobantesTipo() As Task(Of Boolean)
        Dim QltipoComprobante = Await Task.Run(Function() ApiContabilidad.GetComprobanteTipos(Nothing, Nothing, 0, True))
        If QltipoComprobante.Item1.Resultado = ApiEstado.OK Then
            txbTipoComprobante.ListaDatos = QltipoComprobante.Item2
        Else
            PeldenixMensaje.Mostrar(QltipoComprobante.Item1.DetalleTexto, "Error consultando los tipos de comprobantes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' One call fills both the current-office display and the new-office picker with the same list.
    ''' </summary>
    Private Async Function CargarListaOficinas() As Task(Of Boolean)
        Dim QlOficinas = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, False))
        If QlOficinas.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = QlOficinas.Item2
            txbOficinaNueva.ListaDatos = QlOficinas.Item2
        Else
            PeldenixMensaje.Mostrar(QlOficinas.Item1.DetalleTexto, "Error consultando las oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Both third-party inputs share one list; if the fetch throws, both keep their previous data,
    ''' no message is shown, and the result is still True.
    ''' </summary>
    Private Async Function CargarListaTerceros() As Task(Of Boolean)
        Dim Terceros As List(Of ClientesEstabConsulta)
        Dim err As Exception
        Try
            Terceros = Await Task.Run(Function() ApiGeneral.GetTercerosConEstabLiteBD)
            txbTercero.ListaDatos = Terceros
            txbTerceroNuevo.ListaDatos = Terceros
        Catch ex As Exception
            err = ex
            err.ToString()
        End Try
        Return True
    End Function

    ''' <summary>
    ''' All three keys are needed before the server is called, but only a missing type moves focus;
    ''' a zero voucher or document number stops the search silently. For example, type filled,
    ''' voucher 1 and document 0 leaves Exito False and makes no call.
    ''' </summary>
    Private Async Sub BuscarDocumento()
        Dim QlDocumento As (ApiResponse As ApiResponse, Lista As List(Of DocumentoContabilidadConsulta))
        Dim NumeroDocumento As Integer
        Dim TipoComprobante As String
        Dim NumComprobante As Integer
        Dim Exito As Boolean = True

        NumComprobante = txbComprobante.ValordelControl
        TipoComprobante = txbTipoComprobante.ValordelControl
        NumeroDocumento = txbNumeroDocumento.ValordelControl

        If String.IsNullOrWhiteSpace(TipoComprobante) Then
            txbTipoComprobante.Enfocar()
            Exito = False
        End If
        If NumComprobante = 0 Then
            Exito = False
        End If
        If NumeroDocumento = 0 Then
            Exito = False
        End If

        If Exito Then
            PeldenixCargando.SetCargando(Me, "Cargando Documento")
            ' Runs the request off the UI thread; the zeros and Nothings leave every filter unset
            ' except document number, type and voucher.
            QlDocumento = Await Task.Run(Function() ApiContabilidad.GetDocumento(0, Nothing, NumeroDocumento, TipoComprobante, NumComprobante, Nothing))
            PeldenixCargando.RemoveCargando(Me)
            ' A response other than OK shows nothing and keeps whatever document was loaded
            ' before.
            If QlDocumento.ApiResponse.Resultado = ApiEstado.OK Then
                If QlDocumento.Lista.Count > 0 Then
                    ' When several documents match, only the first is used.
                    DocumentoCargado = QlDocumento.Lista.First
                    SetDocumento()
                Else
                    PeldenixMensaje.Mostrar("No existe Ningún Documento Existente con el Número de Documento Digitado", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
                    LimpiarDatosComprobante(False)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads vouchers only when the user enters the voucher box, filtered by the chosen type and by
    ''' the office in Parametros.OficinaIngreso, so changing the type means re-entering this box to
    ''' refresh the list.
    ''' </summary>
    Private Async Sub txbComprobante_EntraControl(sender As Object, e As EventArgs)
        Dim QlComprobantes As (ApiResponse As ApiResponse, Lista As List(Of Comprobante))
        Dim tipoComprob As String = txbTipoComprobante.ValordelControl
        If Not String.IsNullOrWhiteSpace(tipoComprob) Then
            QlComprobantes = Await Task.Run(Function() ApiContabilidad.GetComprobante(tipoComprob, 0, Parametros.OficinaIngreso.Codigo, Nothing, 0, False, False))
            If QlComprobantes.ApiResponse.Resultado = ApiEstado.OK Then
                txbComprobante.ListaDatos = QlComprobantes.Lista
            Else
                PeldenixMensaje.Mostrar(QlComprobantes.ApiResponse.DetalleTexto, "Error consultando los comprobantes", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar("No ha indicado el tipo de Comprobante", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
            txbTipoComprobante.Enfocar()

        End If
    End Sub

    ''' <summary>
    ''' Three checks are applied in order: a document is loaded, it was not generated in inventory,
    ''' and a change was chosen; the first that fails shows its message and stops. Each change
    ''' branch shows the loading overlay, calls the API on a worker thread, then removes the
    ''' overlay.
    ''' </summary>
    Private Async Function Procesar() As Task(Of Boolean)
        If DocumentoCargado.Secuencial <> Nothing Then
            If Not DocumentoCargado.GeneradoEnInventario Then
                If Not String.IsNullOrWhiteSpace(Cambio) Then
                    ' The local copy is what the background lambdas capture, so the call uses the
                    ' Secuencial as it was when processing began.
                    Dim Secuencial As Integer = DocumentoCargado.Secuencial
                    Dim mensaje As String = ""
                    Select Case Cambio
                        Case "Fecha"
                            'proceda a cambiar la fecha
                            Dim fecha As Date
                            Dim qlCambiarFecha As ApiResponse
                            fecha = txbFechaNueva.ValordelControl
                            PeldenixCargando.SetCargando(Me, "Cambiando Fecha...")
                            qlCambiarFecha = Await Task.Run(Function() ApiContabilidad.CambiarFechaDocumentoContabilidad(Secuencial, fecha))
                            PeldenixCargando.RemoveCargando(Me)
                            ' Only ApiEstado.Error is reported, so any other result is treated as
                            ' success; the same rule holds in every branch below.
                            If qlCambiarFecha.Resultado = ApiEstado.Error Then
                                mensaje = qlCambiarFecha.DetalleTexto
                            End If

                        Case "Tercero"
                            Dim qlCambiarTercero As ApiResponse
                            Dim Tercero As Long = Nothing

                            ' The control value is converted implicitly to Long before it is sent
                            ' as the new third party.
                            Tercero = txbTerceroNuevo.ValordelControl
                            PeldenixCargando.SetCargando(Me, "Cambiando Tercero...")
                            qlCambiarTercero = Await Task.Run(Function() ApiContabilidad.CambiarTerceroDocumentoContabilidad(Secuencial, Tercero))
                            PeldenixCargando.RemoveCargando(Me)
                            If qlCambiarTercero.Resultado = ApiEstado.Error Then
                                mensaje = qlCambiarTercero.DetalleTexto
                            End If

                        Case "Oficina"
                            Dim Oficina As Integer = Nothing
                            Dim qlCambiarOficina As ApiResponse

                            Oficina = txbOficinaNueva.ValordelControl
                            PeldenixCargando.SetCargando(Me, "Cambiando Oficina...")
                            qlCambiarOficina = Await Task.Run(Function() ApiContabilidad.CambiarOficinaDocumentoContabilidad(Secuencial, Oficina))
                            PeldenixCargando.RemoveCargando(Me)
                            If qlCambiarOficina.Resultado = ApiEstado.Error Then
                                mensaje = qlCambiarOficina.DetalleTexto
                            End If

                        Case "Cheque"
                            Dim qlCambiarCheque As ApiResponse
                            ' The cheque number goes to the API as an untyped Object, with no
                            ' check here.
                            Dim Cheque As Object = Nothing
                            Cheque = txbChequeNumero.ValordelControl
                            PeldenixCargando.SetCargando(Me, "Cambiando Número de Cheque...")
                            qlCambiarCheque = Await Task.Run(Function() ApiContabilidad.CambiarNumChequeDocumentoContabilidad(Secuencial, Cheque))
                            PeldenixCargando.RemoveCargando(Me)
                            If qlCambiarCheque.Resultado = ApiEstado.Error Then
                                mensaje = qlCambiarCheque.DetalleTexto
                            End If

                        Case "Anulado"
                            Dim qlRecuperar As ApiResponse
                            PeldenixCargando.SetCargando(Me, "Recuperando Documento Contable Anulado...")
                            qlRecuperar = Await Task.Run(Function() ApiContabilidad.RecuperarAnuladoDocContabilidad(Secuencial))
                            PeldenixCargando.RemoveCargando(Me)
                            If qlRecuperar.Resultado = ApiEstado.Error Then
                                mensaje = qlRecuperar.DetalleTexto
                            End If
                        ' Reads the new number from the same box used for cheques, which
                        ' AjustarSeleccionCheked re-titles for this option.
                        Case "Numero Comprobante"
                            Dim qlCambiarNumero As ApiResponse
                            Dim Num As Object = Nothing
                            Num = txbChequeNumero.ValordelControl
                            PeldenixCargando.SetCargando(Me, "Cambiando Número de Comprobante...")
                            qlCambiarNumero = Await Task.Run(Function() ApiContabilidad.CambiarNumComprobanteDocContabilidad(Secuencial, Num))
                            PeldenixCargando.RemoveCargando(Me)
                            If qlCambiarNumero.Resultado = ApiEstado.Error Then
                                mensaje = qlCambiarNumero.DetalleTexto
                            End If
                    End Select
                    ' An empty mensaje means no branch reported an error.
                    If Not String.IsNullOrWhiteSpace(mensaje) Then
                        PeldenixMensaje.Mostrar(mensaje, "Error Cambiando Datos Documento", MessageBoxButton.OK, MessageBoxImage.Error)
                    Else
                        PeldenixMensaje.Mostrar("El proceso de Cambios al Documento contable terminó correctamente.", "Datos Actualizados")
                        ' After success the form is fully reset, so the user must search again
                        ' before making another change.
                        LimpiarDatosComprobante((True))
                    End If
                Else
                    PeldenixMensaje.Mostrar("Falta Elegir el cambio que desea realizarle al Documento Contable.", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
                End If
            Else
                PeldenixMensaje.Mostrar("El documento no fue Generado en el Módulo de Contabilidad, debe modificarlo en su respectivo Módulo.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar("Falta elegir Un Documento para hacer las Modificaciones", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
            txbTipoComprobante.Enfocar()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Awaits Procesar so the whole check-and-call sequence finishes inside the click handler.
    ''' </summary>
    Private Async Sub btnProcesar_Click(sender As Object, e As RoutedEventArgs)
        Await Procesar()
    End Sub

    ''' <summary>
    ''' One loading overlay covers all three sequential fetches, and only its text changes between
    ''' steps.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()
            AjustarPermisos()
            PeldenixCargando.SetCargando(Me, "Cargando Tipo de Comprobantes")
            Await CargarCompobantesTipo()
            PeldenixCargando.SetText("Cargando Oficinas", Me)
            Await CargarListaOficinas()
            PeldenixCargando.SetText("Cargando Listado de Terceros...", Me)
            Await CargarListaTerceros()
            PeldenixCargando.RemoveCargando(Me)
            ' Attached only after the initial lists are loaded, so observer-driven reloads cannot
            ' overlap the first fetches.
            Observable.Attach(Me)
            Me.txbTipoComprobante.Enfocar()
            cargoForm = True
        End If
    End Sub
End Class
