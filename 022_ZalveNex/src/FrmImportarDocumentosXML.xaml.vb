' Imports a supplier's electronic invoice in XML form and turns its lines into inventory
' movements; the XML can come from a file, from a ZIP archive, or from a CUFE lookup that tries
' the stored documents first and then the DIAN. On load the control fetches the product and
' third-party lists; once an invoice parses and passes validarXML, SetXmlAFactura checks the
' supplier, fills the header labels, binds the detail grid, stores the XML and auto-maps lines
' from the supplier's saved product codes. The user maps the remaining lines through a popup, and
' MapearCodigosProductos builds each mapped line's MovimientoInventario, taking its taxes from
' ConstruirImpuestos. Accept is enabled only when every line is mapped; it saves the user's new
' mappings and closes the window, returning a DocumentoInventario. FacturaXML and the two mapping
' lists are shared state that btnLimpiar replaces to start over.
Imports System.IO
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports DevExpress.Compression
Imports Newtonsoft.Json
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor

Public Class frmImportarDocumentosXML

    ''' <summary>
    ''' Supplier-code mappings chosen by the user in this session; only these are sent to
    ''' GuardarProductoProveedor on accept, and LimpiarProductoSeleccionado removes entries when a
    ''' line is remapped.
    ''' </summary>
    Dim listProductoProvGuardar As New List(Of ProductoProveedor)
    ''' <summary>
    ''' Mappings already saved for the current supplier, loaded in SetXmlAFactura; they drive the
    ''' automatic, locked mapping and are passed to the popup as codes to exclude.
    ''' </summary>
    Dim listaActualProductoProv As New List(Of ProductoProveedor)
    ''' <summary>
    ''' Filled once in UserControl_Loaded; EsMovimientoPersonalizado looks up product flags here, so
    ''' lines stay non-personalized if loading failed and the list is empty.
    ''' </summary>
    Dim ListaProductos As New List(Of Producto)
    ''' <summary>
    ''' Filled in UserControl_Loaded and used only by ValidaProveedorExiste to accept or reject an
    ''' invoice's supplier NIT.
    ''' </summary>
    Dim ListaTerceros As New List(Of Cliente)
    ''' <summary>
    ''' The parsed invoice currently on screen; its Detalles list is bound to the grid, so mapping
    ''' changes made to its items show after RefrescarDatos.
    ''' </summary>
    Dim FacturaXML As New FacturaElectronicaDianXml

    ''' <summary>
    ''' Bodega, cost centre and municipality of the target document are forwarded to the mapping
    ''' popup, and the bodega also goes into the returned DocumentoInventario.
    ''' </summary>
    Public Property BodegaDocumento As Integer
    Public Property CCostoDocumento As Integer
    Public Property Municipio As String
    ''' <summary>
    ''' Adds a grid context action that opens the tax breakdown of the selected line.
    ''' </summary>
    Private Sub AgregarBotonesGrilla()

        Dim btnResumenImpuestos As New DevExpress.Xpf.Bars.BarButtonItem

        btnResumenImpuestos.Content = "Ver Impuestos Item"
        btnResumenImpuestos.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/VerLista_20x20.png", UriKind.Relative))
        AddHandler btnResumenImpuestos.ItemClick, AddressOf btnResumenImpuestos_Click
        gridProductosFactura.AccionesMenu.Add(btnResumenImpuestos)

    End Sub
    ''' <summary>
    ''' Column Dato names must match property names of DetalleFacturaExtendido, because the grid
    ''' binds FacturaXML.Detalles directly.
    ''' </summary>
    Private Sub CrearGrillaProductosItemsXml()
        Dim list As New ListaColumnaGrilla
        list.Add(New ColumnaGrilla With {.Dato = "NumeroLinea", .Titulo = "Item", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        list.Add(New ColumnaGrilla With {.Dato = "CodigoProductoProveedor", .Titulo = "Cod.Prov", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        list.Add(New ColumnaGrilla With {.Dato = "CodigoExternoElegido", .Titulo = "Cod. Elegido", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        list.Add(New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True})
        list.Add(New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        list.Add(New ColumnaGrilla With {.Dato = "PrecioUnitario", .Titulo = "Precio Unitario", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        list.Add(New ColumnaGrilla With {.Dato = "ImpuestosItem", .Titulo = "Precio Imp.", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        list.Add(New ColumnaGrilla With {.Dato = "TotalLinea", .Titulo = "Total", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        gridProductosFactura.Columnas = list
    End Sub

    ''' <summary>
    ''' Colors whole rows by mapping state: no MovimientoInv yet, mapped and locked (PuedeModificar
    ''' False), mapped by the user in this session (PuedeModificar True), and personalized products
    ''' that will be left out of the final document.
    ''' </summary>
    Sub CrearCondicionesGrilla()
        Dim UnMapear As New DevExpress.Xpf.Grid.FormatCondition
        Dim Mapeado As New DevExpress.Xpf.Grid.FormatCondition

        Dim PuedeModificar As New DevExpress.Xpf.Grid.FormatCondition
        Dim NoModificar As New DevExpress.Xpf.Grid.FormatCondition

        Dim Personalizado As New DevExpress.Xpf.Grid.FormatCondition

        ' The expressions refer to properties of DetalleFacturaExtendido that
        ' MapearCodigosProductos and LimpiarProductoSeleccionado set, so the colors change once
        ' the grid is refreshed.
        UnMapear.ApplyToRow = True
        UnMapear.Expression = "[MovimientoInv] Is Null"
        UnMapear.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {.FontWeight = Windows.FontWeights.Bold, .Background = Brushes.AliceBlue}

        Mapeado.ApplyToRow = True
        Mapeado.Expression = "[MovimientoInv] Is Not Null And [PuedeModificar] == False"
        Mapeado.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {.FontWeight = Windows.FontWeights.Bold, .Background = Brushes.LightGreen}

        PuedeModificar.ApplyToRow = True
        PuedeModificar.Expression = "[MovimientoInv] Is Not Null And [PuedeModificar] == True"
        PuedeModificar.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {.FontWeight = Windows.FontWeights.Bold, .Background = DirectCast(New BrushConverter().ConvertFromString("#c5e1a5"), SolidColorBrush)}

        Personalizado.ApplyToRow = True
        Personalizado.Expression = "[MovimientoPersonalizado] == True"
        Personalizado.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {.FontWeight = Windows.FontWeights.Bold, .Background = DirectCast(New BrushConverter().ConvertFromString("#ef9a9a"), SolidColorBrush)}

        gridProductosFactura.FormatoCondiciones.Add(UnMapear)
        gridProductosFactura.FormatoCondiciones.Add(PuedeModificar)
        gridProductosFactura.FormatoCondiciones.Add(Mapeado)
        gridProductosFactura.FormatoCondiciones.Add(Personalizado)

    End Sub
    ''' <summary>
    ''' Disables both load buttons once an invoice is shown; btnLimpiar is what enables them again.
    ''' </summary>
    Private Sub MostrarBotones()
        btnBuscarCufe.IsEnabled = False
        btnSeleccionarArchivoXML.IsEnabled = False
    End Sub
    ''' <summary>
    ''' Checks run in order and stop at the first failure, each showing its own message: header
    ''' present, supplier NIT not blank, emission date present, at least one detail.
    ''' </summary>
    Private Function validarXML() As Boolean
        If FacturaXML.Encabezado Is Nothing Then
            PeldenixMensaje.Mostrar("No hay encabezado", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        ElseIf FacturaXML.Encabezado IsNot Nothing AndAlso String.IsNullOrWhiteSpace(FacturaXML.Encabezado.ProveedorNIT) Then
            PeldenixMensaje.Mostrar("No hay informacion del proveedor de la factura.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        ElseIf FacturaXML.Encabezado IsNot Nothing AndAlso IsNothing(FacturaXML.Encabezado.FechaEmision) Then
            PeldenixMensaje.Mostrar("No hay informacion de la fecha de emision de la factura.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        ElseIf FacturaXML.Detalles.Count = 0 Then
            PeldenixMensaje.Mostrar("No hay detalles", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' The NIT must parse as a whole Long and match a third party's Identificacion; for example
    ''' "900123456" can match, while a NIT written with a check digit such as "900123456-7" fails
    ''' TryParse and is rejected.
    ''' </summary>
    Private Function ValidaProveedorExiste(nitProv As String) As Boolean
        Dim nit As Long
        Return Long.TryParse(nitProv, nit) AndAlso ListaTerceros.Exists(Function(t) t.Identificacion = nit)
    End Function
    ''' <summary>
    ''' Returns the full path of an XML entry extracted to the system temp folder, or an empty
    ''' string if the dialog is cancelled or no XML entry qualifies. When the archive holds several
    ''' XML entries, each one is extracted and the path of the last one is returned.
    ''' </summary>
    Function ExtraerZip() As String
        Dim open As New Forms.OpenFileDialog
        Dim tempDir = Path.GetTempPath() ' Directorio temporal
        Dim archivoXml As String = ""
        open.Filter = "Archivo Zip (*.zip)|*.zip"
        If open.ShowDialog() = Forms.DialogResult.OK Then
            ' The base folder is normalized to end with a separator so the StartsWith check below
            ' compares whole folder names rather than a prefix of a sibling folder name.
            Dim directorioBase As String = Path.GetFullPath(tempDir)
            If Not directorioBase.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
                directorioBase &= Path.DirectorySeparatorChar
            End If
            Using archive As ZipArchive = ZipArchive.Read(open.FileName)
                For Each item As ZipItem In archive
                    If Path.GetExtension(item.Name).ToLower() = ".xml" Then
                        Dim rutaDestino As String = Path.GetFullPath(Path.Combine(tempDir, item.Name))
                        ' An entry whose combined path resolves outside the temp folder, for
                        ' example through ".." segments in its name, is skipped and not extracted.
                        If rutaDestino.StartsWith(directorioBase, StringComparison.OrdinalIgnoreCase) Then
                            item.Extract(tempDir)
                            archivoXml = rutaDestino
                        End If
                    End If
                Next
            End Using
        End If
        Return archivoXml
    End Function

    ''' <summary>
    ''' Accept is enabled only if there is at least one detail and every detail has a MovimientoInv;
    ''' an empty or missing detail list keeps it disabled.
    ''' </summary>
    Private Sub ValidarTodosProductosMapeado()
        Dim todosMapeados As Boolean = If(FacturaXML.Detalles IsNot Nothing AndAlso FacturaXML.Detalles.Any(), FacturaXML.Detalles.All(Function(d) d IsNot Nothing AndAlso d.MovimientoInv IsNot Nothing), False)

        btnAceptar.IsEnabled = todosMapeados
    End Sub

    ''' <summary>
    ''' A product counts as personalized if it handles serials, sizes, expiry or is individualized;
    ''' such lines are colored separately and ArmarMovimientoFactura leaves them out. Unknown codes
    ''' return False.
    ''' </summary>
    Private Function EsMovimientoPersonalizado(producto As String) As Boolean
        Dim infoProd = ListaProductos.FirstOrDefault(Function(p) p.Codigo = producto)
        If infoProd Is Nothing Then Return False
        Return infoProd.ManejaSerie OrElse infoProd.ManejaTallas OrElse infoProd.ManejaVencimiento OrElse infoProd.Individualizado
    End Function

    ''' <summary>
    ''' Detects duplicates by internal product plus presentation across all already mapped lines,
    ''' whatever their supplier code, so two invoice lines cannot point to the same product and
    ''' presentation.
    ''' </summary>
    Private Function ExisteProductoMapeado(productoProv As ProductoProveedor) As Boolean
        Return FacturaXML.Detalles IsNot Nothing AndAlso FacturaXML.Detalles.Any(Function(f) f IsNot Nothing AndAlso f.MovimientoInv IsNot Nothing AndAlso f.MovimientoInv.Producto = productoProv.Producto AndAlso f.MovimientoInv.CodigoPresentacion = productoProv.Presentacion)
    End Function
    ''' <summary>
    ''' Only mapped, non-personalized lines produce movements, so the count shown on accept can be
    ''' lower than the number of invoice lines.
    ''' </summary>
    Private Function ArmarMovimientoFactura() As List(Of MovimientoInventario)
        Return FacturaXML.Detalles.Where(Function(x) x.MovimientoInv IsNot Nothing AndAlso x.MovimientoPersonalizado = False).Select(Function(x) x.MovimientoInv).ToList()
    End Function
    ''' <summary>
    ''' Opens the button's context menu anchored to the button instead of loading anything directly.
    ''' </summary>
    Private Sub btnSeleccionarArchivoXML_Click(sender As Object, e As Windows.RoutedEventArgs)
        btnSeleccionarArchivoXML.ContextMenu.IsOpen = True
        btnSeleccionarArchivoXML.ContextMenu.PlacementTarget = btnSeleccionarArchivoXML
    End Sub

    ''' <summary>
    ''' Loads a local XML file; the header and grid are filled only if parsing succeeds and
    ''' validarXML passes, and any exception is shown as a message.
    ''' </summary>
    Private Sub btnAbrirXml_Click(sender As Object, e As Windows.RoutedEventArgs)
        Dim open As New Forms.OpenFileDialog()
        open.Filter = "Archivos XML (*.xml)|*.xml"
        If open.ShowDialog() = Forms.DialogResult.OK Then
            Try
                lbTipoCarga.Text = "Ruta XML:"
                txbRutaCUFEXML.Text = open.FileName
                If FacturaXML.CargarDesdeArchivo(open.FileName) Then
                    If validarXML() Then
                        SetXmlAFactura()
                        MostrarBotones()

                    End If
                Else
                    Return
                End If
            Catch ex As Exception
                PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Same flow as btnAbrirXml_Click, but the file comes from ExtraerZip; the labels are updated
    ''' only after the XML validates.
    ''' </summary>
    Private Sub btnAbrirZip_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim archivoXml = ExtraerZip()
            If String.IsNullOrWhiteSpace(archivoXml) Then Return
            If FacturaXML.CargarDesdeArchivo(archivoXml) Then
                If validarXML() Then
                    lbTipoCarga.Text = "Ruta XML:"
                    txbRutaCUFEXML.Text = archivoXml
                    SetXmlAFactura()
                    MostrarBotones()
                End If
            Else
                Return
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error al Abrir Zip", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Handles a click on a grid line. Locked lines cannot be changed here; lines mapped in this
    ''' session can be remapped, and unmapped lines get a first mapping.
    ''' </summary>
    Private Sub producto_SeleccionaItem(sender As Object, e As EventArgs)
        Dim itemXml As DetalleFacturaExtendido = TryCast(gridProductosFactura.ItemSeleccionado, DetalleFacturaExtendido)
        If itemXml Is Nothing Then Return
        'si el producto se encuentra asignado  muestra 
        '          no puede cambiar tenala ir a crear el producto si lo desea cambiar 
        If NoPuedeModificar(itemXml) Then
            MostrarMensajeNoEditable()
            Return
        End If
        ' Returns Nothing when the popup is closed without choosing a product.
        Dim prodProv = MostrarPopupDetalleProducto(itemXml)
        ' Caso 1: Cerró el popup o canceló
        If prodProv Is Nothing AndAlso EsEdicion(itemXml) Then
            ValidarTodosProductosMapeado()
            gridProductosFactura.RefrescarDatos()
            Return
        End If

        ' Caso 2: Se seleccionó un producto
        If EsEdicion(itemXml) Then
            LimpiarProductoSeleccionado(itemXml.CodigoProductoProveedor)
        End If

        If prodProv Is Nothing Then
            MostrarMensajeProductoRequerido()
            Return
        End If

        ' Checked after the clear, so choosing the same product and presentation again for the
        ' line being edited is not reported as a duplicate.
        If ExisteProductoMapeado(prodProv) Then
            MostrarMensajeProductoDuplicado()
            Return
        End If

        ' Agregar el producto válido
        listProductoProvGuardar.Add(prodProv)

        ' The whole session list is passed each time; already mapped lines are skipped, so only
        ' lines with the new supplier code get a movement, and True marks them as editable.
        MapearCodigosProductos(listProductoProvGuardar, True)
    End Sub


    Private Function EsEdicion(item As DetalleFacturaExtendido) As Boolean
        Return item.MovimientoInv IsNot Nothing AndAlso item.PuedeModificar
    End Function
    ''' <summary>
    ''' Undoes a mapping for every detail sharing the supplier code and drops that code from the
    ''' pending save list; ListaCodigo on ProductoProveedor holds the same supplier code as
    ''' CodigoProductoProveedor on a detail.
    ''' </summary>
    Private Sub LimpiarProductoSeleccionado(CodigoProveedor As String)
        Dim detalles As List(Of DetalleFacturaExtendido) = FacturaXML.Detalles.Where(Function(p) p.CodigoProductoProveedor = CodigoProveedor).ToList()
        For Each det In detalles
            det.MovimientoInv = Nothing
            det.CodigoExternoElegido = Nothing
            det.PresentacionElegida = 0
            det.MovimientoPersonalizado = False
        Next

        listProductoProvGuardar.RemoveAll(Function(x) x.ListaCodigo = CodigoProveedor)
    End Sub
    Private Function MostrarPopupDetalleProducto(item As DetalleFacturaExtendido) As ProductoProveedor
        ' The popup's return value is cast to ProductoProveedor; closing it without a choice
        ' yields Nothing. The saved codes are passed so the popup can exclude them.
        Dim productoProv = CType(AlbeNor.PeldenixVentana.Mostrar(
              New frmPopUpDetalleProducto With {
              .codProveedor = FacturaXML.Encabezado.ProveedorNIT,
              .listaCodigosProdExcluir = listaActualProductoProv,
              .itemFactura = item,
              .BodegaDocumento = BodegaDocumento,
              .CCostoDocumento = CCostoDocumento,
              .Municipio = Municipio
          }, "Detalles ", Me, 230, 850, False, False, 0, SizeToContent.Manual, 0, 0, 0), ProductoProveedor)
        Return productoProv
    End Function
    ''' <summary>
    ''' True only for lines mapped from the supplier's saved codes (PuedeModificar False); unmapped
    ''' lines return False.
    ''' </summary>
    Private Function NoPuedeModificar(item As DetalleFacturaExtendido) As Boolean
        Return item.MovimientoInv IsNot Nothing AndAlso Not item.PuedeModificar
    End Function
    Private Sub MostrarMensajeNoEditable()
        PeldenixMensaje.Mostrar("No se puede cambiar porque ya está asignado. Para cambiar, ir al formulario Crear Producto.", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
    End Sub
    Private Sub MostrarMensajeProductoDuplicado()
        PeldenixMensaje.Mostrar("Ya existe un producto en la factura que tiene los mismos datos asignados, eliga uno de nuevo.", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
    End Sub
    Private Sub MostrarMensajeProductoRequerido()
        PeldenixMensaje.Mostrar("El item no puede quedar sin un producto interno asignado.", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
    End Sub

    ''' <summary>
    ''' DirectCast fails on a selection of another type instead of returning Nothing; with no
    ''' selection the method returns early.
    ''' </summary>
    Private Sub btnResumenImpuestos_Click(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)

        Dim itemXML = DirectCast(gridProductosFactura.ItemSeleccionado, DetalleFacturaExtendido)
        If itemXML Is Nothing Then Return

        PeldenixVentana.Mostrar(New frmPopUpResumenImpuestos With {
                             .listaImpuestosXML = itemXML.Impuestos,
                             .EsImpuestoXML = True
                             }, "Resumen de Impuestos del Item", Me, 350, 650, False, False, 0, SizeToContent.Manual, 0, 0, 0)

    End Sub
    ''' <summary>
    ''' Resets every label and button to the empty state and replaces the invoice and both mapping
    ''' lists with new instances, so a new invoice starts with no leftover mappings.
    ''' </summary>
    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        lbNumeroFactura.Text = "..."
        lbFechaFactura.Text = "..."

        lbNitProveedorFactura.Text = "..."
        lbNITClienteFactura.Text = "..."

        lbRazonSocialProveedorFactura.Text = "..."
        lbRazonSocialClienteFactura.Text = "..."

        lbCUFEFactura.Text = "..."


        lbSubTotalFactura.Text = "$0"
        lbIVAFactura.Text = "$0"
        lbTotalFactura.Text = "$0"
        btnAceptar.IsEnabled = False
        btnBuscarCufe.IsEnabled = True
        btnSeleccionarArchivoXML.IsEnabled = True
        lbTipoCarga.Text = "CUFE :"
        txbRutaCUFEXML.Text = ""
        FacturaXML = New FacturaElectronicaDianXml
        listProductoProvGuardar = New List(Of ProductoProveedor) 'lista para guardar los prodcutos proveedores modificados o agregados por el usuario.
        listaActualProductoProv = New List(Of ProductoProveedor) 'lista que contiene los producto proveedores ya guardados 
        gridProductosFactura.Datos = Nothing
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub btnCopiarCufe_Click(sender As Object, e As RoutedEventArgs)
        If lbCUFEFactura.Text IsNot Nothing Then
            Forms.Clipboard.SetText(lbCUFEFactura.Text.ToString)
        End If
    End Sub
    ''' <summary>
    ''' Grid setup runs first, then products and providers load one after the other behind a loading
    ''' overlay; both lists must be filled before an invoice is loaded for the supplier check and
    ''' the personalization flags to work.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CrearGrillaProductosItemsXml()
        AgregarBotonesGrilla()
        CrearCondicionesGrilla()
        PeldenixCargando.SetCargando(Me, "Cargando Lista de productos...")
        Await CargarDatosProducto()
        PeldenixCargando.SetText("Cargando Proveedores...", Me)
        Await CargarProveedores()
        PeldenixCargando.RemoveCargando(Me)
    End Sub
    ''' <summary>
    ''' Always returns True; on an API error the message is shown and ListaProductos keeps its
    ''' previous value.
    ''' </summary>
    Private Async Function CargarDatosProducto() As Task(Of Boolean)
        Dim resultadoProductos = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, True, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))
        If resultadoProductos.Item1.Resultado = ApiEstado.OK Then
            ListaProductos = resultadoProductos.Item2
        Else
            PeldenixMensaje.Mostrar(resultadoProductos.Item1.DetalleTexto, "Error consultando lista de productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    Private Async Function CargarProveedores() As Task(Of Boolean)
        Dim resultadoProveedores = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing, Nothing))
        If resultadoProveedores.Item1.Resultado = ApiEstado.OK Then
            ListaTerceros = resultadoProveedores.Item2
        Else
            PeldenixMensaje.Mostrar(resultadoProveedores.Item1.DetalleTexto, "Error consultando Proveedores", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Called with the supplier NIT; an error is shown only when the state is Error, and Item2 is
    ''' returned in every case.
    ''' </summary>
    Private Async Function CargarCodigosProveedor(CodPoducto As String) As Task(Of List(Of ProductoProveedor))
        Dim resultadoCodProducto = Await Task.Run(Function() ApiFacturacion.GetProductoProveedor(Nothing, 0, CodPoducto))
        If resultadoCodProducto.Item1.Resultado = ApiEstado.Error Then PeldenixMensaje.Mostrar(resultadoCodProducto.Item1.DetalleTexto, "Error consultando Codigos de proveedor", MessageBoxButton.OK, MessageBoxImage.Error)
        Return resultadoCodProducto.Item2
    End Function
    ''' <summary>
    ''' Stores the CUFE and the raw XML so a later CUFE search can find the invoice in the database
    ''' before asking the DIAN.
    ''' </summary>
    Private Async Function GuardarDocumentoXml() As Task(Of Boolean)
        Dim Documento As New DocumentoXml With {
            .Cufe = FacturaXML.Encabezado.CUFE,
            .ArchivoXml = FacturaXML.ArchivoXml
        }

        PeldenixCargando.SetCargando(Me, "Guardando Documento Xml...")
        Dim result = Await Task.Run(Function() ApiFacturacion.GuardarDocumentoXml(Documento))
        PeldenixCargando.RemoveCargando(Me)
        If result.Resultado = ApiEstado.Error Then
            PeldenixMensaje.Mostrar(result.DetalleTexto, "Error al guardar Documento Xml", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Async Sub, so callers do not wait for it. It stops with a message if the supplier is not a
    ''' registered third party. Otherwise it loads the supplier's saved codes, fills the header,
    ''' binds the grid, stores the XML, and maps lines automatically as locked (puedeModificar
    ''' False).
    ''' </summary>
    Private Async Sub SetXmlAFactura()
        If FacturaXML IsNot Nothing Then
            Dim tercero As String = FacturaXML.Encabezado.ProveedorNIT
            If Not ValidaProveedorExiste(tercero) Then
                PeldenixMensaje.Mostrar($"El NIT o proveedor {tercero}, indicado en la factura XML no se encuentra registrado en el sistema. Cree el proveedor e intente nuevamente.", "No fue posible cargar el archivo XML.", MessageBoxButton.OK, MessageBoxImage.Error)
                Return
            End If

            Try
                PeldenixCargando.SetCargando(Me, "Cargando listado de Proveedores...")
                listaActualProductoProv = Await CargarCodigosProveedor(tercero)
                PeldenixCargando.RemoveCargando(Me)
                ' The displayed IVA is the sum of every tax value on every line, whatever the tax
                ' type; details or tax lists that are Nothing are skipped.
                Dim totalIva = FacturaXML.Detalles.Where(Function(d) d IsNot Nothing AndAlso d.Impuestos IsNot Nothing).SelectMany(Function(d) d.Impuestos).Sum(Function(i) i.ValorImpuesto)
                lbNumeroFactura.Text = FacturaXML.Encabezado.NumeroFactura
                lbFechaFactura.Text = FacturaXML.Encabezado.FechaEmision
                lbCUFEFactura.Text = FacturaXML.Encabezado.CUFE
                lbNitProveedorFactura.Text = tercero
                lbRazonSocialProveedorFactura.Text = FacturaXML.Encabezado.ProveedorRazonSocial
                lbRazonSocialClienteFactura.Text = FacturaXML.Encabezado.ClienteRazonSocial
                lbNITClienteFactura.Text = FacturaXML.Encabezado.ClienteNIT
                lbSubTotalFactura.Text = FacturaXML.Encabezado.Subtotal.ToString("$#,##0.00")
                lbIVAFactura.Text = totalIva.ToString("$#,##0.00")
                lbTotalFactura.Text = FacturaXML.Encabezado.Total.ToString("$#,##0.00")

                gridProductosFactura.Datos = FacturaXML.Detalles

                ' The save result is not used; a failed save only shows its own message, and the
                ' mapping still runs.
                Dim resultado = Await GuardarDocumentoXml()

                ' False marks these automatic mappings as locked, which NoPuedeModificar then
                ' enforces on click.
                MapearCodigosProductos(listaActualProductoProv, False)
            Catch ex As Exception
                PeldenixMensaje.Mostrar(ex.Message, "Error al cargar Xml.", MessageBoxButton.OK, MessageBoxImage.Error)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Looks up the CUFE typed in the text box: first in the database, then in the DIAN if no
    ''' document or no XML content was found. The DIAN result is attached to the found document or
    ''' to a new one.
    ''' </summary>
    Private Async Sub btnBuscarCufe_Click(sender As Object, e As RoutedEventArgs)
        Dim Cufe As String
        lbTipoCarga.Text = "CUFE :"
        Try
            Cufe = txbRutaCUFEXML.Text
            If String.IsNullOrWhiteSpace(Cufe) Then
                PeldenixMensaje.Mostrar("No se envió el codigo cufe", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
                txbRutaCUFEXML.Focus()
                Return
            End If
            Dim Documento As DocumentoXml = Await BuscarCufeGuardadoEnBD(Cufe)
            If Documento Is Nothing OrElse Documento.ArchivoXml Is Nothing Then
                Dim Resultado As Object = Await BuscarCufeEnDian(Cufe)
                If Resultado IsNot Nothing Then
                    If Documento Is Nothing Then Documento = New DocumentoXml With {.Cufe = Cufe}
                    Documento.ArchivoXml = Resultado
                End If
            End If

            ' Documento stays Nothing only when both lookups returned nothing, which leads to the
            ' "not found" message.
            If Documento IsNot Nothing Then
                If FacturaXML.CargarDesdeXML(Documento.ArchivoXml) Then
                    If validarXML() Then
                        ' ArchivoXml is copied onto the invoice so GuardarDocumentoXml in
                        ' SetXmlAFactura stores the same content that was parsed.
                        FacturaXML.ArchivoXml = Documento.ArchivoXml
                        SetXmlAFactura()
                    End If
                End If
            Else
                PeldenixMensaje.Mostrar("No se encontró información del codigo cufe digitado.", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
            End If

        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error al buscar informacion del Cufe", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing on an API error after showing it; otherwise it returns whatever document the
    ''' API gives back, which may also be Nothing.
    ''' </summary>
    Private Async Function BuscarCufeGuardadoEnBD(cufe As String) As Task(Of DocumentoXml)

        PeldenixCargando.SetCargando(Me, "Buscando Información del Cufe en la base de datos...")
        Dim result = Await Task.Run(Function() ApiFacturacion.ConsultarDocumentoXml(cufe))
        PeldenixCargando.RemoveCargando(Me)
        If result.Item1.Resultado = ApiEstado.Error Then
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error al consultar codigo CUFE", MessageBoxButton.OK, MessageBoxImage.Error)
            Return Nothing
        End If
        Return result.Item2

    End Function

    ''' <summary>
    ''' Returns the DIAN response object as is, or Nothing on an error; the caller stores it
    ''' directly as the document's XML.
    ''' </summary>
    Private Async Function BuscarCufeEnDian(cufe As String) As Task(Of Object)

        PeldenixCargando.SetCargando(Me, "Buscando Información del Cufe en la Dian...")
        Dim result = Await Task.Run(Function() ApiFacturacion.ConsultarXmlDian(cufe))
        PeldenixCargando.RemoveCargando(Me)
        If result.Resultado = ApiEstado.Error Then
            PeldenixMensaje.Mostrar(result.DetalleTexto, "Error al consultar codigo CUFE", MessageBoxButton.OK, MessageBoxImage.Error)
            Return Nothing
        End If
        Return result.ObjetoRes

    End Function

    ''' <summary>
    ''' Starts from the line value as cost and decides which invoice taxes become tax records and
    ''' which are added to cost. If the price lookup fails or the line has no taxes, the line value
    ''' is returned with no taxes. If the product has no tax profile, every tax value is added to
    ''' cost.
    ''' </summary>
    Private Async Function ConstruirImpuestos(item As DetalleFacturaExtendido, productoProv As ProductoProveedor) As Task(Of ResultadoImpuestoMovimiento)

        Dim resultado As New ResultadoImpuestoMovimiento With {
            .CostoFinal = item.ValorLinea,
            .Impuestos = New List(Of MovimientoInventarioImpuesto)()
        }

        Dim infoProd As PreciosPresentacion = Nothing
        Dim perfilesConfig As List(Of PerfilImpuestoConfiguracion) = Nothing

        ' A missing emission date falls back to the working date, and a NIT that does not parse
        ' leaves 0, so the price lookup always gets values.
        Dim fechaFactura As Date? = FacturaXML.Encabezado.FechaEmision
        If Not fechaFactura.HasValue Then
            fechaFactura = Parametros.FechaTrabajo
        End If
        Dim nitProveedor As Long = 0
        Long.TryParse(FacturaXML.Encabezado.ProveedorNIT, nitProveedor)

        Dim res As (ApiResponse, PreciosPresentacion) = Await Task.Run(Function() ApiFacturacion.GetPrecioProducto(productoProv.Producto, productoProv.Presentacion, fechaFactura.Value, Parametros.OficinaIngreso.Codigo, nitProveedor, productoProv.Bodega, "CO"))
        If res.Item1.Resultado <> ApiEstado.OK Then
            Return resultado
        End If

        infoProd = res.Item2
        perfilesConfig = infoProd?.ImpuestosConfig?.PerfilImpConfig

        If item.Impuestos Is Nothing Then Return resultado

        If perfilesConfig Is Nothing Then
            resultado.CostoFinal += item.Impuestos.Sum(Function(i) i.ValorImpuesto)
            Return resultado
        End If

        ' Taxes are matched to profiles by percentage only. For example, with a line value of
        ' 100000 and taxes of 19% (19000) and 4% (4000), a profile holding only 19% gives one tax
        ' record of 19000 and a cost of 104000.
        For Each imp In item.Impuestos
            Dim match = perfilesConfig.FirstOrDefault(Function(x) x.Porcentaje = imp.Porcentaje)

            If match Is Nothing Then
                resultado.CostoFinal += imp.ValorImpuesto
            Else
                resultado.Impuestos.Add(New MovimientoInventarioImpuesto With {
                .CodigoImpuesto = match.CodigoTipoImpuesto,
                .ClaseDian = match.TipoIva.ClaseDIAN,
                .ClaseImpuesto = match.Clase,
                .Descripcion = match.NombreImpuesto,
                .FactorAplica = imp.Porcentaje,
                .EsPorcentaje = match.TipoIva.FormaAplica = 0,
                .Valor = imp.ValorImpuesto,
                .Base = imp.BaseImponible
            })
            End If
        Next

        Return resultado
    End Function


    ''' <summary>
    ''' Builds a movement for one invoice line: product and presentation come from the chosen
    ''' mapping, and quantities and descriptions come from the XML line.
    ''' </summary>
    Private Async Function CrearMovimientoInventario(item As DetalleFacturaExtendido, productoProv As ProductoProveedor) As Task(Of MovimientoInventario)
        Dim nuevoMovimiento As New MovimientoInventario()
        nuevoMovimiento.Producto = productoProv.Producto
        nuevoMovimiento.NombreProducto = item.Descripcion
        nuevoMovimiento.ProductoDescripcion = item.Descripcion
        nuevoMovimiento.UnidadPresentacion = item.Cantidad
        nuevoMovimiento.CodigoPresentacion = productoProv.Presentacion
        nuevoMovimiento.CantidadPresentacion = item.Cantidad
        nuevoMovimiento.Cantidad = item.Cantidad
        nuevoMovimiento.Bodega = productoProv.Bodega
        nuevoMovimiento.CC = productoProv.CCosto
        nuevoMovimiento.Municipio = productoProv.Municipio
        nuevoMovimiento.DC = "D"
        ' Nuevo método para crear impuestos
        Dim ResultadoCalculocImp As ResultadoImpuestoMovimiento = Await ConstruirImpuestos(item, productoProv)

        nuevoMovimiento.ImpuestosMovimiento = ResultadoCalculocImp.Impuestos
        ' ValorIva adds up only the taxes that matched a profile; unmatched tax values are already
        ' included in Costo through CostoFinal.
        nuevoMovimiento.ValorIva = ResultadoCalculocImp.Impuestos.Sum(Function(i) i.Valor)
        nuevoMovimiento.Costo = ResultadoCalculocImp.CostoFinal
        Return nuevoMovimiento
    End Function
    ''' <summary>
    ''' Async Sub, so callers do not wait for it. It maps every unmapped detail whose supplier code
    ''' appears in the list, then refreshes the Accept state and the grid. An empty or missing list
    ''' does nothing.
    ''' </summary>
    Private Async Sub MapearCodigosProductos(listaProveedor As List(Of ProductoProveedor), puedeModificar As Boolean)
        If listaProveedor Is Nothing OrElse listaProveedor.Count = 0 Then Return

        Try
            ' With duplicate supplier codes in the list, the first entry for each code wins.
            Dim agrupadosPorCodigoProveedor = listaProveedor.GroupBy(Function(x) x.ListaCodigo).ToDictionary(Function(g) g.Key, Function(g) g.First())

            For Each item In FacturaXML.Detalles
                Dim productoProv As ProductoProveedor = Nothing

                ' Buscar el productoProveedor que coincida con el detalle
                Dim DetallePuedeMapear As Boolean = agrupadosPorCodigoProveedor.TryGetValue(item.CodigoProductoProveedor, productoProv)

                ' Details that already have a movement are never overwritten, so remapping depends
                ' on LimpiarProductoSeleccionado clearing them first.
                If DetallePuedeMapear AndAlso item.MovimientoInv Is Nothing Then

                    ' Movements are built one at a time, each awaiting its own price and tax
                    ' lookup.
                    item.MovimientoInv = Await CrearMovimientoInventario(item, productoProv)

                    item.MovimientoPersonalizado = EsMovimientoPersonalizado(productoProv.Producto)

                    item.PuedeModificar = puedeModificar
                    item.CodigoExternoElegido = productoProv.Producto
                    item.PresentacionElegida = productoProv.Presentacion

                End If

            Next

            ValidarTodosProductosMapeado()
            gridProductosFactura.RefrescarDatos()
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error al tratar de mapear el producto", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Sends the session's new mappings as one JSON array; an error is shown and returns False.
    ''' </summary>
    Private Async Function GuardarProductoProveedor() As Task(Of Boolean)
        Dim jsonProductoProv = JsonConvert.SerializeObject(listProductoProvGuardar)

        PeldenixCargando.SetCargando(Me, "Guardando Lista producto Proveedores...")
        Dim resultado = Await Task.Run(Function() ApiFacturacion.GuardarProductoProveedorProcedimiento(jsonProductoProv))
        PeldenixCargando.RemoveCargando(Me)
        If resultado.Item1.Resultado = ApiEstado.Error Then
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error al guardar Producto Proveedores.", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Reachable only when every line is mapped. The save result is not checked before the document
    ''' is built. Long.Parse relies on the NIT having passed ValidaProveedorExiste during load.
    ''' </summary>
    Private Async Sub btnAceptar_Click(sender As Object, e As RoutedEventArgs)
        If listProductoProvGuardar.Count > 0 Then
            Await GuardarProductoProveedor()
        End If
        Dim DocumentoInv As New DocumentoInventario With {
            .Tercero = Long.Parse(FacturaXML.Encabezado.ProveedorNIT),
            .Factura = FacturaXML.Encabezado.NumeroFactura,
            .FechaFactura = FacturaXML.Encabezado.FechaEmision,
            .Bodega = BodegaDocumento,
            .Movimientos = ArmarMovimientoFactura()
        }
        PeldenixMensaje.Mostrar($"Se importará un total de {DocumentoInv.Movimientos.Count} Movimientos.", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
        ' The DocumentoInventario is returned to the caller through Cerrar; btnSalir_Click passes
        ' Nothing instead.
        PeldenixVentana.Cerrar(DocumentoInv, Me)
    End Sub
End Class
