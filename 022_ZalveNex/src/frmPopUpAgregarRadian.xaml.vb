' Captures one electronic-invoice record for the RADIAN document list, either by typing it in, by
' importing a UBL invoice XML file, or by fetching the invoice XML from the DIAN service by its
' CUFE. Both XML routes turn the XML into a JObject, then path readers copy individual values into
' the form's text controls. RadianActual holds the record being edited: the Loaded handler shows
' it when its Id is positive, and Aceptar writes the controls back into that same instance before
' sending it to the save API.
Imports System.Windows
Imports ZalvaBex
Imports AlbeNor
Imports Newtonsoft.Json.Linq
Imports VelraRo
Imports BelneLio
Class frmPopUpAgregarRadian

    ''' <summary>
    ''' Set by the caller before the window loads; an Id above zero makes the Loaded handler treat
    ''' the window as editing an existing record rather than creating one.
    ''' </summary>
    Public Property RadianActual As New DocumentoRadian

#Region "PRIVATE METHODS"

    ''' <summary>
    ''' The CUFE is made read-only because it identifies an existing record and must not change
    ''' while editing.
    ''' </summary>
    Private Sub SetDocumento(radian As DocumentoRadian)
        txbCufe.SoloLectura = True
        txbCufe.ValordelControl = radian.Cufe
        txbEmisor.ValordelControl = radian.Emisor
        txbTipoDocumento.ValordelControl = radian.TipoDocumento
        txbIdentificacion.ValordelControl = radian.Identificacion
        txbNumeroFactura.ValordelControl = radian.NumeroFactura
        txbResolucion.ValordelControl = radian.Resolucion
        txbFecha.ValordelControl = radian.FechaEmision
        txbValor.ValordelControl = radian.Valor
    End Sub

    ''' <summary>
    ''' Writes into the existing RadianActual instance and returns it, so fields the form doesn't
    ''' show, such as Id, keep the values the window was opened with.
    ''' </summary>
    Private Function GetDocumento() As DocumentoRadian
        RadianActual.Cufe = txbCufe.ValordelControl
        RadianActual.Emisor = txbEmisor.ValordelControl
        RadianActual.TipoDocumento = txbTipoDocumento.ValordelControl
        RadianActual.Identificacion = txbIdentificacion.ValordelControl
        RadianActual.NumeroFactura = txbNumeroFactura.ValordelControl
        RadianActual.Resolucion = txbResolucion.ValordelControl
        RadianActual.FechaEmision = txbFecha.ValordelControl
        RadianActual.Valor = txbValor.ValordelControl
        Return RadianActual
    End Function
    ''' <summary>
    ''' Enter only moves focus to the accept button; the user still has to press it to save.
    ''' </summary>
    Private Sub txbArea_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Input.Key.Return Then
            Helpers.EnfocarControlAsync(btnAceptar)
        End If
    End Sub
    ''' <summary>
    ''' Uses the same defaults as a new record in the Loaded handler: document type 31, the working
    ''' date and a value of 0.
    ''' </summary>
    Private Sub Limpiar()
        txbCufe.ValordelControl = Nothing
        txbEmisor.ValordelControl = Nothing
        txbTipoDocumento.ValordelControl = 31
        txbIdentificacion.ValordelControl = Nothing
        txbNumeroFactura.ValordelControl = Nothing
        txbResolucion.ValordelControl = Nothing
        txbFecha.ValordelControl = Parametros.FechaTrabajo
        txbValor.ValordelControl = 0
    End Sub

#End Region

#Region "JObject"

    Private Function ReturnCufe(ObjetoJson As JObject) As String
        Return ObjetoJson("Invoice")("cbc:UUID")("#text")
    End Function
    Private Function ReturnEmisor(ObjetoJson As JObject) As String
        Return ObjetoJson("Invoice")("cac:AccountingSupplierParty")("cac:Party")("cac:PartyLegalEntity")("cbc:RegistrationName")
    End Function
    Private Function ReturnTipoDoc(ObjetoJson As JObject) As String
        Return ObjetoJson("Invoice")("cac:AccountingSupplierParty")("cac:Party")("cac:PartyLegalEntity")("cbc:CompanyID")("@schemeName")
    End Function
    Private Function ReturnIdentificacion(ObjetoJson As JObject) As String
        Return ObjetoJson("Invoice")("cac:AccountingSupplierParty")("cac:Party")("cac:PartyLegalEntity")("cbc:CompanyID")("#text")
    End Function
    Private Function ReturnFactura(ObjetoJson As JObject) As String
        Return ObjetoJson("Invoice")("cbc:ID")
    End Function
    Private Function ReturnResolucion(ObjetoJson As JObject) As String
        ' Only the first UBLExtension entry is read for the authorization number.
        Dim UBLExtension = ObjetoJson("Invoice")("ext:UBLExtensions")("ext:UBLExtension")(0)
        Return UBLExtension("ext:ExtensionContent")("sts:DianExtensions")("sts:InvoiceControl")("sts:InvoiceAuthorization")
    End Function
    Private Function ReturnFecha(ObjetoJson As JObject) As String
        Return ObjetoJson("Invoice")("cbc:IssueDate")
    End Function
    Private Function ReturnValor(ObjetoJson As JObject) As String
        Return ObjetoJson("Invoice")("cac:LegalMonetaryTotal")("cbc:PayableAmount")("#text")
    End Function

    ''' <summary>
    ''' These readers follow the ApplicationResponse root instead of Invoice, and the sender is read
    ''' from SenderParty/PartyTaxScheme rather than AccountingSupplierParty/PartyLegalEntity.
    ''' </summary>
    Private Function ReturnEmisorFacturaLatam(ObjetoJson As JObject) As String
        Return ObjetoJson("ApplicationResponse")("cac:SenderParty")("cac:PartyTaxScheme")("cbc:RegistrationName")
    End Function
    Private Function ReturnTipoDocFacturaLatam(ObjetoJson As JObject) As String
        Return ObjetoJson("ApplicationResponse")("cac:SenderParty")("cac:PartyTaxScheme")("cbc:CompanyID")("@schemeName")
    End Function
    Private Function ReturnIdentificacionFacturaLatam(ObjetoJson As JObject) As String
        Return ObjetoJson("ApplicationResponse")("cac:SenderParty")("cac:PartyTaxScheme")("cbc:CompanyID")("#text")
    End Function
    Private Function ReturnFacturaFacturaLatam(ObjetoJson As JObject) As String
        Return ObjetoJson("ApplicationResponse")("cbc:ID")
    End Function
    Private Function ReturnResolucionFacturaLatam(ObjetoJson As JObject) As String
        Dim UBLExtension = ObjetoJson("ApplicationResponse")("ext:UBLExtensions")("ext:UBLExtension")(0)
        Return UBLExtension("ext:ExtensionContent")("sts:DianExtensions")("sts:InvoiceControl")("sts:InvoiceAuthorization")
    End Function
    Private Function ReturnFechaFacturaLatam(ObjetoJson As JObject) As String
        Return ObjetoJson("ApplicationResponse")("cbc:IssueDate")
    End Function
    Private Function ReturnValorFacturaLatam(ObjetoJson As JObject) As String
        Return ObjetoJson("ApplicationResponse")("cac:LegalMonetaryTotal")("cbc:PayableAmount")("#text")
    End Function

    ''' <summary>
    ''' cargarCufe is False when the user already typed the CUFE and fetched the XML with it, so
    ''' that value stays in the control.
    ''' </summary>
    Private Sub SetDatosJson(ObjetoJson As JObject, cargarCufe As Boolean)
        If cargarCufe Then
            txbCufe.ValordelControl = ReturnCufe(ObjetoJson)
        End If
        txbEmisor.ValordelControl = ReturnEmisor(ObjetoJson)
        txbTipoDocumento.ValordelControl = ReturnTipoDoc(ObjetoJson)
        txbIdentificacion.ValordelControl = ReturnIdentificacion(ObjetoJson)
        txbNumeroFactura.ValordelControl = ReturnFactura(ObjetoJson)
        txbResolucion.ValordelControl = ReturnResolucion(ObjetoJson)
        txbFecha.ValordelControl = ReturnFecha(ObjetoJson)
        txbValor.ValordelControl = ReturnValor(ObjetoJson)
    End Sub

    ''' <summary>
    ''' Fills fewer fields than SetDatosJson: resolution and value are left as they are.
    ''' </summary>
    Private Sub SetDatosJsonFacturaLatam(ObjetoJson As JObject, cargarCufe As Boolean)
        If cargarCufe Then
            txbCufe.ValordelControl = ReturnCufe(ObjetoJson)
        End If
        txbEmisor.ValordelControl = ReturnEmisorFacturaLatam(ObjetoJson)
        txbTipoDocumento.ValordelControl = ReturnTipoDocFacturaLatam(ObjetoJson)
        txbIdentificacion.ValordelControl = ReturnIdentificacionFacturaLatam(ObjetoJson)
        txbNumeroFactura.ValordelControl = ReturnFacturaFacturaLatam(ObjetoJson)
        txbFecha.ValordelControl = ReturnFechaFacturaLatam(ObjetoJson)
    End Sub

