' Builds a list of products for shelf stickers and prints it either as report previews or as raw
' ZPL for a label printer. Rows reach the grid in three ways: added one at a time from the
' product/price panel (GetProducto, then AgregarProducto), loaded in bulk from the price-change
' report (CargarDatosGrilla), or re-added when a grid row is edited. Each path ends by rebinding
' gridListaProductos and recomputing the sticker total. UserControl_Loaded must run first, and
' only once, to build the grid and to fill the client, product, barcode and printer lists;
' GetProducto depends on the barcode list from that load. The label path expands each row by its
' Cantidad and builds ZPL through VB file number 1, which ImprimirEnZebra* and ImprimirEtiqueta*
' share.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.IO
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports MelnoLia
Imports AlbeNor
''' <summary>
''' Registers itself with Observable on first load, so UpdateFromObservable can refresh the client
''' and product lookups when they change elsewhere.
''' </summary>
Public Class frmProductoImprimirStickers
    Implements IObserver

    ''' <summary>
    ''' Holds the last list returned by the price-change report API. Once loaded it may be the same
    ''' list instance that is bound to the grid, which is why btnBuscarProdCambianPrecio_Click
    ''' checks identity before appending.
    ''' </summary>
    Private ListaProductosGrilla As List(Of InformeProductosCambianPrecio) = New List(Of InformeProductosCambianPrecio)
    ''' <summary>
    ''' Backs the rows added by hand while the grid had no data; btnLimpiar_Click clears it rather
    ''' than replacing it.
    ''' </summary>
    Private ListaProductosVacia As List(Of InformeProductosCambianPrecio) = New List(Of InformeProductosCambianPrecio)
    ''' <summary>
    ''' The row being assembled by GetProducto. LimpiarProd swaps in a new instance after each add,
    ''' so the object already placed in the grid is not overwritten by the next product.
    ''' </summary>
    Private ProductoCambActual As InformeProductosCambianPrecio = New InformeProductosCambianPrecio
    Private SeleccionImpresora As CodigoNombreTipo
    ''' <summary>
    ''' Set at the end of the first UserControl_Loaded, so later Loaded events neither reload data
    ''' nor add the context menu item again.
    ''' </summary>
    Private CargoForm As Boolean
    ''' <summary>
    ''' Barcode cache loaded once at startup; GetProducto looks entries up by product code and
    ''' presentation.
    ''' </summary>
    Private ListaCodigosBarra As List(Of ProductoCodBarras) = New List(Of ProductoCodBarras)

    ''' <summary>
    ''' The combo offers only these two names. btnImprimirzebra_Click treats the text "Horizontal"
    ''' as horizontal and any other non-empty value as vertical.
    ''' </summary>
    Private Sub CargarOrientaciones()
        Dim listaOrientaciones As List(Of Orientacion) = New List(Of Orientacion) From {
            New Orientacion() With {.Id = 1, .Nombre = "Vertical"},
            New Orientacion() With {.Id = 2, .Nombre = "Horizontal"}
        }

        cbxOrientacionPapel.ItemsSource = listaOrientaciones
    End Sub

    Private Sub CargarImagenesFormulario()
        ' Pack URIs load the icons from resources compiled into the AlbeNor assembly, so the files
        ' must exist there as Resource items.
        ImgBtnAgregar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Agregar_32x32.png", UriKind.Relative))
        ImgBtnImprimirStikers.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnInforme.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Reporte_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        ImgBtnZebra.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ImprimirZebra_32x32.png", UriKind.Relative))
    End Sub


    ''' <summary>
    ''' Each Dato is the property name on InformeProductosCambianPrecio that the column binds to.
    ''' Cantidad is the column the grid keeps focus on (see gridListaProductos_EnfocaColumna), so it
    ''' is the field users edit.
    ''' </summary>
    Private Sub CrearGrillaImprimirSticker()
        Dim listaColumnas As New ListaColumnaGrilla()

        ' Hidden, but kept in the grid's column set.
        listaColumnas.Add(New ColumnaGrilla() With {
                          .Dato = "Lista",
                          .Titulo = "Lista",
                          .TipoDato = TipoDatoGrilla.Numero,
                          .AlineacionHeader = Windows.HorizontalAlignment.Center,
                          .Alineacion = Windows.HorizontalAlignment.Center,
                          .Visible = False})

        listaColumnas.Add(New ColumnaGrilla() With {
                          .Dato = "Producto",
                          .Titulo = "Producto",
                          .TipoDato = TipoDatoGrilla.Texto,
                          .AlineacionHeader = Windows.HorizontalAlignment.Center,
                          .Alineacion = Windows.HorizontalAlignment.Center})

        listaColumnas.Add(New ColumnaGrilla() With {
                          .Dato = "Descripcion",
                          .Titulo = "Presenta",
                          .TipoDato = TipoDatoGrilla.Texto,
                          .AlineacionHeader = Windows.HorizontalAlignment.Left,
                          .Alineacion = Windows.HorizontalAlignment.Left})

        listaColumnas.Add(New ColumnaGrilla() With {
                          .Dato = "Nombre",
                          .Titulo = "Nombre POS",
                          .TipoDato = TipoDatoGrilla.Texto,
                          .AlineacionHeader = Windows.HorizontalAlignment.Center,
                          .Alineacion = Windows.HorizontalAlignment.Left,
                          .AutoAncho = True})

        listaColumnas.Add(New ColumnaGrilla() With {
                          .Dato = "Cantidad",
                          .Titulo = "Cantidad",
                          .TipoDato = TipoDatoGrilla.Numero,
                          .AlineacionHeader = Windows.HorizontalAlignment.Center,
                          .Alineacion = Windows.HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla() With {
                          .Dato = "FechaApli",
                          .Titulo = "Fecha Apli",
                          .TipoDato = TipoDatoGrilla.Fecha,
                          .AlineacionHeader = Windows.HorizontalAlignment.Center,
                          .Alineacion = Windows.HorizontalAlignment.Center})
        ' Shows ValorUnidadCalculado, the same value printed as the large price on the stickers
        ' and used to work out the PUM.
        listaColumnas.Add(New ColumnaGrilla() With {
                          .Dato = "ValorUnidadCalculado",
                          .Titulo = "Precio Venta",
                          .TipoDato = TipoDatoGrilla.Moneda,
                          .AlineacionHeader = Windows.HorizontalAlignment.Center,
                          .Alineacion = Windows.HorizontalAlignment.Right})
        listaColumnas.Add(New ColumnaGrilla() With {
                         .Dato = "CodigoBarras",
                         .Titulo = "Cod Barras",
                         .TipoDato = TipoDatoGrilla.Texto,
                         .AlineacionHeader = Windows.HorizontalAlignment.Center,
                         .Alineacion = Windows.HorizontalAlignment.Center})

        gridListaProductos.Columnas = listaColumnas

    End Sub

    ''' <summary>
    ''' Adapts the shared product/price panel to this screen. Movement, item, warehouse and total
    ''' fields are hidden, while quantity and unit price stay visible, with the price label reading
    ''' "Precio de Venta".
    ''' </summary>
    Private Sub AjustarPanel()
        pnlProductoPrecio.lbFormMovimiento.Visibility = Visibility.Collapsed
        pnlProductoPrecio.btnLimpiarMovimiento1.Visibility = Visibility.Collapsed
        pnlProductoPrecio.txbDetalleItem.Visibility = Visibility.Collapsed
        pnlProductoPrecio.txbBodega.Visibility = Visibility.Collapsed
        pnlProductoPrecio.txbCantidad.Visibility = Visibility.Visible
        pnlProductoPrecio.txbItem.Visibility = Visibility.Collapsed
        pnlProductoPrecio.lbTextoValorTotal.Visibility = Visibility.Collapsed
        pnlProductoPrecio.txbTotal.Visibility = Visibility.Collapsed
        pnlProductoPrecio.btnAgregar.Visibility = Visibility.Collapsed
        pnlProductoPrecio.lbItem.Visibility = Visibility.Collapsed
        pnlProductoPrecio.lbCantidad.Visibility = Visibility.Visible
        pnlProductoPrecio.lbTextoPrecioUnitario.Text = "Precio de Venta"
        pnlProductoPrecio.txbPrecioUnitario.Visibility = Visibility.Visible
        ' Star width lets the price column take all the space left once the other columns
        ' collapse.
        pnlProductoPrecio.colValUnitario.Width = New GridLength(1, GridUnitType.Star)
        pnlProductoPrecio.pnlPresentacion.Visibility = Visibility.Collapsed
    End Sub

    Private Sub gridListaProductos_PresionaBotonExportar(sender As Object, e As CancelEventArgs)
        gridListaProductos.ExportarExcel()
    End Sub

    ''' <summary>
    ''' Both a product and a presentation must be selected in the panel, since their members are
    ''' read directly. The barcode comes from the first ListaCodigosBarra entry that matches both
    ''' product code and presentation. With no match, CodigoBarras keeps whatever the current
    ''' instance already holds.
    ''' </summary>
    Private Function GetProducto()
        Dim ProductoBusq As Producto = pnlProductoPrecio.txbProducto.ItemSeleccionado
        Dim presentBusq As Presentacion = pnlProductoPrecio.cbxPresentacion.SelectedItem

        ProductoCambActual.Producto = ProductoBusq.Codigo
        ProductoCambActual.Descripcion = presentBusq.Descripcion
        ProductoCambActual.FechaApli = txbFechaVentas.ValordelControl
        ProductoCambActual.ValorMedio = pnlProductoPrecio.txbTotal.ValordelControl
        ProductoCambActual.NombreProd = ProductoBusq.Nombre
        ProductoCambActual.Nombre = pnlProductoPrecio.txbNombre.ValordelControl
        ProductoCambActual.Peso = presentBusq.Peso
        ProductoCambActual.Presenta = presentBusq.CodigoPresentacion
        ProductoCambActual.Cantidad = pnlProductoPrecio.txbCantidad.ValordelControl
        ProductoCambActual.ListaPrecio = presentBusq.ListaPrecio
        ' Uses the non-short-circuit And, so both comparisons are evaluated for every cached
        ' entry.
        Dim filtroCodBarras = From c In ListaCodigosBarra Where c.Presentacion = presentBusq.CodigoPresentacion And c.Producto = ProductoBusq.Codigo
        If filtroCodBarras.Count > 0 Then
            ProductoCambActual.CodigoBarras = filtroCodBarras(0).CodigoBarras
        End If

        Return ProductoCambActual
    End Function

    ''' <summary>
    ''' Replacing ProductoCambActual, rather than clearing its fields, matters because the previous
    ''' instance is now a grid row.
    ''' </summary>
    Private Sub LimpiarProd()
        ProductoCambActual = New InformeProductosCambianPrecio()
        pnlProductoPrecio.txbProducto.ValordelControl = Nothing
        pnlProductoPrecio.cbxPresentacion.ValordelControl = Nothing
        pnlProductoPrecio.txbTotal.ValordelControl = "$0.0"
    End Sub

    ''' <summary>
    ''' The client is passed to the panel with document type "VE" only when the client box is
    ''' non-blank; clearing the box leaves the previous Tercero in the panel.
    ''' </summary>
    Private Sub txbTercero_SaleControl(sender As Object, e As EventArgs)
        If Not String.IsNullOrWhiteSpace(txbTercero.ValordelControl) Then
            pnlProductoPrecio.Tercero = txbTercero.ItemSeleccionado
            pnlProductoPrecio.TipoDoc = "VE"
        End If
    End Sub

    ''' <summary>
    ''' Expands the rows into one entry per sticker, then groups up to three entries per ZPL format
    ''' block. Example: A with Cantidad 2 and B with Cantidad 3 give A,A,B,B,B. The first block
    ''' holds A,A,B and the second B,B; its third slot is skipped because contetapa has reached 5.
    ''' </summary>
    Private Sub ImprimirEnZebraHorizontal(RcsEtq As List(Of InformeProductosCambianPrecio))
        ' Any runtime error jumps to Err_ImprimirZebra, which shows Err.Description and closes
        ' file 1 so the number is free for the next run.
        On Error GoTo Err_ImprimirZebra
        Dim Puerto As String
        Puerto = RegistroWindows.Inventario.PuertoImpEtiquetas
        If Trim(Puerto) = "" Then Puerto = "LPT4"
        ' The ZPL is written to a file in the user's temp folder, which is then sent to the
        ' printer chosen in cbxImpresoras.
        Puerto = IO.Path.Combine(IO.Path.GetTempPath(), "Zebra.txt")
        ' An empty list returns before the file is opened, so nothing is printed and no message is
        ' shown.
        If RcsEtq.Count = 0 Then
            Exit Sub
        End If
        ' OpenMode.Output truncates the file, so it holds only this job's ZPL. File number 1 is
        ' also the one ImprimirEtiquetaHorizontal writes to.
        FileOpen(1, Puerto, OpenMode.Output)
        Dim ListaEtiqImprimir As List(Of InformeProductosCambianPrecio) = New List(Of InformeProductosCambianPrecio)
        For Each etq As InformeProductosCambianPrecio In RcsEtq
            ' Convert.ToInt32 turns Cantidad into the repeat count. A zero or negative quantity
            ' adds no stickers, and a fractional one is rounded to the nearest whole number, with
            ' halves going to even.
            For i = 1 To Convert.ToInt32(etq.Cantidad)
                ListaEtiqImprimir.Add(etq)
            Next
        Next
        Dim contEtiquetas As Integer = ListaEtiqImprimir.Count
        Dim contetapa As Integer = 0
        Do While contetapa < contEtiquetas
            ' Print writes each string without a line break, so the commands run together and ZPL
            ' tells them apart by the caret prefix. ^PW559 and ^LL0332 set the width and length of
            ' this block in dots.
            Print(1, "^XA")
            Print(1, "^PW559")
            Print(1, "^LL0332")
            Print(1, "^LS0")

            ' z counts the slots within a block; the inner check stops partway through a block
            ' once the last sticker has been written.
            For z = 0 To 2
                If contetapa < contEtiquetas Then
                    Call ImprimirEtiquetaHorizontal(1, ListaEtiqImprimir(contetapa), z)
                    contetapa += 1
                End If
            Next
            ' ^PQ1 prints one copy of the block and ^XZ ends it.
            Print(1, "^PQ1,0,1,Y^XZ")
        Loop
        ' Closing before File.ReadAllText flushes the buffered output, so the whole job is read
        ' back.
        FileClose(1)
        ' Without a selected printer nothing is sent; the message appears after the file has
        ' already been written.
        If Not IsNothing(cbxImpresoras.ValordelControl) Then
            RawPrinterHelper.SendStringToPrinter(cbxImpresoras.ValordelControl, File.ReadAllText(Puerto))
        Else
            PeldenixMensaje.Mostrar("Seleccione una impresora para poder imprimir", "Error al Imprimir en ZPL:")
        End If
        Exit Sub
Err_ImprimirZebra:
        PeldenixMensaje.Mostrar($"Error al Imprimir en ZPL: {Err.Description}")
        FileClose(1)
    End Sub

    ''' <summary>
    ''' Same flow as ImprimirEnZebraHorizontal, but each block is 839 by 480 dots and holds up to
    ''' three stickers side by side. ImprimirEtiquetaVertical offsets each sticker according to its
    ''' slot z.
    ''' </summary>
    Private Sub ImprimirEnZebraVertical(RcsEtq As List(Of InformeProductosCambianPrecio))
        On Error GoTo Err_ImprimirZebra
        Dim Puerto As String
        Puerto = RegistroWindows.Inventario.PuertoImpEtiquetas
        If Trim(Puerto) = "" Then Puerto = "LPT4"
        ' The ZPL is written to a file in the user's temp folder, which is then sent to the
        ' printer chosen in cbxImpresoras.
        Puerto = IO.Path.Combine(IO.Path.GetTempPath(), "Zebra.txt")
        If RcsEtq.Count = 0 Then
            Exit Sub
        End If
        FileOpen(1, Puerto, OpenMode.Output)

        Dim ListaEtiqImprimir As List(Of InformeProductosCambianPrecio) = New List(Of InformeProductosCambianPrecio)
        For Each etq As InformeProductosCambianPrecio In RcsEtq
            For i = 1 To Convert.ToInt32(etq.Cantidad)
                ListaEtiqImprimir.Add(etq)
            Next
        Next
        Dim contEtiquetas As Integer = ListaEtiqImprimir.Count
        Dim contetapa As Integer = 0
        Do While contetapa < contEtiquetas
            Print(1, "^XA")
            Print(1, "^PW839")
            Print(1, "^LL0480")
            Print(1, "^LS0")

            For z = 0 To 2
                If contetapa < contEtiquetas Then
                    ' z selects the horizontal offset: 0, 279 or 558 dots.
                    Call ImprimirEtiquetaVertical(1, ListaEtiqImprimir(contetapa), z)
                    contetapa += 1
                End If
            Next
            Print(1, "^PQ1,0,1,Y^XZ")
        Loop
        FileClose(1)
        If Not IsNothing(cbxImpresoras.ValordelControl) Then
            RawPrinterHelper.SendStringToPrinter(cbxImpresoras.ValordelControl, File.ReadAllText(Puerto))
        Else
            PeldenixMensaje.Mostrar("Seleccione una impresora para poder imprimir", "Error al Imprimir en ZPL:")
        End If
        Exit Sub
Err_ImprimirZebra:
        PeldenixMensaje.Mostrar($"Error al Imprimir en ZPL: {Err.Description}")
        FileClose(1)
    End Sub

    ''' <summary>
    ''' Writes a complete format of its own (^XA through ^XZ) inside the enclosing block; ^MMT
    ''' selects tear-off mode and ^FWN sets normal field orientation. Name and presentation sit at
    ''' the top, the price is centred in a 444-dot field block (^FB...,C), and PLU and PUM run along
    ''' the bottom.
    ''' </summary>
    Private Sub ImprimirEtiquetaHorizontal(FileNum As Integer, etq As InformeProductosCambianPrecio, posicion As Integer)
        Dim PosX As Integer = 0

        Print(FileNum, "^FWN")
        Print(FileNum, "^XA")
        Print(FileNum, "^MMT")
        Print(FileNum, "^PW559")
        Print(FileNum, "^LL0332")
        Print(FileNum, "^LS0")
        Print(FileNum, $"^FT24,56^A0N,28,28^FH\^FD{etq.Nombre}^FS")
        Print(FileNum, $"^FT24,93^A0N,28,28^FH\^FD{etq.Descripcion}^FS")
        ' ^BY sets module width 2 and bar height 52. ^BCN is a Code 128 barcode with its readable
        ' line printed below.
        Print(FileNum, "^BY2,3,52^FT305,292^BCN,,Y,N")
        ' ">;" starts the Code 128 symbol in subset C, which encodes digits in pairs.
        Print(FileNum, $"^FD>;{etq.CodigoBarras}^FS")
        ' With zero decimals FormatCurrency rounds, so 4999.6 prints as 5,000 in the current
        ' culture's currency format.
        Print(FileNum, $"^FT68 ,205^A0N,113,112^FB444,1,0,C^FH\^FD{FormatCurrency(etq.ValorUnidadCalculado, 0)}^FS")
        Print(FileNum, $"^FT24 ,262^A0N,27,26^FH\^FDPLU: {etq.Producto}^FS")
        ' PUM is a unit price: per gram when Peso is positive, otherwise per Presenta unit.
        ' Example: price 5000 with Peso 250 gives 20 per Grm; with Peso 0 and Presenta 6 it gives
        ' 833.33, printed as 833.
        Dim PUM As String = If(etq.Peso > 0, $"PUM : {FormatCurrency(etq.ValorUnidadCalculado / etq.Peso, 0)} / Grm", $"PUM : {FormatCurrency(etq.ValorUnidadCalculado / etq.Presenta, 0)} / Unid")
        Print(FileNum, $"^FT24,299^A0N,27,26^FH\^FD{PUM}^FS")
        Print(FileNum, "^PQ1,0,1,Y^XZ")
    End Sub

    Private Sub ImprimirEtiquetaVertical(FileNum As Integer, etq As InformeProductosCambianPrecio, posicion As Integer)
        ' Slot offsets in dots place three stickers across the 839-dot width. For example, slot 1
        ' puts the price at x 181+279 = 460.
        Dim PosicionArr As Integer() = New Integer() {0, 279, 558}
        Dim PosX As Integer = PosicionArr(posicion)

        ' ^BEB is an EAN-13 barcode rotated to read bottom to top, matching the rotated ^A0B text
        ' fields below.
        Print(FileNum, $"^BY2,2,28^FT{234 + PosX},228^BEB,,Y,N")
        Print(FileNum, $"^FD{etq.CodigoBarras}^FS")
        ' A fixed heading line, in normal orientation, across the top of each sticker.
        Print(FileNum, $"^FT{30 + PosX},22^A0N,14,14^FH\^FD Comercial Ejemplo Ltda.^FS")
        Print(FileNum, $"^FT{(181 + PosX)},475^A0B,125,110^FH\^FD{FormatCurrency(etq.ValorUnidadCalculado, 0)}^FS")
        Print(FileNum, $"^FT{(258 + PosX)},450^A0B,23,24^FH\^FD PLU : {etq.Producto}^FS")
        Print(FileNum, $"^FT{(45 + PosX)},475^A0B,36,30^FH\^FD{etq.Nombre}^FS")
        Print(FileNum, $"^FT{(77 + PosX)},475^A0B,36,30^FH\^FD{etq.Descripcion}^FS")
        ' Same PUM rule as on the horizontal label; the extra FormatCurrency arguments request a
        ' leading digit and digit grouping.
        Dim PUM As String = If(etq.Peso > 0, $"PUM : {FormatCurrency(etq.ValorUnidadCalculado / etq.Peso, 0, True, , True)} / Grm", $"PUM : {FormatCurrency(etq.ValorUnidadCalculado / etq.Presenta, 0, True, , True)} / Unid")
        Print(FileNum, $"^FT{(229 + PosX)},450^A0B,23,24^FH\^FD{PUM}^FS")
    End Sub

    ''' <summary>
    ''' Sums Cantidad over every row bound to the grid, whether filtered or not. Example: rows with
    ''' 2 and 3 show 5, and no data shows 0. Datos must be a List(Of InformeProductosCambianPrecio)
    ''' for the CType to succeed.
    ''' </summary>
    Private Sub CalcularTotalCantidadStickers()
        If Not IsNothing(gridListaProductos.Datos) Then
            Dim TotalStickers As Integer = 0
            Dim ListaProds As List(Of InformeProductosCambianPrecio) = CType(gridListaProductos.Datos, List(Of InformeProductosCambianPrecio))
            TotalStickers = Convert.ToInt32(ListaProds.Sum(Function(s) s.Cantidad))
            lbTotalStickers.Text = CStr(TotalStickers)
        Else
            lbTotalStickers.Text = "0"
        End If
    End Sub

    ''' <summary>
    ''' Requires a product code and a nonzero total before building the row. LimpiarProd runs on
    ''' every path, so a rejected entry is cleared as well.
    ''' </summary>
    Private Sub btnAgregarProducto_Click(sender As Object, e As RoutedEventArgs)
        If String.IsNullOrWhiteSpace(pnlProductoPrecio.txbProducto.ValordelControl) Then
            PeldenixMensaje.Mostrar("Debe Digitar el Código del producto o Presione F5 para Buscar ", "Error", MessageBoxButton.OK, MessageBoxImage.Asterisk)
            pnlProductoPrecio.txbProducto.Enfocar()
        Else
            If pnlProductoPrecio.txbTotal.ValordelControl = 0 Then
                PeldenixMensaje.Mostrar("El Precio de Venta debe ser Superior A Cero (0) ", "Error", MessageBoxButton.OK, MessageBoxImage.Asterisk)
                pnlProductoPrecio.txbProducto.Enfocar()
            Else
                Dim producto = GetProducto()
                AgregarProducto(producto)
            End If
        End If
        LimpiarProd()
    End Sub

    ''' <summary>
    ''' After a Yes, removes the row from whichever list backs the grid and rebinds the grid; the
    ''' total is recomputed even when the user answers No.
    ''' </summary>
    Private Sub QuitarItem(producto As InformeProductosCambianPrecio)
        If Not IsNothing(producto) Then
            Dim Respuesta = PeldenixMensaje.Mostrar("¿Está Seguro que Quiere eliminar el item Seleccionado?", "Confirmación", MessageBoxButton.YesNo, MessageBoxImage.Question)
            If Respuesta = MessageBoxResult.Yes Then
                If IsNothing(ListaProductosGrilla) Then
                    If ListaProductosVacia.Count > 0 Then
                        Dim Indice As Integer = ListaProductosVacia.IndexOf(producto)
                        ListaProductosVacia.RemoveAt(Indice)
                    End If
                    ' Setting Datos to Nothing first means that reassigning the same list instance
                    ' registers as a change to the grid.
                    gridListaProductos.Datos = Nothing
                    gridListaProductos.Datos = ListaProductosVacia
                Else
                    Dim listaDatosTmp = gridListaProductos.Datos
                    Dim Indice = listaDatosTmp.IndexOf(producto)
                    listaDatosTmp.RemoveAt(Indice)
                    gridListaProductos.Datos = Nothing
                    gridListaProductos.Datos = listaDatosTmp
                End If
            End If
        End If
        CalcularTotalCantidadStickers()
    End Sub

    Private Sub QuitarItem_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        Dim itemSeleccionado As InformeProductosCambianPrecio = gridListaProductos.ItemSeleccionado
        QuitarItem(itemSeleccionado)
    End Sub

    ''' <summary>
    ''' Returns the screen to its starting state: the date goes back to the office sales date, and
    ''' all three print buttons stay disabled until rows exist again.
    ''' </summary>
    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarProd()
        txbTercero.ValordelControl = Nothing
        gridListaProductos.Datos = Nothing
        ListaProductosVacia.Clear()
        txbTercero.Enfocar()
        btnImprimirStickers.IsEnabled = False
        btnInforme.IsEnabled = False
        btnImprimirzebra.IsEnabled = False
        txbFechaVentas.ValordelControl = Parametros.OficinaIngreso.FechaVentas.ToShortDateString()
        CalcularTotalCantidadStickers()
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        Call PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' With no grid data, the row goes to the top of ListaProductosVacia; otherwise the list behind
    ''' the grid is used. A row the list already contains (by the type's Equals) is removed and
    ''' reinserted at the same index, so an edited row keeps its place. A new row goes to index 0,
    ''' so the latest addition appears first.
    ''' </summary>
    Private Sub AgregarProducto(ProdActual As InformeProductosCambianPrecio)
        If IsNothing(gridListaProductos.Datos) Then
            ListaProductosVacia.Insert(0, ProdActual)
            gridListaProductos.Datos = Nothing
            gridListaProductos.Datos = ListaProductosVacia
        Else
            If IsNothing(ListaProductosGrilla) Then
                ' If ListaProductosVacia is empty at this point, nothing is inserted and only the
                ' grid is rebound.
                If ListaProductosVacia.Count > 0 Then
                    If ListaProductosVacia.Contains(ProdActual) Then
                        Dim IndiceProd As Integer = ListaProductosVacia.IndexOf(ProdActual)
                        ListaProductosVacia.RemoveAt(IndiceProd)
                        ListaProductosVacia.Insert(IndiceProd, ProdActual)
                    Else
                        ListaProductosVacia.Insert(0, ProdActual)
                    End If
                End If
                gridListaProductos.Datos = Nothing
                gridListaProductos.Datos = ListaProductosVacia
            Else
                Dim listaDatosTmp As List(Of InformeProductosCambianPrecio) = CType(gridListaProductos.Datos, List(Of InformeProductosCambianPrecio))
                If listaDatosTmp.Contains(ProdActual) Then
                    Dim indiceProd = listaDatosTmp.IndexOf(ProdActual)
                    listaDatosTmp.RemoveAt(indiceProd)
                    listaDatosTmp.Insert(indiceProd, ProdActual)
                Else
                    listaDatosTmp.Insert(0, ProdActual)
                End If
                gridListaProductos.Datos = Nothing
                gridListaProductos.Datos = listaDatosTmp
            End If
        End If
        ' Any completed add enables the print and report buttons.
        btnImprimirStickers.IsEnabled = True
        btnInforme.IsEnabled = True
        btnImprimirzebra.IsEnabled = True
        CalcularTotalCantidadStickers()
    End Sub

    ''' <summary>
    ''' e.Row is the edited object itself, so AgregarProducto finds it in the list, keeps its
    ''' position, rebinds and refreshes the total.
    ''' </summary>
    Private Sub gridListaProductos_EditaValorFila(sender As Object, e As DevExpress.Xpf.Grid.RowEventArgs)
        Dim itemEditado As InformeProductosCambianPrecio = e.Row
        AgregarProducto(itemEditado)
    End Sub

    ''' <summary>
    ''' Forces focus back to Cantidad, so keyboard navigation never settles on another column.
    ''' </summary>
    Private Sub gridListaProductos_EnfocaColumna(sender As Object, e As DevExpress.Xpf.Grid.FocusedColumnChangedEventArgs)
        If e.NewColumn.FieldName <> "Cantidad" Then
            gridListaProductos.EnfocarColumna("Cantidad")
        End If
    End Sub

    ''' <summary>
    ''' Enter moves to the next row while staying on Cantidad, allowing quick entry down the list.
    ''' </summary>
    Private Sub gridListaProductos_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            gridListaProductos.EnfocarSiguienteItem()
        End If
    End Sub

    ''' <summary>
    ''' The Enter handler for txbCantidad is attached here, once the panel's inner controls exist.
    ''' </summary>
    Private Sub pnlProductoPrecio_Loaded(sender As Object, e As RoutedEventArgs)
        pnlProductoPrecio.txbTotal.Visibility = Visibility.Collapsed
        AddHandler pnlProductoPrecio.txbCantidad.PresionaTecla, AddressOf TxbCantidad_PresionaTecla
    End Sub
    Private Sub TxbCantidad_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            ' Moves focus to the add button, so a second Enter adds the product.
            Helpers.EnfocarControlAsync(btnAgregarProducto)
        End If
    End Sub

    ''' <summary>
    ''' Prints only the rows that pass the grid's current filter. With no grid data the click does
    ''' nothing; without an orientation a message is shown.
    ''' </summary>
    Private Sub btnImprimirzebra_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(gridListaProductos.Datos) Then
            Dim listaImprimir As List(Of InformeProductosCambianPrecio) = gridListaProductos.GetDatosFiltrados(Of InformeProductosCambianPrecio)()
            If Not String.IsNullOrWhiteSpace(cbxOrientacionPapel.ValordelControl) Then
                If cbxOrientacionPapel.ValordelControl = "Horizontal" Then
                    ImprimirEnZebraHorizontal(listaImprimir)
                Else
                    ImprimirEnZebraVertical(listaImprimir)
                End If
            Else
                PeldenixMensaje.Mostrar("Debe seleccionar una orientación de papel antes de imprimir.", "Error")
            End If
        End If

    End Sub


#Region "Clientes"

    ''' <summary>
    ''' Runs the API call off the UI thread. The client list is replaced only when the call succeeds
    ''' and returns rows, and True is returned in every case, so callers cannot tell success from
    ''' failure.
    ''' </summary>
    Private Async Function CargarClientes() As Task(Of Boolean)

        Dim RespuestaClientes = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing))
        If RespuestaClientes.Item1.Resultado = ApiEstado.Ok Then
            If RespuestaClientes.Item2.Count > 0 Then
                txbTercero.ListaDatos = RespuestaClientes.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(RespuestaClientes.Item1.DetalleTexto(), "Error consultando Clientes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

#End Region

    ''' <summary>
    ''' A successful but empty result is reported in a message and leaves the product lookup list as
    ''' it was.
    ''' </summary>
    Private Async Function CargarListaProductos() As Task(Of Boolean)
        Dim product = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, Nothing, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))
        If product.Item1.Resultado = ApiEstado.Ok Then
            If product.Item2.Count > 0 Then
                pnlProductoPrecio.txbProducto.ListaDatos = product.Item2
            Else
                PeldenixMensaje.Mostrar(product.Item1.DetalleTexto(), "No existen Los Productos", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar(product.Item1.DetalleTexto(), "Error Cargando la lista de Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function


    ''' <summary>
    ''' Fetches the price-change report, optionally for one product, and prepares every row: a
    ''' missing FechaApli gets the form's date and Cantidad is set to the panel's quantity. Example:
    ''' quantity 3 with 10 rows gives 30 stickers. On API failure a message is shown and the
    ''' previous ListaProductosGrilla is returned as it was.
    ''' </summary>
    Private Async Function CargarDatosGrilla(Optional codProd As String = Nothing) As Task(Of List(Of InformeProductosCambianPrecio))
        ' Read before the await, so rows get the date shown when the search started.
        Dim FechaVentas = txbFechaVentas.ValordelControl
        Dim Respuesta = Await Task.Run(Function() ApiFacturacion.GetInformeProdCambiaPrecio(codProd, Nothing))
        If Respuesta.Item1.Resultado = ApiEstado.Ok Then
            ListaProductosGrilla = Respuesta.Item2
            If ListaProductosGrilla.Count > 0 Then
                For Each prod In ListaProductosGrilla
                    If IsNothing(prod.FechaApli) Then
                        prod.FechaApli = FechaVentas
                    End If
                    prod.Cantidad = pnlProductoPrecio.txbCantidad.ValordelControl
                Next
            Else
                gridListaProductos.Datos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto(), "Error Cargando la lista de Productos ", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return ListaProductosGrilla
    End Function
    ''' <summary>
    ''' When the grid already has rows, the fetched rows are appended to the bound list. Otherwise
    ''' the fetched list becomes the grid's data and the print buttons are enabled.
    ''' </summary>
    Private Async Sub btnBuscarProdCambianPrecio_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(gridListaProductos.Datos) Then
            Dim listaActual As List(Of InformeProductosCambianPrecio) = CType(gridListaProductos.Datos, List(Of InformeProductosCambianPrecio))
            Dim prod = Await CargarDatosGrilla()
            ' On API failure CargarDatosGrilla returns the old ListaProductosGrilla, which may be
            ' this same bound list. The identity check stops that list from being appended to
            ' itself, which would double every row.
            If prod IsNot listaActual Then listaActual.AddRange(prod)
            gridListaProductos.Datos = Nothing
            gridListaProductos.Datos = listaActual
        Else
            Await CargarDatosGrilla()
            gridListaProductos.Datos = ListaProductosGrilla
            btnImprimirStickers.IsEnabled = True
            btnInforme.IsEnabled = True
            btnImprimirzebra.IsEnabled = True
        End If
        CalcularTotalCantidadStickers()
    End Sub


    ''' <summary>
    ''' Resets the cache before the call, so a failed call leaves it empty rather than stale, and
    ''' GetProducto then assigns no barcode to new rows.
    ''' </summary>
    Private Async Function CargarCodbarras() As Task(Of Boolean)
        ListaCodigosBarra = New List(Of ProductoCodBarras)
        Dim Respuesta = Await Task.Run(Function() ApiFacturacion.GetProductoCodBarras(Nothing, Nothing, 0))
        If Respuesta.Item1.Resultado = ApiEstado.Ok Then
            ListaCodigosBarra = Respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto(), "Error consultando Codigo de Barras", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' The summary report uses all bound rows, while the sticker print uses only filtered ones. The
    ''' report is built off the UI thread behind a loading overlay, which is removed before the
    ''' preview opens.
    ''' </summary>
    Private Async Sub btnInforme_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(gridListaProductos.Datos) Then
            Dim listaInforme = gridListaProductos.Datos
            PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
            Dim Doc As DevExpress.XtraReports.UI.XtraReport = Await Task.Run(Function() ReportControllerFacturacion.GetRptInformeProductosCambianPrecio(Parametros.GetReportSesion(), listaInforme))
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(Doc)
        End If
    End Sub

    Private Async Sub btnImprimirStickers_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(gridListaProductos.Datos) Then
            ' Filtered rows only, matching the ZPL path.
            Dim listaStickers As List(Of InformeProductosCambianPrecio) = gridListaProductos.GetDatosFiltrados(Of InformeProductosCambianPrecio)()
            PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
            Dim Doc As DevExpress.XtraReports.UI.XtraReport = Await Task.Run(Function() ReportControllerFacturacion.GetRptImprimirStickers(listaStickers))
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(Doc)
        End If
    End Sub

    ''' <summary>
    ''' Runs only once, because CargoForm blocks repeats. The loads run in sequence behind one
    ''' overlay whose text changes at each step. The barcode cache must be filled before products
    ''' are added, since GetProducto reads it.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)



        If Not CargoForm Then
            Me.txbFechaVentas.ValordelControl = Parametros.OficinaIngreso.FechaVentas.ToShortDateString()
            CargarImagenesFormulario()
            CrearGrillaImprimirSticker()
            CargarOrientaciones()
            AjustarPanel()
            PeldenixCargando.SetCargando(Me, "Cargando Lista de Clientes...")
            Await CargarClientes()
            PeldenixCargando.SetText("Cargando Lista de productos...", Me)
            Await CargarListaProductos()
            PeldenixCargando.SetText("Cargando Lista de Codigo de Presentaciones...", Me)
            Await CargarCodbarras()
            PeldenixCargando.RemoveCargando(Me)
            pnlProductoPrecio.TipoDoc = "VE"
            btnImprimirStickers.IsEnabled = False
            btnInforme.IsEnabled = False
            btnImprimirzebra.IsEnabled = False
            Dim listaImpresoras As List(Of CodigoNombreTipo) = New List(Of CodigoNombreTipo)
            ' Codigo is a 1-based counter in enumeration order; for example, the first installed
            ' printer gets 1.
            For Each prn As String In PrinterSettings.InstalledPrinters
                listaImpresoras.Add(New CodigoNombreTipo() With {.Codigo = listaImpresoras.Count + 1, .Nombre = prn})
            Next

            cbxImpresoras.ItemsSource = listaImpresoras

            Dim menuQuitarItem As New DevExpress.Xpf.Bars.BarButtonItem
            menuQuitarItem.Content = "Quitar Item"
            menuQuitarItem.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
            AddHandler menuQuitarItem.ItemClick, AddressOf QuitarItem_ItemClick

            ' From this point UpdateFromObservable receives notifications for this form.
            Observable.Attach(Me)
            gridListaProductos.AccionesMenu.Add(menuQuitarItem)


            pnlProductoPrecio.txbProducto.Enfocar()
            CargoForm = True
        End If


    End Sub

    ''' <summary>
    ''' Refreshes only the client or product lookup lists. Other event types are ignored, and grid
    ''' rows are left as they are.
    ''' </summary>
    Public Overloads Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarClientes()
            Case TiposEventosObservables.ActualizarProductos
                Await CargarListaProductos()
        End Select
    End Sub
End Class
