' Pop-up control that collects electronic invoice codes (CUFE) pasted from the clipboard, looks up
' each one's XML at DIAN through ApiFacturacion and saves the accepted ones as RADIAN documents.
' Loading builds the shared _cufes collection, the grid columns and the row colouring, and hooks
' Ctrl+V. Pasted codes enter as PENDIENTE, and the DIAN button must run before Accept. That button
' fills each item from the XML, converted by XmlToJObject and read through the Return* helpers,
' and sets Estado. The Estado text is shared state: it drives the row colours and decides which
' items btnAceptar_Click saves.
Imports System.Collections.ObjectModel
Imports System.Text.RegularExpressions
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports DevExpress.Xpf.Bars
Imports DevExpress.Xpf.Core.ConditionalFormatting
Imports DevExpress.Xpf.Grid
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor

Public Class frmPopUpAgregarMultiplesCufe
    ''' <summary>
    ''' Backing collection for the grid; it is created in UserControl_Loaded, so pasting and
    ''' searching rely on Loaded having run first.
    ''' </summary>
    Dim _cufes As ObservableCollection(Of CufeItem)

    ''' <summary>
    ''' The collection is assigned before the columns and formats are built, so the grid has a data
    ''' source when CrearGrillaDocumentos reads its width.
    ''' </summary>
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        _cufes = New ObservableCollection(Of CufeItem)()
        Grid.Datos = _cufes
        CrearGrillaDocumentos()
        adicionarcondicionesgrid(Grid)
        Grid.Focus()
        AddHandler Me.PreviewKeyDown, AddressOf UC_PreviewKeyDown

    End Sub


    ''' <summary>
    ''' Modifiers must equal Control exactly, so Ctrl+Shift+V does not paste; marking the event
    ''' handled stops the focused control from also receiving the paste.
    ''' </summary>
    Private Sub UC_PreviewKeyDown(sender As Object, e As Input.KeyEventArgs)
        If System.Windows.Input.Keyboard.Modifiers = Input.ModifierKeys.Control AndAlso e.Key = Input.Key.V Then
            PegarCufesDesdeClipboard()
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Colours whole rows by Estado: an exact "Validado" gets a solid background with white text,
    ''' and any value starting with ERROR gets the error background; PENDIENTE matches neither and
    ''' stays unformatted.
    ''' </summary>
    Private Sub adicionarcondicionesgrid(ByVal grid As PeldenixGrilla)
        Dim backgroundEstadoValidado = New SolidColorBrush(Color.FromRgb(16, 135, 59))
        Dim backgroundError = New SolidColorBrush(Color.FromRgb(232, 180, 169))
        Dim fcValidado As FormatCondition = New FormatCondition() With {
            .ApplyToRow = True,
            .FieldName = "Estado",
            .ValueRule = ConditionRule.Equal,
            .Value1 = "Validado",
            .Format = New Format() With {
                .Background = backgroundEstadoValidado,
                .Foreground = Brushes.White
            }
        }
        grid.FormatoCondiciones.Add(fcValidado)

        ' The rule comes from Expression, so a status such as "ERROR NO Validado" is caught by its
        ' prefix rather than by an exact value.
        Dim fcErrorValidado As FormatCondition = New FormatCondition() With {
            .ApplyToRow = True,
            .FieldName = "Estado",
            .ValueRule = ConditionRule.Expression,
            .Expression = "StartsWith([Estado], 'ERROR')",
            .Value1 = "Validado",
            .Format = New Format() With {
                .Background = backgroundError
            }
        }
        grid.FormatoCondiciones.Add(fcErrorValidado)
    End Sub

    ''' <summary>
    ''' Column widths are fractions of the grid's current ActualWidth (60% and 35%), computed once
    ''' at load; resizing later does not recalculate them.
    ''' </summary>
    Private Sub CrearGrillaDocumentos()
        Dim anchoGrilla As Double = Grid.ActualWidth
        Dim cl As New ListaColumnaGrilla From {
            New ColumnaGrilla() With {
                .Dato = "Cufe",
                .Titulo = "Codigo CUFE del Documento",
                .Ancho = anchoGrilla * 0.6,
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Left,
                .Alineacion = HorizontalAlignment.Left
            },
            New ColumnaGrilla() With {
                .Dato = "Estado",
                .Titulo = "Estado",
                .Ancho = anchoGrilla * 0.35,
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Left
            }
        }
        ' Columns already defined on the grid are appended after the two new ones, so the CUFE and
        ' Estado columns come first.
        For Each c As Object In Grid.Columnas
            cl.Add(c)
        Next
        Grid.Columnas = cl
    End Sub

    ''' <summary>
    ''' Each pasted fragment is trimmed, checked with CufeValidator and added as PENDIENTE only if
    ''' not already listed; invalid fragments are dropped without notice.
    ''' </summary>
    Private Sub PegarCufesDesdeClipboard()
        If Clipboard.ContainsText() Then
            Dim contenido As String = Clipboard.GetText()

            If Not String.IsNullOrWhiteSpace(contenido) Then
                ' Dividir líneas (soporta Windows y Mac/Linux)
                Dim lineas() As String = contenido.Split(New String() {vbCrLf, vbLf, vbCr, vbTab},
                                                         StringSplitOptions.RemoveEmptyEntries)
                For Each linea As String In lineas
                    Dim cufeExcelLinea As String = linea.Trim()
                    ' Validar y agregar
                    ' The duplicate check is an exact, case-sensitive string comparison.
                    If CufeValidator.EsCufeValido(cufeExcelLinea) AndAlso
                        Not _cufes.Any(Function(x) x.Cufe = cufeExcelLinea) Then
                        _cufes.Add(New CufeItem() With {.Cufe = cufeExcelLinea, .Estado = "PENDIENTE"})
                    End If
                Next
                ' Actualizar la grilla (forma correcta para PeldenixGrilla)
                Grid.Datos = _cufes  ' Reemplazar toda la colección
                Grid.RefrescarDatos()
            End If
        End If
    End Sub

    Private Sub BtnDian_Click(sender As Object, e As RoutedEventArgs)
        BuscarCUFES_en_DIAN()
    End Sub

    ''' <summary>
    ''' On Error Resume Next makes each field independent: if a Return* call throws on a missing
    ''' node, only that assignment is skipped and the rest still run. With cargarCufe False the item
    ''' keeps the code the user pasted.
    ''' </summary>
    Private Sub SetDatosJson(ByVal ObjetoJson As JObject, ByVal cargarCufe As Boolean, ByVal DatosCufe As CufeItem)
        On Error Resume Next
        If cargarCufe Then DatosCufe.Cufe = ReturnCufe(ObjetoJson)
        DatosCufe.ClienteDocumento = ReturnClienteCustomer(ObjetoJson)
        DatosCufe.Emisor = ReturnEmisor(ObjetoJson)

        DatosCufe.TipoDocumento = ReturnTipoDoc(ObjetoJson)

        DatosCufe.Identificacion = ReturnIdentificacion(ObjetoJson)

        DatosCufe.NumeroFactura = ReturnFactura(ObjetoJson)

        DatosCufe.Resolucion = ReturnResolucion(ObjetoJson)

        DatosCufe.Fecha = ReturnFecha(ObjetoJson)

        DatosCufe.Valor = ReturnValor(ObjetoJson)
        DatosCufe.FormaPago = ReturnFormaPago(ObjetoJson)

    End Sub

    Private Function XmlToJObject(ByVal xmlSource As String) As JObject
        ' Asegúrate de haber agregado una referencia a System.Xml.
        If xmlSource Is Nothing Then
            Return Nothing
        End If

        Try
            Dim xmlDocument = New Xml.XmlDocument()
            Dim content = xmlSource.ToString()
            If (Not String.IsNullOrWhiteSpace(content)) Then
                xmlDocument.LoadXml(content)
            Else
                Return Nothing
            End If
            Return JObject.Parse(JsonConvert.SerializeXmlNode(xmlDocument))

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Converts the string fields with CInt, CLng, CDate and CDec; a blank or non-numeric value
    ''' throws, and btnAceptar_Click catches it and reports the message.
    ''' </summary>
    Private Function GetDocumento(ByVal cufe As CufeItem) As DocumentoRadian

        Return New DocumentoRadian With {
            .Cufe = cufe.Cufe,
            .Emisor = cufe.Emisor,
            .TipoDocumento = CInt(cufe.TipoDocumento),
            .Identificacion = CLng(cufe.Identificacion),
            .NumeroFactura = cufe.NumeroFactura,
            .Resolucion = cufe.Resolucion,
            .FechaEmision = CDate(cufe.Fecha),
            .Valor = CDec(cufe.Valor),
            .FormaPago = cufe.FormaPago
        }


    End Function

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub


