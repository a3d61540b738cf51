' Reissues an existing inventory document with a new office, voucher, number, third party or date.
' On load it fetches third parties, offices and vouchers in turn, then the document by
' DocumentoSecuencial, and fills both the original-side fields and the editable new-side fields.
' Once a document is shown, a five-second timer keeps refreshing the next number of the selected
' voucher. Saving checks the required fields, rebuilds DocumentoActual in place as the new
' document, and checks it against the voucher's current resolution. It then saves it, optionally
' voiding the original, and for electronic resolutions sends it before opening the print window.
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports ElreNor
Imports AlbeNor
Imports System.Windows
Imports System.Windows.Media

Public Class frmPopUpCambioDatosDocumento
    ''' <summary>
    ''' Created and started only in IniciaTimer, which runs from SetDocumento; each tick overwrites
    ''' the new number field with the server's next number.
    ''' </summary>
    Dim TimerActualizaNumSiguiente As Windows.Threading.DispatcherTimer

#Region "Propiedades"
    ''' <summary>
    ''' Every voucher loaded at startup; CargarComprobantesOficina filters it by office for the
    ''' new-voucher selector.
    ''' </summary>
    Dim ListaComprobantes As New List(Of Comprobante)
    ''' <summary>
    ''' Starts as an empty instance so it is non-null before the query; ConsultarDocumento replaces
    ''' it, and GetDocumentoNuevo later mutates this same instance into the new document.
    ''' </summary>
    Dim DocumentoActual As New DocumentoInventario
    ''' <summary>
    ''' Set in GetDocumentoNuevo from the new-voucher selection; CargarComprobanteResDian fills its
    ''' resolution list.
    ''' </summary>
    Dim ComprobanteActual As Comprobante
    ''' <summary>
    ''' Chosen in GetDocumentoNuevo and read by ValidaResolucionNueva and Guardar; Nothing means no
    ''' resolution applies.
    ''' </summary>
    Dim ResolucionActual As ComprobantesResDian

    ''' <summary>
    ''' Holds the original document's Secuencial, which GetDocumentoNuevo would otherwise lose when
    ''' it zeroes that field.
    ''' </summary>
    Dim SecuencialDocumentoOrigen As Integer
#End Region

#Region "Variables Globales"
    ''' <summary>
    ''' Secuencial of the document to load, set by the caller before the control loads; zero or less
    ''' skips the query.
    ''' </summary>
    Public Property DocumentoSecuencial As Integer
    ''' <summary>
    ''' True when the queried document carries a DIAN object; it hides the void-original option and
    ''' is passed to the save call.
    ''' </summary>
    Dim EsDocElectronico As Boolean = False

#End Region

