Imports System.Xml

''' <summary>
''' Clase para leer y parsear XML de facturas electrónicas DIAN
''' según el estándar UBL 2.1
''' </summary>
Public Class FacturaElectronicaDianXml

    ''' <summary>
    ''' Datos del encabezado del documento
    ''' </summary>
    Public Property Encabezado As New EncabezadoFacturaXml

    ''' <summary>
    ''' Líneas de detalle del documento
    ''' </summary>
    Public Property Detalles As New List(Of DetalleFacturaExtendido)

    ''' <summary>
    ''' Tipo de documento (FACTURA_VENTA, FACTURA_POS, NOTA_CREDITO, etc.)
    ''' </summary>
    Public Property TipoDocumento As String

    ''' <summary>
    ''' Ruta del archivo original
    ''' </summary>
    Public Property RutaArchivoOriginal As String

    ''' <summary>
    ''' Contenido XML completo del archivo
    ''' </summary>
    Public Property ArchivoXml As String

    ' Codigos de producto que la DIAN acepta como placeholder pero no son identificables internamente
    Private Shared ReadOnly CodigosProductoNoValidos() As String = {"NA", "N.A.", "N/A", "NO APLICA", "SIN CODIGO", "0", "-"}

    Private Function ObtenerValorNodo(nodo As XmlNode, xpath As String, nsmgr As XmlNamespaceManager) As String
        Try
            ' XPath errors such as an undeclared prefix are swallowed like a missing node. Both
            ' give String.Empty, and any text found is trimmed.
            Dim n = nodo.SelectSingleNode(xpath, nsmgr)
            Return If(n IsNot Nothing, n.InnerText.Trim(), String.Empty)
        Catch
            Return String.Empty
        End Try
    End Function

    Private Function ObtenerValorNodo(doc As XmlDocument, xpath As String, nsmgr As XmlNamespaceManager) As String
        Try
            ' Same rules as the node overload, with the path evaluated from the document root.
            Dim n = doc.SelectSingleNode(xpath, nsmgr)
            Return If(n IsNot Nothing, n.InnerText.Trim(), String.Empty)
        Catch
            Return String.Empty
        End Try
    End Function

    Private Function EsCodigoProductoValido(codigo As String) As Boolean
        ' Empty or blank codes are never valid, which lets callers treat String.Empty as "no
        ' code".
        If String.IsNullOrWhiteSpace(codigo) Then
            Return False
        End If
        ' Matching is exact after trimming and upper-casing, so " n/a" is rejected while "NA1" is
        ' kept.
        Return Not CodigosProductoNoValidos.Contains(codigo.Trim().ToUpperInvariant())
    End Function

    ''' <summary>
    ''' Intenta extraer un código de producto válido probando múltiples nodos de identificación
    ''' en orden de preferencia. Retorna String.Empty si ningún nodo tiene valor válido.
    ''' </summary>
    Private Function ObtenerCodigoProducto(lineNode As XmlNode, nsmgr As XmlNamespaceManager, ParamArray nodosIdentificacion() As String) As String
        ' Node names are tried in the order passed and the first valid code wins. The Invoice and
        ' CreditNote callers pass different orders.
        For Each nodo In nodosIdentificacion
            ' The descendant search takes the first matching cbc:ID anywhere under the line, not
            ' only a direct child.
            Dim codigo = ObtenerValorNodo(lineNode, String.Format(".//cac:{0}/cbc:ID", nodo), nsmgr)
            If EsCodigoProductoValido(codigo) Then
                Return codigo
            End If
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' Si se detecta que todos los detalles tienen el mismo código de producto, intenta corregirlo
    ''' tomando los códigos de los nodos de identificación alternos del proveedor.
    ''' </summary>
    Private Sub CorregirCodigoProductoRepetido(lineNodes As XmlNodeList, nsmgr As XmlNamespaceManager, ParamArray nodosIdentificacionAlternos() As String)
        ' Detalles(i) is paired with lineNodes(i) by position, so both must hold the same lines in
        ' the same document order. With fewer than two lines there is nothing to compare.
        If Detalles.Count < 2 OrElse lineNodes.Count <> Detalles.Count Then
            Return
        End If

        ' Verificar si todos los códigos son iguales
        Dim codigosUnicos = Detalles.Select(Function(d) d.CodigoProductoProveedor).Distinct()
        ' An all-empty list counts as one repeated value, so lines with no valid code at all also
        ' go on to the alternate nodes.
        If codigosUnicos.Count() > 1 Then
            Return ' Ya hay variedad, no hay nada que corregir
        End If

        ' Todos los códigos son iguales: buscar identificación real en nodos alternos
        For Each nodoAlt In nodosIdentificacionAlternos
            ' Passing a single node name makes ObtenerCodigoProducto read only that node. It
            ' returns String.Empty where the node is missing or holds a placeholder.
            Dim codigosAlternos = lineNodes.Cast(Of XmlNode).Select(
                Function(n) ObtenerCodigoProducto(n, nsmgr, nodoAlt)
            ).ToList()

            ' Verificar que todos sean válidos
            If codigosAlternos.Any(Function(c) Not EsCodigoProductoValido(c)) Then
                ' One missing or placeholder code rules this node out for every line, so a mix of
                ' original and alternate codes is never written.
                Continue For
            End If

            ' Alternates are used only when they differ. Three lines all "001" with seller codes
            ' "A", "B", "C" become "A", "B", "C". Seller codes "A", "A", "A" leave "001" and move
            ' on to the next node name.
            If codigosAlternos.Distinct().Count() > 1 Then
                ' Hay variedad real en los nodos alternos: usar esos códigos
                For i = 0 To Detalles.Count - 1
                    Detalles(i).CodigoProductoProveedor = codigosAlternos(i)
                Next
                Return
            End If
        Next
    End Sub

    Private Function ParsearDecimal(valor As String) As Decimal
        If String.IsNullOrWhiteSpace(valor) Then Return 0
        Try
            ' Commas and dollar signs are dropped, then the text is parsed with the invariant
            ' culture, so "$1,234.50" gives 1234.50.
            valor = valor.Replace(",", "").Replace("$", "").Trim()
            Return Decimal.Parse(valor, System.Globalization.CultureInfo.InvariantCulture)
        Catch
            ' Format or overflow errors yield 0, so a 0 cannot be told apart from a missing value.
            Return 0
        End Try
    End Function

    Private Function ParsearEntero(valor As String) As Integer
        If String.IsNullOrWhiteSpace(valor) Then Return 0
        Try
            ' Parsed with the current culture. Text such as "1.0", an overflowing number or any
            ' other non-integer gives 0.
            Return Integer.Parse(valor)
        Catch
            Return 0
        End Try
    End Function

    Private Function ParsearFecha(valor As String) As Date?
        If String.IsNullOrWhiteSpace(valor) Then Return Nothing
        Try
            ' Parsed with the current culture, and text that does not parse gives Nothing.
            Return Date.Parse(valor)
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Carga y parsea un archivo XML de factura electrónica DIAN
    ''' </summary>
    ''' <param name="rutaArchivo">Ruta completa del archivo XML</param>
    ''' <returns>True si el archivo se cargó correctamente</returns>
    Public Function CargarDesdeArchivo(rutaArchivo As String) As Boolean
        Try
            If Not IO.File.Exists(rutaArchivo) Then
                Throw New IO.FileNotFoundException("No se encontró el archivo XML", rutaArchivo)
            End If

            RutaArchivoOriginal = rutaArchivo
            ' ArchivoXml keeps the raw file text, including the wrapper when the file is an
            ' AttachedDocument.
            ArchivoXml = IO.File.ReadAllText(rutaArchivo, System.Text.Encoding.UTF8)

            ' Every shown parsing path returns True or throws; none returns False.
            Return CargarDesdeXML(ArchivoXml)
        Catch ex As Exception
            ' The file-not-found exception above is thrown inside this Try, so it reaches the
            ' caller wrapped here, with the original as InnerException.
            Throw New Exception("Error al cargar archivo: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Parsea el contenido XML de una factura electrónica
    ''' </summary>
    ''' <param name="xmlContent">Contenido XML</param>
    ''' <returns>True si el parseo fue exitoso</returns>
    Public Function CargarDesdeXML(xmlContent As String) As Boolean
        Try
            Dim doc As New XmlDocument()
            doc.LoadXml(xmlContent)

            ' Detectar tipo de documento según el elemento raíz
            Select Case doc.DocumentElement.LocalName
                ' Dispatch looks at LocalName only, so the root's prefix and namespace URI are not
                ' checked.
                Case "AttachedDocument"
                    ' Archivo contenedor que incluye el XML original dentro del tag Description
                    Return ParsearFacturaConAttachment(doc)

                Case "Invoice"
                    ' Factura directa sin attachment
                    Return ParsearFacturaDirecta(doc)

                Case "CreditNote"
                    ' Nota crédito directa sin attachment
                    Return ParsearCreditNote(doc)

                Case Else
                    Throw New Exception("Formato de XML no reconocido. Se esperaba 'AttachedDocument', 'Invoice' o 'CreditNote'")
            End Select

        Catch ex As Exception
            ' Each layer adds its own prefix, so messages read like "Error al parsear XML: Error
            ' al parsear AttachedDocument: Error al parsear Invoice: ...".
            Throw New Exception("Error al parsear XML: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Parsea un documento AttachedDocument que contiene el XML original en el tag Description
    ''' </summary>
    Private Function ParsearFacturaConAttachment(doc As XmlDocument) As Boolean
        Try
            ' Crear Namespace Manager
            Dim nsmgr As New XmlNamespaceManager(doc.NameTable)
            nsmgr.AddNamespace("cac", "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2")
            nsmgr.AddNamespace("cbc", "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2")
            nsmgr.AddNamespace("ext", "urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2")

            ' Obtener el XML original del Description
            Dim descriptionNode = doc.SelectSingleNode("//cac:Attachment/cac:ExternalReference/cbc:Description", nsmgr)

            ' Only the first Description in document order is read, and any later attachment is
            ' ignored.
            If descriptionNode Is Nothing Then
                Throw New Exception("No se encontró el documento (Invoice/CreditNote) dentro del AttachedDocument")
            End If

            ' InnerText returns the embedded document unescaped, whether it was stored as escaped
            ' text or as CDATA.
            Dim xmlOriginal = descriptionNode.InnerText

            ' Parsear el XML original
            Dim docOriginal As New XmlDocument()
            ' The inner document has its own NameTable, so ParsearInvoice and ParsearCreditNote
            ' build a new namespace manager from it rather than reuse this one.
            docOriginal.LoadXml(xmlOriginal)

            ' Verificar el tipo de documento interno
            Select Case docOriginal.DocumentElement.LocalName
                Case "Invoice"
                    Return ParsearInvoice(docOriginal)
                Case "CreditNote"
                    Return ParsearCreditNote(docOriginal)
                Case Else
                    Throw New Exception("Documento interno no reconocido. Se esperaba 'Invoice' o 'CreditNote' pero se encontró '" & docOriginal.DocumentElement.LocalName & "'")
            End Select

        Catch ex As Exception
            Throw New Exception("Error al parsear AttachedDocument: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Parsea una factura directa (Invoice) sin attachment
    ''' </summary>
    Private Function ParsearFacturaDirecta(doc As XmlDocument) As Boolean
        Return ParsearInvoice(doc)
    End Function

    ''' <summary>
    ''' Parsea el documento Invoice UBL 2.1
    ''' </summary>
    Private Function ParsearInvoice(doc As XmlDocument) As Boolean
        Try
            Dim nsmgr As New XmlNamespaceManager(doc.NameTable)
            nsmgr.AddNamespace("", "urn:oasis:names:specification:ubl:schema:xsd:Invoice-2")
            nsmgr.AddNamespace("cac", "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2")
            nsmgr.AddNamespace("cbc", "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2")
            nsmgr.AddNamespace("ext", "urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2")
            nsmgr.AddNamespace("sts", "dian:gov:co:facturaelectronica:Structures-2-1")

            ' Parsear encabezado
            Encabezado.NumeroFactura = ObtenerValorNodo(doc, "//cbc:ID", nsmgr)

            ' CUFE
            Dim cufeNode = doc.SelectSingleNode("//cbc:UUID", nsmgr)
            If cufeNode IsNot Nothing Then
                ' The CUFE is kept as read, without the trimming ObtenerValorNodo applies.
                ' TipoCUFE is set only when the attribute exists.
                Encabezado.CUFE = cufeNode.InnerText
                Dim schemeAttr = cufeNode.Attributes("schemeName")
                If schemeAttr IsNot Nothing Then
                    Encabezado.TipoCUFE = schemeAttr.Value
                End If
            End If

            Encabezado.FechaEmision = ParsearFecha(ObtenerValorNodo(doc, "//cbc:IssueDate", nsmgr)).Value
            Encabezado.HoraEmision = ObtenerValorNodo(doc, "//cbc:IssueTime", nsmgr)

            ' Tipo de operación
            Dim tipoOperacion = ObtenerValorNodo(doc, "//cbc:InvoiceTypeCode", nsmgr)
            Select Case tipoOperacion
                Case "01"
                    TipoDocumento = "FACTURA_VENTA"
                Case "20"
                    TipoDocumento = "FACTURA_POS"
                Case "91"
                    TipoDocumento = "NOTA_CREDITO"
                Case "92"
                    TipoDocumento = "NOTA_DEBITO"
                Case Else
                    ' Unknown codes are kept after the prefix, and an empty code gives "OTRO_".
                    TipoDocumento = "OTRO_" & tipoOperacion
            End Select

            Encabezado.ProfileID = ObtenerValorNodo(doc, "//cbc:ProfileID", nsmgr)
            Encabezado.Moneda = ObtenerValorNodo(doc, "//cbc:DocumentCurrencyCode", nsmgr)
            Encabezado.CodigoQR = ObtenerValorNodo(doc, "//sts:QRCode", nsmgr)

            ' Proveedor
            Dim supplierNode = doc.SelectSingleNode("//cac:AccountingSupplierParty", nsmgr)
            ' Header fields are assigned only when their node exists. On a reused instance, a
            ' missing party or totals node leaves the values from the previous load, while taxes
            ' and lines are cleared.
            If supplierNode IsNot Nothing Then
                Encabezado.ProveedorNIT = ObtenerValorNodo(supplierNode, ".//cbc:CompanyID", nsmgr)
                Encabezado.ProveedorRazonSocial = ObtenerValorNodo(supplierNode, ".//cbc:RegistrationName", nsmgr)
                ' Si no hay RegistrationName, usar Name como razón social
                If String.IsNullOrEmpty(Encabezado.ProveedorRazonSocial) Then
                    ' The fallback runs only when RegistrationName is empty. cbc:Name is searched
                    ' anywhere under the party node.
                    Encabezado.ProveedorRazonSocial = ObtenerValorNodo(supplierNode, ".//cbc:Name", nsmgr)
                End If
                Encabezado.ProveedorDireccion = ObtenerValorNodo(supplierNode, ".//cac:AddressLine/cbc:Line", nsmgr)
                Encabezado.ProveedorCiudad = ObtenerValorNodo(supplierNode, ".//cbc:CityName", nsmgr)
                Encabezado.ProveedorTelefono = ObtenerValorNodo(supplierNode, ".//cbc:Telephone", nsmgr)
                Encabezado.ProveedorEmail = ObtenerValorNodo(supplierNode, ".//cbc:ElectronicMail", nsmgr)
            End If

            ' Cliente
            Dim customerNode = doc.SelectSingleNode("//cac:AccountingCustomerParty", nsmgr)
            If customerNode IsNot Nothing Then
                Encabezado.ClienteNIT = ObtenerValorNodo(customerNode, ".//cbc:CompanyID", nsmgr)
                Encabezado.ClienteRazonSocial = ObtenerValorNodo(customerNode, ".//cbc:RegistrationName", nsmgr)
                ' Si no hay RegistrationName, usar Name como razón social
                If String.IsNullOrEmpty(Encabezado.ClienteRazonSocial) Then
                    Encabezado.ClienteRazonSocial = ObtenerValorNodo(customerNode, ".//cbc:Name", nsmgr)
                End If
                Encabezado.ClienteDireccion = ObtenerValorNodo(customerNode, ".//cac:AddressLine/cbc:Line", nsmgr)
                Encabezado.ClienteCiudad = ObtenerValorNodo(customerNode, ".//cbc:CityName", nsmgr)
            End If

            ' Totales
            Dim monetaryTotal = doc.SelectSingleNode("//cac:LegalMonetaryTotal", nsmgr)
            If monetaryTotal IsNot Nothing Then
                Encabezado.Subtotal = ParsearDecimal(ObtenerValorNodo(monetaryTotal, ".//cbc:LineExtensionAmount", nsmgr))
                Encabezado.TotalSinImpuestos = ParsearDecimal(ObtenerValorNodo(monetaryTotal, ".//cbc:TaxExclusiveAmount", nsmgr))
                Encabezado.Total = ParsearDecimal(ObtenerValorNodo(monetaryTotal, ".//cbc:TaxInclusiveAmount", nsmgr))
                Encabezado.TotalAPagar = ParsearDecimal(ObtenerValorNodo(monetaryTotal, ".//cbc:PayableAmount", nsmgr))
            End If

            ' Impuestos del encabezado (excluyendo los de las líneas)
            ParsearImpuestosEncabezado(doc, nsmgr, "InvoiceLine")

            ' Parsear líneas de detalle
            ParsearLineasDetalle(doc, nsmgr)

            Return True

        Catch ex As Exception
            Throw New Exception("Error al parsear Invoice: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Parsea los impuestos del encabezado excluyendo los que están dentro de líneas de detalle
    ''' </summary>
    Private Sub ParsearImpuestosEncabezado(doc As XmlDocument, nsmgr As XmlNamespaceManager, Optional nombreLineaExcluir As String = "InvoiceLine")
        Try
            ' Cleared first so a reload does not pile up entries. If reading fails partway, the
            ' catch below keeps the entries already added and parsing of the document goes on.
            Encabezado.Impuestos.Clear()

            ' Seleccionar TaxTotal que NO estén dentro de una línea de detalle
            Dim taxTotalNodes = doc.SelectNodes(String.Format("//cac:TaxTotal[not(ancestor::cac:{0})]", nombreLineaExcluir), nsmgr)

            ' The ancestor test uses the line element name passed in. A credit note must pass
            ' "CreditNoteLine", or its line taxes would also be listed here. Only cac:TaxTotal
            ' elements are read.
            If taxTotalNodes IsNot Nothing Then
                For Each taxTotalNode As XmlNode In taxTotalNodes
                    Dim taxSubtotalNodes = taxTotalNode.SelectNodes(".//cac:TaxSubtotal", nsmgr)

                    If taxSubtotalNodes IsNot Nothing Then
                        For Each subtotalNode As XmlNode In taxSubtotalNodes
                            ' One entry is made per TaxSubtotal. Codes "05" to "07" are flagged as
                            ' retention, and any other code, empty included, is not.
                            Dim impuesto As New ImpuestoDiamXml()

                            impuesto.CodigoImpuesto = ObtenerValorNodo(subtotalNode, ".//cac:TaxScheme/cbc:ID", nsmgr)
                            impuesto.NombreImpuesto = ObtenerValorNodo(subtotalNode, ".//cac:TaxScheme/cbc:Name", nsmgr)
                            impuesto.BaseImponible = ParsearDecimal(ObtenerValorNodo(subtotalNode, ".//cbc:TaxableAmount", nsmgr))
                            impuesto.Porcentaje = ParsearDecimal(ObtenerValorNodo(subtotalNode, ".//cbc:Percent", nsmgr))
                            impuesto.ValorImpuesto = ParsearDecimal(ObtenerValorNodo(subtotalNode, ".//cbc:TaxAmount", nsmgr))

                            ' Determinar si es retención
                            impuesto.EsRetencion = (
                                impuesto.CodigoImpuesto = "05" OrElse
                                impuesto.CodigoImpuesto = "06" OrElse
                                impuesto.CodigoImpuesto = "07"
                            )

                            Encabezado.Impuestos.Add(impuesto)
                        Next
                    End If
                Next
            End If

        Catch ex As Exception
            ' No lanzar excepción, conservar los impuestos leídos hasta el momento
        End Try
    End Sub

    ''' <summary>
    ''' Parsea las líneas de detalle del Invoice
    ''' </summary>
    Private Sub ParsearLineasDetalle(doc As XmlDocument, nsmgr As XmlNamespaceManager)
        Try
            Detalles.Clear()
            Dim lineNodes = doc.SelectNodes("//cac:InvoiceLine", nsmgr)

            ' A document with no lines is rejected, unlike missing header nodes, which are simply
            ' skipped.
            If lineNodes Is Nothing OrElse lineNodes.Count = 0 Then
                Throw New Exception("No se encontraron líneas de detalle en la factura")
            End If

            ' Detalles keeps the document order of lineNodes, which CorregirCodigoProductoRepetido
            ' relies on.
            For Each lineNode As XmlNode In lineNodes
                Dim detalle As New DetalleFacturaExtendido()

                ' Información básica de la línea
                detalle.NumeroLinea = ParsearEntero(ObtenerValorNodo(lineNode, ".//cbc:ID", nsmgr))
                detalle.Descripcion = ObtenerValorNodo(lineNode, ".//cac:Item/cbc:Description", nsmgr)
                detalle.Cantidad = ParsearDecimal(ObtenerValorNodo(lineNode, ".//cbc:InvoicedQuantity", nsmgr))
                ' Standard identification is preferred here, and the repeated-code check
                ' afterwards falls back to the seller's code only.
                detalle.CodigoProductoProveedor = ObtenerCodigoProducto(lineNode, nsmgr,
                    "StandardItemIdentification", "SellersItemIdentification", "AdditionalItemIdentification")

                ' Precios y valores
                detalle.PrecioUnitario = ParsearDecimal(ObtenerValorNodo(lineNode, ".//cac:Price/cbc:PriceAmount", nsmgr))
                detalle.ValorLinea = ParsearDecimal(ObtenerValorNodo(lineNode, ".//cbc:LineExtensionAmount", nsmgr))

                ' Impuestos de la línea
                ParsearImpuestosLinea(lineNode, detalle, nsmgr)

                ' Calcular total de línea (valor + impuestos)
                detalle.TotalLinea = detalle.ValorLinea + (detalle.Impuestos.Sum(Function(i) i.ValorImpuesto))

                ' Agregar a la colección
                Detalles.Add(detalle)
            Next

            ' Corregir código de producto si todos los detalles tienen el mismo valor erróneo
            CorregirCodigoProductoRepetido(lineNodes, nsmgr, "SellersItemIdentification")

        Catch ex As Exception
            ' Unlike tax errors, any error while reading a line aborts the whole load.
            Throw New Exception("Error al parsear líneas de detalle: " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Parsea los impuestos de una línea de detalle
    ''' </summary>
    Private Sub ParsearImpuestosLinea(lineNode As XmlNode, detalle As DetalleFacturaExtendido, nsmgr As XmlNamespaceManager)
        Try
            ' Cleared for each detail. A failure while reading leaves the taxes read so far, and
            ' the line is still added.
            detalle.Impuestos.Clear()

            ' Every line tax, retention ones included, is later added into TotalLinea with its
            ' sign as read. A value of 100 with tax 19 and retention 2.50 gives 121.50.
            Dim taxTotalNodes = lineNode.SelectNodes(".//cac:TaxTotal/cac:TaxSubtotal", nsmgr)

            If taxTotalNodes IsNot Nothing Then
                For Each taxNode As XmlNode In taxTotalNodes
                    Dim impuesto As New ImpuestoDiamXml()

                    impuesto.CodigoImpuesto = ObtenerValorNodo(taxNode, ".//cac:TaxScheme/cbc:ID", nsmgr)
                    impuesto.NombreImpuesto = ObtenerValorNodo(taxNode, ".//cac:TaxScheme/cbc:Name", nsmgr)
                    impuesto.BaseImponible = ParsearDecimal(ObtenerValorNodo(taxNode, ".//cbc:TaxableAmount", nsmgr))
                    impuesto.Porcentaje = ParsearDecimal(ObtenerValorNodo(taxNode, ".//cbc:Percent", nsmgr))
                    impuesto.ValorImpuesto = ParsearDecimal(ObtenerValorNodo(taxNode, ".//cbc:TaxAmount", nsmgr))

                    ' Determinar si es retención
                    impuesto.EsRetencion = (
                        impuesto.CodigoImpuesto = "05" OrElse
                        impuesto.CodigoImpuesto = "06" OrElse
                        impuesto.CodigoImpuesto = "07"
                    )

                    detalle.Impuestos.Add(impuesto)
                Next
            End If

        Catch ex As Exception
            ' No lanzar excepción, conservar los impuestos leídos hasta el momento
        End Try
    End Sub

    ''' <summary>
    ''' Parsea el documento CreditNote UBL 2.1
    ''' </summary>
    Private Function ParsearCreditNote(doc As XmlDocument) As Boolean
        Try
            Dim nsmgr As New XmlNamespaceManager(doc.NameTable)
            nsmgr.AddNamespace("", "urn:oasis:names:specification:ubl:schema:xsd:CreditNote-2")
            nsmgr.AddNamespace("cac", "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2")
            nsmgr.AddNamespace("cbc", "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2")
            nsmgr.AddNamespace("ext", "urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2")
            nsmgr.AddNamespace("sts", "dian:gov:co:facturaelectronica:Structures-2-1")

            ' Parsear encabezado
            Encabezado.NumeroFactura = ObtenerValorNodo(doc, "//cbc:ID", nsmgr)

            ' CUFE
            Dim cufeNode = doc.SelectSingleNode("//cbc:UUID", nsmgr)
            If cufeNode IsNot Nothing Then
                Encabezado.CUFE = cufeNode.InnerText
                Dim schemeAttr = cufeNode.Attributes("schemeName")
                If schemeAttr IsNot Nothing Then
                    Encabezado.TipoCUFE = schemeAttr.Value
                End If
            End If

            Encabezado.FechaEmision = ParsearFecha(ObtenerValorNodo(doc, "//cbc:IssueDate", nsmgr)).Value
            Encabezado.HoraEmision = ObtenerValorNodo(doc, "//cbc:IssueTime", nsmgr)

            ' El documento CreditNote siempre es nota crédito
            TipoDocumento = "NOTA_CREDITO"

            Encabezado.ProfileID = ObtenerValorNodo(doc, "//cbc:ProfileID", nsmgr)
            Encabezado.Moneda = ObtenerValorNodo(doc, "//cbc:DocumentCurrencyCode", nsmgr)
            Encabezado.CodigoQR = ObtenerValorNodo(doc, "//sts:QRCode", nsmgr)

            ' Proveedor
            Dim supplierNode = doc.SelectSingleNode("//cac:AccountingSupplierParty", nsmgr)
            ' Same header rules as the Invoice path, including values kept from an earlier load
            ' when a node is missing.
            If supplierNode IsNot Nothing Then
                Encabezado.ProveedorNIT = ObtenerValorNodo(supplierNode, ".//cbc:CompanyID", nsmgr)
                Encabezado.ProveedorRazonSocial = ObtenerValorNodo(supplierNode, ".//cbc:RegistrationName", nsmgr)
                ' Si no hay RegistrationName, usar Name como razón social
                If String.IsNullOrEmpty(Encabezado.ProveedorRazonSocial) Then
                    Encabezado.ProveedorRazonSocial = ObtenerValorNodo(supplierNode, ".//cbc:Name", nsmgr)
                End If
                Encabezado.ProveedorDireccion = ObtenerValorNodo(supplierNode, ".//cac:AddressLine/cbc:Line", nsmgr)
                Encabezado.ProveedorCiudad = ObtenerValorNodo(supplierNode, ".//cbc:CityName", nsmgr)
                Encabezado.ProveedorTelefono = ObtenerValorNodo(supplierNode, ".//cbc:Telephone", nsmgr)
                Encabezado.ProveedorEmail = ObtenerValorNodo(supplierNode, ".//cbc:ElectronicMail", nsmgr)
            End If

            ' Cliente
            Dim customerNode = doc.SelectSingleNode("//cac:AccountingCustomerParty", nsmgr)
            If customerNode IsNot Nothing Then
                Encabezado.ClienteNIT = ObtenerValorNodo(customerNode, ".//cbc:CompanyID", nsmgr)
                Encabezado.ClienteRazonSocial = ObtenerValorNodo(customerNode, ".//cbc:RegistrationName", nsmgr)
                ' Si no hay RegistrationName, usar Name como razón social
                If String.IsNullOrEmpty(Encabezado.ClienteRazonSocial) Then
                    Encabezado.ClienteRazonSocial = ObtenerValorNodo(customerNode, ".//cbc:Name", nsmgr)
                End If
                Encabezado.ClienteDireccion = ObtenerValorNodo(customerNode, ".//cac:AddressLine/cbc:Line", nsmgr)
                Encabezado.ClienteCiudad = ObtenerValorNodo(customerNode, ".//cbc:CityName", nsmgr)
            End If

            ' Totales
            Dim monetaryTotal = doc.SelectSingleNode("//cac:LegalMonetaryTotal", nsmgr)
            If monetaryTotal IsNot Nothing Then
                Encabezado.Subtotal = ParsearDecimal(ObtenerValorNodo(monetaryTotal, ".//cbc:LineExtensionAmount", nsmgr))
                Encabezado.TotalSinImpuestos = ParsearDecimal(ObtenerValorNodo(monetaryTotal, ".//cbc:TaxExclusiveAmount", nsmgr))
                Encabezado.Total = ParsearDecimal(ObtenerValorNodo(monetaryTotal, ".//cbc:TaxInclusiveAmount", nsmgr))
                Encabezado.TotalAPagar = ParsearDecimal(ObtenerValorNodo(monetaryTotal, ".//cbc:PayableAmount", nsmgr))
            End If

            ' Impuestos del encabezado (excluyendo los de las líneas)
            ParsearImpuestosEncabezado(doc, nsmgr, "CreditNoteLine")

            ' Parsear líneas de detalle
            ParsearLineasDetalleCreditNote(doc, nsmgr)

            Return True

        Catch ex As Exception
            Throw New Exception("Error al parsear CreditNote: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Parsea las líneas de detalle del CreditNote (usa nodos CreditNoteLine y CreditedQuantity)
    ''' </summary>
    Private Sub ParsearLineasDetalleCreditNote(doc As XmlDocument, nsmgr As XmlNamespaceManager)
        Try
            Detalles.Clear()
            Dim lineNodes = doc.SelectNodes("//cac:CreditNoteLine", nsmgr)

            If lineNodes Is Nothing OrElse lineNodes.Count = 0 Then
                Throw New Exception("No se encontraron líneas de detalle en la nota crédito")
            End If

            For Each lineNode As XmlNode In lineNodes
                Dim detalle As New DetalleFacturaExtendido()

                ' Información básica de la línea
                detalle.NumeroLinea = ParsearEntero(ObtenerValorNodo(lineNode, ".//cbc:ID", nsmgr))
                detalle.Descripcion = ObtenerValorNodo(lineNode, ".//cac:Item/cbc:Description", nsmgr)
                ' Credit note lines carry their quantity in CreditedQuantity, not
                ' InvoicedQuantity.
                detalle.Cantidad = ParsearDecimal(ObtenerValorNodo(lineNode, ".//cbc:CreditedQuantity", nsmgr))
                ' Credit notes prefer Additional identification. The fallback afterwards tries the
                ' seller's code, then the standard one.
                detalle.CodigoProductoProveedor = ObtenerCodigoProducto(lineNode, nsmgr,
                    "AdditionalItemIdentification", "StandardItemIdentification", "SellersItemIdentification")

                ' Precios y valores
                detalle.PrecioUnitario = ParsearDecimal(ObtenerValorNodo(lineNode, ".//cac:Price/cbc:PriceAmount", nsmgr))
                detalle.ValorLinea = ParsearDecimal(ObtenerValorNodo(lineNode, ".//cbc:LineExtensionAmount", nsmgr))

                ' Impuestos de la línea
                ParsearImpuestosLinea(lineNode, detalle, nsmgr)

                ' Calcular total de línea (valor + impuestos)
                detalle.TotalLinea = detalle.ValorLinea + (detalle.Impuestos.Sum(Function(i) i.ValorImpuesto))

                ' Agregar a la colección
                Detalles.Add(detalle)
            Next

            ' Corregir código de producto si todos los detalles tienen el mismo valor erróneo
            CorregirCodigoProductoRepetido(lineNodes, nsmgr, "SellersItemIdentification", "StandardItemIdentification")

        Catch ex As Exception
            ' Any error while reading a credit note line aborts the whole load, as on the Invoice
            ' path.
            Throw New Exception("Error al parsear líneas de detalle: " & ex.Message, ex)
        End Try
    End Sub

End Class