#Region "Retornar Datos Facura"

    ''' <summary>
    ''' Each chained Item returns Nothing for a missing key, so the next Item call throws; callers
    ''' rely on Try blocks or On Error Resume Next.
    ''' </summary>
    Private Function ReturnCufe(ByVal ObjetoJson As JObject) As String

        Return ObjetoJson.Item("Invoice").Item("cbc:UUID").Item("#text")

    End Function

    Private Function ReturnEmisor(ByVal ObjetoJson As JObject) As String

        Return ObjetoJson.Item("Invoice").Item("cac:AccountingSupplierParty").Item("cac:Party").Item("cac:PartyLegalEntity").Item("cbc:RegistrationName")

    End Function

    ''' <summary>
    ''' Reads CompanyID's "#text" when present, otherwise the token's own text. Any failure,
    ''' including a missing node or a value that does not convert to an unsigned integer, yields 0.
    ''' In BuscarCUFES_en_DIAN that 0 then fails the comparison with the company NIT.
    ''' </summary>
    Private Function ReturnClienteCustomer(ByVal ObjetoJson As JObject) As ULong

        Dim rta As ULong
        Dim stRta As String = String.Empty
        Try

            Dim nitCliente = ObjetoJson.Item("Invoice").Item("cac:AccountingCustomerParty").Item("cac:Party").Item("cac:PartyTaxScheme").Item("cbc:CompanyID")

            If Not nitCliente("#text") Is Nothing Then

                stRta = nitCliente("#text").ToString()
            ElseIf nitCliente.HasValues = False Then

                stRta = nitCliente.ToString

            Else
                stRta = nitCliente.Value(Of String)()
            End If
            rta = CType(stRta, System.UInt64)
            Return rta

        Catch ex As Exception
            Return CType(0, System.UInt64)
        End Try


    End Function

    Private Function ReturnTipoDocElectronico(ByVal ObjetoJson As JObject) As String
        Dim rta As String = ""
        Try

            rta = ObjetoJson.Item("Invoice").Item("cbc:InvoiceTypeCode")
            Return rta

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The document type comes from the schemeName attribute of the supplier's CompanyID;
    ''' GetDocumento later converts it with CInt.
    ''' </summary>
    Private Function ReturnTipoDoc(ByVal ObjetoJson As JObject) As String

        ' The issuer identification and document type are read from the supplier's legal entity,
        ' not the customer's; the buyer is read separately by ReturnClienteCustomer.
        Return ObjetoJson.Item("Invoice").Item("cac:AccountingSupplierParty").Item("cac:Party").Item("cac:PartyLegalEntity").Item("cbc:CompanyID").Item("@schemeName")

    End Function

    Private Function ReturnIdentificacion(ByVal ObjetoJson As JObject) As String

        Return ObjetoJson.Item("Invoice").Item("cac:AccountingSupplierParty").Item("cac:Party").Item("cac:PartyLegalEntity").Item("cbc:CompanyID").Item("#text")

    End Function

    Private Function ReturnFactura(ByVal ObjetoJson As JObject) As String

        Return ObjetoJson.Item("Invoice").Item("cbc:ID")

    End Function

    ''' <summary>
    ''' Missing payment nodes give an empty string instead of an exception, so the "2" check in
    ''' BuscarCUFES_en_DIAN simply fails for such documents.
    ''' </summary>
    Private Function ReturnFormaPago(ByVal ObjetoJson As JObject) As String

        Try
            Return ObjetoJson.Item("Invoice").Item("cac:PaymentMeans").Item("cbc:ID")
        Catch ex As Exception

            Return String.Empty
        End Try
    End Function

    Private Function ReturnResolucion(ByVal ObjetoJson As JObject) As String
        ' The recursive descent finds the first sts:InvoiceAuthorization at any depth, so the
        ' result does not depend on where it sits in the extensions.
        Dim segmento = ObjetoJson.SelectToken("$..['sts:InvoiceAuthorization']")

        If segmento Is Nothing Then
            Return String.Empty
        End If

        Return CType(segmento, String)

    End Function

    Private Function ReturnFecha(ByVal ObjetoJson As JObject) As String

        ' Kept as text here; GetDocumento parses it with CDate under the current culture.
        Return ObjetoJson.Item("Invoice").Item("cbc:IssueDate")

    End Function

    Private Function ReturnValor(ByVal ObjetoJson As JObject) As String

        ' "#text" is needed because PayableAmount carries a currency attribute, which makes
        ' Json.NET emit it as an object.
        Return ObjetoJson.Item("Invoice").Item("cac:LegalMonetaryTotal").Item("cbc:PayableAmount").Item("#text")

    End Function

#End Region

    ''' <summary>
    ''' Ensures the context-menu entry is added to the grid only on the first row focus.
    ''' </summary>
    Private YaAdicioneMenuMostrar As Boolean = False

    Private Sub Grid_EnfocaFila(sender As Object, e As FocusedRowChangedEventArgs) Handles Grid.EnfocaFila
        Dim menuMostrar = New BarButtonItem() With {
                                .Content = "Mostrar Datos CUFE",
                                .Glyph = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/VerLista_20x20.png", UriKind.Relative))
                        }
        AddHandler menuMostrar.ItemClick, AddressOf mostrarDatos_CUFE
        If Not YaAdicioneMenuMostrar Then
            Grid.AccionesMenu.Add(menuMostrar)
            YaAdicioneMenuMostrar = True
        End If

    End Sub

    ''' <summary>
    ''' Reuses the single-document pop-up as a viewer, hiding its search, import and accept buttons.
    ''' With no row selected, cufe is Nothing and the resulting exception is shown as an ERROR
    ''' message.
    ''' </summary>
    Private Sub mostrarDatos_CUFE(sender As Object, e As ItemClickEventArgs)
        Try
            Dim cufe As CufeItem = Grid.ItemSeleccionado

            Dim frmpoup = New frmPopUpAgregarRadian()

            frmpoup.txbCufe.ValordelControl = cufe.Cufe
            frmpoup.btnBuscarCufe.Visibility = Visibility.Hidden
            frmpoup.btnImportarXml.Visibility = Visibility.Hidden
            frmpoup.btnAceptar.Visibility = Visibility.Hidden
            frmpoup.txbEmisor.ValordelControl = cufe.Emisor
            frmpoup.txbIdentificacion.ValordelControl = cufe.Identificacion
            frmpoup.txbNumeroFactura.ValordelControl = cufe.NumeroFactura
            frmpoup.txbResolucion.ValordelControl = cufe.Resolucion
            frmpoup.txbTipoDocumento.ValordelControl = cufe.TipoDocumento
            frmpoup.txbFecha.ValordelControl = cufe.Fecha
            frmpoup.txbValor.ValordelControl = cufe.Valor
            frmpoup.txbFormaPago.ValordelControl = cufe.FormaPago
            PeldenixVentana.Mostrar(frmpoup, "Consulta Documento Electrónico", Me, 0, 0, False, False, 0.0, SizeToContent.Manual, 0D, 0D, 0D)

        Catch ex As Exception
            PeldenixMensaje.Mostrar(String.Format("ERROR: {0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Row model for the grid. Estado starts as PENDIENTE when pasted and is rewritten by
    ''' BuscarCUFES_en_DIAN; the properties raise no change notifications, so the grid must be
    ''' rebound to show updates.
    ''' </summary>
    Private Class CufeItem
        Public Property Cufe As String
        Public Property Estado As String
        Public Property Emisor As String
        Public Property ClienteDocumento As ULong
        Public Property TipoDocumento As String
        Public Property FormaPago As String
        Public Property Identificacion As String
        Public Property NumeroFactura As String
        Public Property Resolucion As String
        Public Property Fecha As String
        Public Property Valor As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' This constructor sets neither ClienteDocumento nor FormaPago; they keep their defaults
        ''' until SetDatosJson fills them.
        ''' </summary>
        Public Sub New(pCufe As String, pEstado As String, pEmisor As String, tipoDoc As String, pIdentificacion As String, pNumeroFactura As String, pResolucion As String, pFecha As String, pValor As String)
            Cufe = pCufe
            Estado = pEstado
            Emisor = pEmisor
            TipoDocumento = tipoDoc
            Identificacion = pIdentificacion
            NumeroFactura = pNumeroFactura
            Resolucion = pResolucion
            Fecha = pFecha
            Valor = pValor
        End Sub
    End Class

    Public Class CufeValidator

        ''' <summary>
        ''' Accepts only 64 or 96 hexadecimal characters after trimming. A 64-character hex string
        ''' passes; 63 characters, or 64 with a "g", fail.
        ''' </summary>
        Public Shared Function EsCufeValido(cufe As String) As Boolean
            If String.IsNullOrWhiteSpace(cufe) Then
                Return False
            End If
            cufe = cufe.Trim()
            If cufe.Length <> 96 AndAlso cufe.Length <> 64 Then
                Return False
            End If
            Return Regex.IsMatch(cufe, "^[0-9a-fA-F]+$")
        End Function

        ''' <summary>
        ''' The checks run in order and the first match wins. A 64-digit numeric string is classed
        ''' as CUFE before the NIT pattern is tried, "ABCD1234" is a NumeroFactura, and
        ''' "900123456-7" matches NIT.
        ''' </summary>
        Public Shared Function DetectarTipoDato(valor As String) As TipoDato
            If String.IsNullOrWhiteSpace(valor) Then
                Return TipoDato.Desconocido
            End If
            valor = valor.Trim()
            If EsCufeValido(valor) Then
                Return TipoDato.CUFE
            ElseIf EsCudeValido(valor) Then
                Return TipoDato.CUDE
            ElseIf Regex.IsMatch(valor, "^[A-Z]{2,4}\d+$") Then
                Return TipoDato.NumeroFactura
            ElseIf Regex.IsMatch(valor, "^\d{9,10}-?\d?$") Then
                Return TipoDato.NIT
            Else
                Return TipoDato.Texto
            End If
        End Function

        Public Shared Function EsCudeValido(cude As String) As Boolean
            Return EsCufeValido(cude)
        End Function

        ''' <summary>
        ''' TipoHash follows from the length alone: 96 characters give "SHA-384" and 64 give
        ''' "SHA-256". CUFE is returned upper-cased; an invalid input returns an object with only
        ''' EsValido set to False.
        ''' </summary>
        Public Shared Function ObtenerInfoCufe(cufe As String) As InfoCufe
            Dim info As New InfoCufe()
            If Not EsCufeValido(cufe) Then
                info.EsValido = False
                Return info
            End If
            info.EsValido = True
            info.Longitud = cufe.Length
            info.TipoHash = If(cufe.Length = 96, "SHA-384", "SHA-256")
            info.CUFE = cufe.ToUpper()
            Return info
        End Function
    End Class

    ''' <summary>
    ''' Result of ObtenerInfoCufe; Longitud and TipoHash stay at their defaults when EsValido is
    ''' False.
    ''' </summary>
    Public Class InfoCufe
        Public Property EsValido As Boolean
        Public Property CUFE As String
        Public Property TipoHash As String
        Public Property Longitud As Integer
    End Class

    ''' <summary>
    ''' Only items marked Validado by the DIAN search are saved, each on a background task; the
    ''' Await resumes on the UI thread so the loading overlay and notifications can be updated.
    ''' </summary>
    Private Async Sub btnAceptar_Click(sender As Object, e As RoutedEventArgs)
        For Each cufe As CufeItem In _cufes
            If cufe.Estado = "Validado" Then
                Try
                    Dim documento As DocumentoRadian = GetDocumento(cufe)
                    PeldenixCargando.SetCargando(Me, "Guardando...")
                    Dim resultado As (ApiResponse, DocumentoRadian) = Await Task.Run(Function() ApiFacturacion.GuardarDocumentoRadian(documento))
                    PeldenixCargando.RemoveCargando(Me)
                    ' An Ok result closes the window; an error result shows a notification and the
                    ' loop continues with the next item.
                    If resultado.Item1.Resultado = ApiEstado.Ok Then
                        PeldenixVentana.Cerrar(Nothing, Me)
                    Else
                        PeldenixNotificacion.Mostrar(String.Format("{0}", resultado.Item1.DetalleTexto()), "Error en actualización PELDENIX", 10, Nothing, Brushes.Red, TipoNotificacion.NoAplica, Nothing, True)
                    End If
                Catch ex As Exception
                    PeldenixNotificacion.Mostrar(String.Format("{0}", ex.Message), "Genero Error Mensaje Sistema", 10, Nothing, Brushes.Red, TipoNotificacion.NoAplica, Nothing, True)
                End Try
            End If
        Next
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Queries only the rows that pass the grid's current filter. For each item it fetches the XML,
    ''' fills the item, then applies two checks in order: the buyer must equal the logged-in
    ''' company's NIT, and the payment method must be "2". A missing buyer NIT reads as 0 and gives
    ''' "ERROR Documento adquiriente no es el propio : 0".
    ''' </summary>
    Private Async Sub BuscarCUFES_en_DIAN()
        Dim lista As List(Of CufeItem) = Grid.GetDatosFiltrados(Of CufeItem)()
        If lista.Count > 0 Then
            PeldenixCargando.SetCargando(Me, "Buscando Información del Cufe...")
            For Each item As CufeItem In lista
                ' The index is taken from the filtered list, so focusing the row lines up with
                ' what the grid shows while lista is bound.
                Dim indice As Integer = lista.IndexOf(item)
                If Not String.IsNullOrWhiteSpace(item.Cufe) Then
                    Grid.SetItemEnfocado(indice, 0)
                    Dim respuesta As ApiResponse = Await Task.Run(Function() ApiFacturacion.ConsultarXmlDian(item.Cufe))
                    If respuesta.Resultado = ApiEstado.Ok Then
                        If respuesta.ObjetoRes <> Nothing Then
                            ' XmlToJObject may return Nothing. ReturnFormaPago then catches the
                            ' error and returns empty, and SetDatosJson skips every field, so the
                            ' item ends with an ERROR status.
                            Dim objetoJson As JObject = XmlToJObject(CStr(respuesta.ObjetoRes))
                            Dim formaPago As String = ReturnFormaPago(objetoJson)
                            SetDatosJson(objetoJson, False, item)
                            If item.ClienteDocumento <> Parametros.EmpresaIngreso.Nit Then
                                item.Estado = String.Format("ERROR Documento adquiriente no es el propio : {0}", item.ClienteDocumento)
                            ElseIf formaPago <> "2" Then
                                item.Estado = "ERROR la forma de pago para RADIAN debe ser crédito"
                            Else
                                item.Estado = "Validado"
                            End If
                        End If
                    Else
                        item.Estado = "ERROR NO Validado"
                    End If
                End If
                ' Clearing and rebinding forces the grid to redraw the changed Estado, since
                ' CufeItem raises no change notifications; focus is restored afterwards.
                Grid.Datos = Nothing
                Grid.Datos = lista
                Grid.SetItemEnfocado(indice, 0)
            Next
            ' The full collection is bound again after the loop so rows hidden by the filter
            ' reappear.
            Grid.Datos = _cufes
            Grid.RefrescarDatos()
            PeldenixCargando.RemoveCargando(Me)
        End If
    End Sub

    ''' <summary>
    ''' Categories returned by CufeValidator.DetectarTipoDato.
    ''' </summary>
    Public Enum TipoDato As Integer
        Desconocido = 0
        CUFE = 1
        CUDE = 2
        NumeroFactura = 3
        NIT = 4
        Texto = 5
    End Enum

End Class