#Region "Metodos"
    Private Sub IniciaTimer()
        TimerActualizaNumSiguiente = New Windows.Threading.DispatcherTimer
        AddHandler TimerActualizaNumSiguiente.Tick, AddressOf ActualizaNumSiguiente_Tick
        TimerActualizaNumSiguiente.Interval = New TimeSpan(0, 0, 5)
        TimerActualizaNumSiguiente.Start()
    End Sub

    Private Sub txbOficinaNuevo_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        Try
            ' Pausing the timer keeps a tick from writing the number field while the voucher list
            ' is reloaded for the new office.
            TimerActualizaNumSiguiente.Stop()
            CargarComprobantesOficina()
            TimerActualizaNumSiguiente.Start()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txbComprobanteDocNuevo_SaleControl(sender As Object, e As EventArgs)
        ' When leaving the selector, the number field is seeded from the voucher's
        ' NumeroSiguiente; automatic numbering makes it read-only, since GetDocumentoNuevo then
        ' ignores the typed number.
        Dim Comp As Comprobante = txbComprobanteDocNuevo.ItemSeleccionado
        If Not IsNothing(Comp) Then
            txbNumeroComprobanteNuevo.ValordelControl = Comp.NumeroSiguiente
            If Comp.NumeroAutomatica Then
                txbNumeroComprobanteNuevo.SoloLectura = True
            Else
                txbNumeroComprobanteNuevo.SoloLectura = False
            End If
        End If

    End Sub

    Private Sub CargarComprobantesOficina()
        If Not String.IsNullOrWhiteSpace(txbOficinaNuevo.ValordelControl) Then
            Dim CodOficina As Integer = txbOficinaNuevo.ValordelControl
            ' Only vouchers whose Oficina equals the selected code are offered; for office 3 just
            ' the vouchers of office 3 appear.
            txbComprobanteDocNuevo.ListaDatos = ListaComprobantes.Where(Function(c) c.Oficina = CodOficina).ToList
        Else
            ' With no office, the voucher and number are cleared, but the previously filtered list
            ' stays in the selector.
            txbComprobanteDocNuevo.ValordelControl = ""
            txbNumeroComprobanteNuevo.ValordelControl = ""
        End If
    End Sub

    Private Function ValidaResolucionNueva() As String
        ' Returns an empty string when valid, otherwise the message of the first failing check;
        ' checks run in order: resolution present, start date, due date, lower bound, upper bound.
        Dim MsgError As String = ""
        If Not IsNothing(ResolucionActual) Then
            Dim FechaNueva As Date = txbFechaDocNuevo.ValordelControl
            Dim NumeroComprobante As Integer = txbNumeroComprobanteNuevo.ValordelControl
            ' Both sides are reduced to dates without time, so a document dated on the resolution
            ' day passes at any hour.
            If CDate(FechaNueva.Date.ToShortDateString) >= ResolucionActual.FechaResolucion.ToShortDateString Then
                If FechaNueva.Date <= ResolucionActual.FechaVence Then  'Valida Fecha Vence
                    If NumeroComprobante >= ResolucionActual.NumeroDesde Then  'Valida numero Desde 
                        ' Bounds are inclusive: with a range of 1 to 1000, numbers 1 and 1000 pass
                        ' and 1001 fails.
                        If NumeroComprobante <= ResolucionActual.NumeroHasta Then 'Valida Numero Hasta
                            'Valido
                        Else
                            MsgError = "El consecutivo del documento es superior al numero final de la resolucion."
                        End If

                    Else
                        MsgError = "El consecutivo del documento es inferior al numero de inicio de la resolucion."
                    End If
                Else
                    MsgError = "La fecha del documento es posterior a la fecha de vencimiento de la resolucion."
                End If
            Else
                MsgError = "La fecha del documento es anterior a la fecha de inicio de la resolucion."
            End If
        Else
            MsgError = "El comprobante seleccionado no tiene ninguna resolucion asignada"
        End If
        Return MsgError
    End Function

    Private Sub SetDocumento() 'Asigna los datos del documento original y los nuevos 
        txbOficinaOriginal.ValordelControl = DocumentoActual.Oficina
        ' The voucher is shown as type and id joined by a hyphen; type A with id 2 gives A-2.
        txbComprobanteDocOriginal.ValordelControl = DocumentoActual.TipoComprobante & "-" & DocumentoActual.IdTipoComprobante
        txbNumeroComprobanteOriginal.ValordelControl = DocumentoActual.SecComprobante
        txbTerceroDocOriginal.ValordelControl = DocumentoActual.Tercero
        txbFechaDocOriginal.ValordelControl = DocumentoActual.FechaDocumento

        ' The new side starts as a copy of the original, so only fields the user edits differ.
        txbComprobanteDocNuevo.ValordelControl = DocumentoActual.TipoComprobante & "-" & DocumentoActual.IdTipoComprobante
        txbNumeroComprobanteNuevo.ValordelControl = DocumentoActual.SecComprobante
        txbTerceroDocNuevo.ValordelControl = DocumentoActual.Tercero
        txbFechaDocNuevo.ValordelControl = DocumentoActual.FechaDocumento

        lbValorSinImpuesto.Text = DocumentoActual.Valor.ToString("$#,##0.00")
        lbValorImpuesto.Text = DocumentoActual.ValorIva.ToString("$#,##0.00")
        ' The total is the base value plus tax; 100 and 19 display as $119.00, with the current
        ' culture's separators.
        lbValorTotal.Text = (DocumentoActual.Valor + DocumentoActual.ValorIva).ToString("$#,##0.00")

        ' Electronic documents force the void option off and hide it, so the original cannot be
        ' voided from here.
        If EsDocElectronico Then
            cbxAnulaDocOriginal.ValordelControl = "False"
            cbxAnulaDocOriginal.Visibility = Visibility.Collapsed
        End If

        ' The next-number timer starts only once a document has been shown.
        IniciaTimer()
    End Sub

    Private Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        ' The warning line about voiding is appended only when the check box reports True.
        Dim MsgAnuladoDocOrig As Object = IIf(cbxAnulaDocOriginal.ValordelControl Is "True", $"{vbNewLine} El documento Origen se anulará.", "")
        If PeldenixMensaje.Mostrar($"¿Está seguro que desea hacer esta modificación al Documento?{vbNewLine}Al aceptar, se creará un nuevo documento con las modificaciones. {MsgAnuladoDocOrig} ", "Canfirmación", MessageBoxButton.OKCancel, MessageBoxImage.Question) = MessageBoxResult.OK Then
            Dim valido As Boolean = True
            If String.IsNullOrWhiteSpace(txbOficinaNuevo.ValordelControl) Then
                txbOficinaNuevo.ErrorControl("La oficina del documento nuevo es Obligatoria")
                valido = False
            End If
            If String.IsNullOrWhiteSpace(txbComprobanteDocNuevo.ValordelControl) Then
                txbComprobanteDocNuevo.ErrorControl("El comprobante del documento nuevo es obligatorio")
                valido = False
            End If
            If String.IsNullOrWhiteSpace(txbTerceroDocNuevo.ValordelControl) Then
                txbTerceroDocNuevo.ErrorControl("El tercero del documento nuevo es Obligatorio")
                valido = False
            End If
            ' If parsing fails, TryParse leaves FechaTest at its default of year 1, so an
            ' unparsable date is rejected along with any date before 1991.
            Dim FechaTest As New Date
            Date.TryParse(txbFechaDocNuevo.ValordelControl, FechaTest)
            If FechaTest.Year < 1991 Then
                txbFechaDocNuevo.ErrorControl("La fecha del documento nuevo es invalida")
                valido = False
            End If

            ' All checks run before this test, so every invalid field gets its error mark at once.
            If valido Then
                Guardar()
            End If
        End If
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