#End Region


    ''' <summary>
    ''' Takes either the file dialog chosen by the user or XML text returned by the API; for any
    ''' other type neither branch loads anything and an empty document is converted.
    ''' </summary>
    Private Function XmlToJObject(xml As Object) As JObject

        Dim docu As Xml.XmlDocument = New Xml.XmlDocument()
        ' With no resolver, external DTDs or entities referenced by the XML are not fetched while
        ' loading.
        docu.XmlResolver = Nothing

        If TypeOf xml Is Microsoft.Win32.OpenFileDialog Then
            xml = CType(xml, Microsoft.Win32.OpenFileDialog)
            docu.Load(xml.FileName)
        ElseIf TypeOf xml Is String Then
            docu.LoadXml(xml)
        End If

        Dim json As String
        ' Converts the DOM to JSON text and parses it back so the readers can walk it by key.
        json = Newtonsoft.Json.JsonConvert.SerializeXmlNode(docu)
        Return JObject.Parse(json)

    End Function

    Private Sub ImportarDatosXml()

        Dim Dialog As New Microsoft.Win32.OpenFileDialog()
        Dialog.Filter = "Archivos XML (*.xml)|*.xml"
        ' ShowDialog returns a nullable Boolean; only an explicit True (the user picked a file)
        ' continues.
        Dim result? As Boolean = Dialog.ShowDialog()
        If result = True Then
            Try
                Dim ObjetoJson As JObject = XmlToJObject(Dialog)
                SetDatosJson(ObjetoJson, True)
            Catch ex As Exception
                AlbeNor.PeldenixMensaje.Mostrar(ex.Message, "ERROR")
            End Try
        End If

    End Sub

    Private Sub btnImportarXml_Click(sender As Object, e As RoutedEventArgs)
        ImportarDatosXml()
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' The API call runs on a worker thread with Task.Run so the window stays responsive while the
    ''' loading overlay is shown.
    ''' </summary>
    Private Async Sub btnBuscarCufe_Click(sender As Object, e As RoutedEventArgs)

        Dim cufe = txbCufe.ValordelControl
        If Not String.IsNullOrWhiteSpace(cufe) Then
            PeldenixCargando.SetCargando(Me, "Buscando Información del Cufe...")
            ' ObjetoRes is passed straight to XmlToJObject, so it is expected to be the XML text
            ' of the invoice.
            Dim ApiResponse As ApiResponse = Await Task.Run(Function() ApiFacturacion.ConsultarXmlDian(cufe))
            PeldenixCargando.RemoveCargando(Me)
            If ApiResponse.Resultado = ApiEstado.OK Then
                Try
                    Dim objetoJson As JObject = XmlToJObject(ApiResponse.ObjetoRes)
                    SetDatosJson(objetoJson, False)
                Catch ex As Exception
                    AlbeNor.PeldenixMensaje.Mostrar(ex.Message, "ERROR")
                End Try
            Else
                PeldenixMensaje.Mostrar(ApiResponse.DetalleTexto, "Error al consultar", MessageBoxButton.OK, MessageBoxImage.Error)
                ' After a failed lookup the whole form is reset, not just the CUFE.
                Limpiar()
            End If
        Else
            ' An empty or blank CUFE only marks the control; no request is sent.
            txbCufe.TieneErrorControl = True
        End If

    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Cargando tipos de identificacion...")
        ' The document-type catalog is awaited before any value is assigned, so the type selector
        ' has its list filled when SetDocumento or the default 31 is applied.
        Await CargarTipoIdentificacion()
        PeldenixCargando.RemoveCargando(Me)
        If RadianActual.Id > 0 Then
            SetDocumento(RadianActual)
            txbEmisor.Enfocar()
        Else
            txbTipoDocumento.ValordelControl = 31
            txbFecha.ValordelControl = Parametros.FechaTrabajo
            txbCufe.Enfocar()
        End If
    End Sub

    ''' <summary>
    ''' Always returns True, even when the catalog request fails; failure is only reported to the
    ''' user.
    ''' </summary>
    Private Async Function CargarTipoIdentificacion() As Task(Of Boolean)
        Dim resp = Await Task.Run(Function() ApiGeneral.GetCatalogo("cl_tipos_Documentos", True, Nothing, 0))
        If resp.Item1.Resultado = ApiEstado.OK Then
            txbTipoDocumento.ListaDatos = resp.Item2
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto(), "Error cargando tipos de documento", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Sub btnAceptar_Click(sender As Object, e As RoutedEventArgs)

        Dim proceso = False

        ' Both checks run before exiting, so every invalid control is marked in the same click.
        If IsNothing(txbTipoDocumento.ItemSeleccionado) Then
            txbTipoDocumento.TieneErrorControl = True
            proceso = True
        End If

        Dim identificacion As Long
        ' TryParse leaves identificacion at 0 when the text is not a number, so non-numeric, empty
        ' and zero identifications are all rejected by the next test.
        Long.TryParse(txbIdentificacion.ValordelControl, identificacion)
        If identificacion = 0 Then
            txbIdentificacion.TieneErrorControl = True
            proceso = True
        End If

        If proceso Then Exit Sub

        Dim Radian = GetDocumento()
        PeldenixCargando.SetCargando(Me, "Guardando...")
        Dim resp = Await Task.Run(Function() ApiFacturacion.GuardarDocumentoRadian(Radian))
        PeldenixCargando.RemoveCargando(Me)
        If resp.Item1.Resultado = ApiEstado.OK Then
            ' Subscribers of this event refresh the RADIAN list before the window closes, so the
            ' new or edited record shows up; on failure the window stays open with the entered
            ' data.
            Observable.Notify(TiposEventosObservables.ActualizarListaEventRadian)
            PeldenixVentana.Cerrar(Nothing, Me)
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto(), "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If


    End Sub

End Class