#Region "Metodos asincronos"
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Loads run one after another behind one loading overlay whose text changes per step;
        ' vouchers must be loaded before the office is set at the end, because setting it filters
        ' ListaComprobantes.
        PeldenixCargando.SetCargando(Me, "Cargando Terceros...")
        Await CargarTerceros()

        PeldenixCargando.SetText("Cargando Oficinas...", Me)
        Await CargarOficinas()

        PeldenixCargando.SetText("Cargando Comprobantes...", Me)
        Await CargarComprobantes()
        PeldenixCargando.RemoveCargando(Me)

        ' Voiding the original is the default; SetDocumento turns it off for electronic documents.
        cbxAnulaDocOriginal.ValordelControl = "True"

        If DocumentoSecuencial > 0 Then
            Await ConsultarDocumento()
        End If

        If Not IsNothing(DocumentoActual) Then
            ' A Secuencial not above zero shows the not-found message instead of filling the form.
            If DocumentoActual.Secuencial > 0 Then
                SetDocumento()
            Else
                PeldenixMensaje.Mostrar("Documento no pudo ser encontrado", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
        ' Set last, to the logged-in office, once the voucher list exists; changing it filters the
        ' vouchers for that office.
        txbOficinaNuevo.ValordelControl = Parametros.OficinaIngreso.Codigo

    End Sub

    Private Async Function ConsultarDocumento() As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Consultando Documento...")
        Dim res = Await Task.Run(Function() ApiFacturacion.GetDocumentoPorSecuencial(DocumentoSecuencial, "", 0, Nothing))
        PeldenixCargando.RemoveCargando(Me)

        If res.Item1.Resultado = ApiEstado.OK Then
            ' A non-null DIAN object marks the document as electronic.
            If Not IsNothing(res.Item2.ObjetoDocumentoDIAN) Then EsDocElectronico = True
            DocumentoActual = res.Item2
        Else
            PeldenixMensaje.Mostrar(res.Item1.DetalleTexto, "Error Consultando Documento", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        ' Returns True in every case; failures are only reported to the user, and the other
        ' loaders behave the same way.
        Return True
    End Function

    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim res = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0L, False))
        If res.Item1.Resultado = ApiEstado.OK Then
            txbOficinaOriginal.ListaDatos = res.Item2
            txbOficinaNuevo.ListaDatos = res.Item2
        Else
            PeldenixMensaje.Mostrar(res.Item1.DetalleTexto, "Error cargando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function


    Private Async Function CargarTerceros() As Task(Of Boolean)
        Try
            ' This loader reports failure through an exception rather than a status pair, hence
            ' the Try.
            Dim Terceros = Await Task.Run(Function() ApiGeneral.GetTercerosConEstabLiteBD)
            txbTerceroDocOriginal.ListaDatos = Terceros
            txbTerceroDocNuevo.ListaDatos = Terceros
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error consultando terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

        Return True

    End Function

    Private Async Function CargarComprobantes() As Task(Of Boolean)
        ' The full list is kept for office filtering; only the original-side selector receives it
        ' unfiltered.
        Dim res = Await Task.Run(Function() ApiContabilidad.GetComprobante(Nothing, 0, 0, True, 6, False, False))
        If res.Item1.Resultado = ApiEstado.OK Then
            ListaComprobantes = res.Item2
            txbComprobanteDocOriginal.ListaDatos = ListaComprobantes
        Else
            PeldenixMensaje.Mostrar(res.Item1.DetalleTexto, "Error consultando Comprobantes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarComprobanteResDian(Codigo As Short) As Task(Of Boolean)
        Dim res = Await Task.Run(Function() ApiContabilidad.GetComprobanteResDian(Codigo, False, 0))
        If res.Item1.Resultado = ApiEstado.OK Then
            ' The resolutions are stored on the voucher object itself, where GetDocumentoNuevo
            ' reads them next.
            ComprobanteActual.ListaComprobanteResDian = res.Item2
        Else
            PeldenixMensaje.Mostrar(res.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Sub ActualizaNumSiguiente_Tick(sender As Object, e As EventArgs)
        ' With no voucher selected the number is cleared; a failed request leaves the field
        ' unchanged.
        Dim Comp As Comprobante = txbComprobanteDocNuevo.ItemSeleccionado
        If Not IsNothing(Comp) Then
            Dim Res = Await Task.Run(Function() ApiContabilidad.GetComprobanteNumSiguiente(Comp.TipoComprobante, Comp.IdComprobante))
            If Res.Item1.Resultado = ApiEstado.OK Then
                txbNumeroComprobanteNuevo.ValordelControl = Res.Item2
            End If
        Else
            txbNumeroComprobanteNuevo.ValordelControl = ""
        End If

    End Sub

    Private Async Function GetDocumentoNuevo() As Task(Of DocumentoInventario)
        ' Reads the new values from the form and writes them into DocumentoActual itself, so after
        ' this runs the original's data is no longer held in memory.
        Dim TercNuevo As ClientesEstabConsulta = txbTerceroDocNuevo.ItemSeleccionado
        Dim OficinaNuevo As Integer = txbOficinaNuevo.ValordelControl
        Dim FechaDocNuevo As Date = txbFechaDocNuevo.ValordelControl
        ComprobanteActual = txbComprobanteDocNuevo.ItemSeleccionado

        ' Captured only on the first call, before Secuencial is zeroed below, so repeated save
        ' attempts still send the original's Secuencial.
        If SecuencialDocumentoOrigen = 0 Then
            SecuencialDocumentoOrigen = DocumentoActual.Secuencial
        End If

        If DocumentoActual.Oficina <> OficinaNuevo Then
            DocumentoActual.Oficina = txbOficinaNuevo.ValordelControl
        End If

        If FechaDocNuevo <> DocumentoActual.FechaDocumento Then
            DocumentoActual.FechaDocumento = txbFechaDocNuevo.ValordelControl
        End If

        If Not IsNothing(TercNuevo) Then
            If DocumentoActual.Tercero <> TercNuevo.Identificacion Then
                DocumentoActual.Tercero = TercNuevo.Identificacion
                DocumentoActual.TerceroEstablecimiento = TercNuevo.Establecimiento
            End If
        End If

        If Not IsNothing(ComprobanteActual) Then
            If DocumentoActual.TipoComprobante <> ComprobanteActual.TipoComprobante Then
                DocumentoActual.TipoComprobante = ComprobanteActual.TipoComprobante
            End If
            If DocumentoActual.IdTipoComprobante <> ComprobanteActual.IdComprobante Then
                DocumentoActual.IdTipoComprobante = ComprobanteActual.IdComprobante
            End If
            ' With automatic numbering the typed number is ignored and SecComprobante keeps the
            ' original's value.
            If Not ComprobanteActual.NumeroAutomatica Then
                DocumentoActual.SecComprobante = txbNumeroComprobanteNuevo.ValordelControl
            End If

            ' A Codigo above zero triggers a fresh resolution load; otherwise the voucher's
            ' existing list is used.
            If ComprobanteActual.Codigo > 0 Then
                Await CargarComprobanteResDian(ComprobanteActual.Codigo)
            End If

            ' If the list is empty, ResolucionActual is cleared, so a resolution of a voucher
            ' picked in an earlier attempt is not applied; ValidaResolucionNueva reports it.
            If ComprobanteActual.ListaComprobanteResDian.Count > 0 Then
                ' Uses the first resolution marked Vigente, or Nothing when none is, which
                ' ValidaResolucionNueva reports.
                ResolucionActual = ComprobanteActual.ListaComprobanteResDian.FirstOrDefault(Function(r) r.Vigente)
            Else
                ResolucionActual = Nothing
            End If

            ' Without a resolution, the original's prefix and resolution data stay on the
            ' document.
            If Not IsNothing(ResolucionActual) Then
                DocumentoActual.Prefijo = ResolucionActual.Prefijo
                DocumentoActual.ResolucionSecuencial = ResolucionActual.Secuencia
                DocumentoActual.NumeroResolucion = ResolucionActual.Resolucion
            End If

        End If

        ' Zeroing Secuencial, DocContable and Bodega sends the object as a new document rather
        ' than as the original.
        DocumentoActual.Secuencial = 0
        DocumentoActual.DocContable = 0
        DocumentoActual.Bodega = 0
        Return DocumentoActual
    End Function

    Private Async Sub Guardar()
        ' GetDocumentoNuevo must run first because it sets ResolucionActual, which the validation
        ' reads.
        Dim DocNuevo = Await GetDocumentoNuevo()

        Dim MsgValidacion As String = ValidaResolucionNueva()
        If String.IsNullOrWhiteSpace(MsgValidacion) Then
            ' The check box value must be text that Convert.ToBoolean accepts, such as True or
            ' False.
            Dim AnulaOri As Boolean = Convert.ToBoolean(cbxAnulaDocOriginal.ValordelControl)

            PeldenixCargando.SetCargando(Me, "Guardando Documento Nuevo...")
            ' One call carries the original's Secuencial, the void flag, the electronic flag and
            ' the rebuilt document.
            Dim Res = Await Task.Run(Function() ApiFacturacion.GuardarCambiosDocumentoNuevo(SecuencialDocumentoOrigen, AnulaOri, EsDocElectronico, DocNuevo))
            PeldenixCargando.RemoveCargando(Me)

            If Res.Item1.Resultado = ApiEstado.OK Then
                ' The returned document carries the Secuencial assigned by the server, which is
                ' used for sending and printing.
                DocNuevo = Res.Item2
                If Not IsNothing(ResolucionActual) Then 'Si el comprobante es de resolucion electronica, envia el resultado
                    ' Sending happens only for resolutions whose TipoFactura equals 4 and that
                    ' have a non-blank technical key.
                    If ResolucionActual.TipoFactura = 4 And Not String.IsNullOrWhiteSpace(ResolucionActual.ClaveTecnica) Then
                        Dim ResEnviar As New ApiResponse
                        PeldenixCargando.SetCargando(Me, "Enviando documento electronico...")
                        ResEnviar = Await Task.Run(Function() ApiFacturacion.EnviarFacturaElectronica(DocNuevo.Secuencial, Parametros.UsuarioIngreso.Login, Nothing))
                        PeldenixCargando.RemoveCargando(Me)

                        If ResEnviar.Resultado = ApiEstado.OK Then 'Si se creo bien, envia el estado a la Cola Subir
                            ' The upload is started without awaiting, so the window closes without
                            ' waiting for it.
                            Task.Run(Function() ApiFacturacion.SubirAdjuntosFacturaElectronica(DocNuevo.Secuencial))

                            Dim img As New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/dian.png", UriKind.Relative))
                            PeldenixNotificacion.Mostrar("Documento electronico enviado correctamente", "Facturacion Electronica", 3, img, Brushes.Green, Nothing, False, False)
                        Else
                            PeldenixMensaje.Mostrar(ResEnviar.DetalleTexto, "Error Facturacion Electronica", MessageBoxButton.OK, MessageBoxImage.Error)
                            If Not IsNothing(ResEnviar.ObjetoRes) Then
                                ' The file name uses 24-hour HH, so runs 12 hours apart at the
                                ' same clock time get different names.
                                Helper.StringToFileTxt(Newtonsoft.Json.JsonConvert.SerializeObject(ResEnviar.ObjetoRes), $"VE_{DocNuevo.Secuencial}_{Date.Now:dd-MM-yyyy_HH-mm-ss}", Nothing)
                            End If
                        End If
                    End If
                End If
                ' The popup closes whether or not the electronic send succeeded, and the print
                ' window then opens for the new Secuencial.
                PeldenixVentana.Cerrar(Nothing, Me)
                Dim framePrint = New frmDocumentoPrint
                framePrint.SecuencialDocumento = DocNuevo.Secuencial
                PeldenixVentana.Mostrar(framePrint, "Imprimir Documento", Me, 0, 0, False, False, 0D, SizeToContent.Manual)
            Else
                PeldenixMensaje.Mostrar(Res.Item1.DetalleTexto, "Error guardando", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            ' On a validation failure the form stays open; DocumentoActual already holds the
            ' edited values, so a retry rebuilds from them.
            PeldenixMensaje.Mostrar(MsgValidacion, "Datos Documento no Valido", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub


#End Region


End Class
