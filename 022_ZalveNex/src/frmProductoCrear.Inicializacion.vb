' Sets up and resets the product editing form. It builds the column layouts and the context-menu
' remove actions for the presentation, size, sub-product and non-base tax grids, loads the button
' icons, and clears the controls back to their defaults. The form's state lives in ProductoActual
' and PresentacionActual. GetProducto and GetPresentacion copy control values into those same
' instances and return them, so callers get the live objects rather than copies. Removing a
' presentation, size or sub-product calls ApiFacturacion first, then drops the row from
' ProductoActual's matching list and rebinds the grid.
Imports ZalvaBex
Imports AlbeNor
Imports BelneLio
Imports System.ComponentModel
Imports VelraRo
Imports DevExpress.Xpf.Grid
Imports AlbeNor.Util
Imports System.Windows.Threading

Partial Public Class frmProductoCrear
    Inherits UserControl
    Implements IObserver

    ''' <summary>
    ''' Defaults are assigned before InitializeComponent, so they already hold values while the
    ''' designer code runs. The lists start empty rather than Nothing, and every permission flag
    ''' starts True.
    ''' </summary>
    Public Sub New()
        ProductoActual = New Producto
        PresentacionActual = New Presentacion
        LargoCodigosProducto = 6
        ListadoCodigosBarras = New List(Of ProductoCodBarras)
        PuedeCrearProducto = True
        PuedeModificarProducto = True
        PuedeEliminarProducto = True
        PuedeQuitarOpcionControlaSerial = True
        ListaTallas = New List(Of Catalogo)
        ListaCategorias = New List(Of Categorias)
        ListaUnidadMedida = New List(Of UnidadMedida)
        ListaProductos = New List(Of Producto)

        ' Esta llamada es exigida por el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

    End Sub

    ''' <summary>
    ''' Copies the permission flags onto the save and delete buttons and the serial checkbox. Set
    ''' the flags before calling this; later changes to them are not reflected until it runs again.
    ''' </summary>
    Private Sub Transacciones()
        btnGuardar.IsEnabled = PuedeCrearProducto
        btnEliminar.IsEnabled = PuedeEliminarProducto
        chbControlaSerie.IsEnabled = PuedeQuitarOpcionControlaSerial
    End Sub

    ''' <summary>
    ''' Shared, so a search screen can take this layout without an instance. Each call builds a new
    ''' list. Dato names the bound property and Titulo the header, so CantidadFinal is shown as
    ''' Existencia. Only Nombre stretches to fill the width.
    ''' </summary>
    Public Shared Function ColumnasBusquedaProducto() As ListaColumnaGrilla
        Dim listaColumnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "Referencia", .Titulo = "Referencia", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "CantidadFinal", .Titulo = "Existencia", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "NombreMarca", .Titulo = "Marca", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "NombreCategoria", .Titulo = "Categoria", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "CodBarras", .Titulo = "Codigos de Barras", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left}
        }
        Return listaColumnas
    End Function

    ''' <summary>
    ''' Call once per form: each call appends another remove item and another handler to every
    ''' grid's menu. Each item gets its own BitmapImage, even though all three load the same icon.
    ''' </summary>
    Private Sub CrearBotonesGrillas()
        Dim ItemQuitarPres = New DevExpress.Xpf.Bars.BarButtonItem() With {.Content = "Quitar Presentación", .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))}
        AddHandler ItemQuitarPres.ItemClick, AddressOf MenuQuitarPresentacion_ItemClick
        gridPresentaciones.AccionesMenu.Add(ItemQuitarPres)

        Dim ItemQuitarTalla = New DevExpress.Xpf.Bars.BarButtonItem() With {.Content = "Quitar Talla", .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))}
        AddHandler ItemQuitarTalla.ItemClick, AddressOf MenuQuitarTalla_ItemClick
        gridTallas.AccionesMenu.Add(ItemQuitarTalla)


        Dim ItemQuitarSubProducto = New DevExpress.Xpf.Bars.BarButtonItem() With {.Content = "Quitar Producto", .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))}
        AddHandler ItemQuitarSubProducto.ItemClick, AddressOf MenuQuitarSubProducto_ItemClick
        gridSubProductos.AccionesMenu.Add(ItemQuitarSubProducto)
    End Sub

    ''' <summary>
    ''' The menu item and the Delete key both route to the same removal routine, so the
    ''' default-presentation guard applies on both paths.
    ''' </summary>
    Private Sub MenuQuitarPresentacion_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        QuitarPresentacionSeleccionada()
    End Sub

    Private Sub MenuQuitarTalla_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        QuitarTallaSeleccionada()
    End Sub

    Private Sub MenuQuitarSubProducto_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        QuitarSubProductoSeleccionado()
    End Sub

    ''' <summary>
    ''' Does nothing when no row is selected. The default presentation is refused with a message,
    ''' and the product's lists are left untouched.
    ''' </summary>
    Private Sub QuitarPresentacionSeleccionada()
        Dim presentacionEliminar As Presentacion = gridPresentaciones.ItemSeleccionado
        If Not IsNothing(presentacionEliminar) Then
            If Not presentacionEliminar.Predeterminado Then 'se puede eliminar la presentacion no predereminada 
                ' The server deletion comes before the local removal, keyed by the row's own
                ' Producto rather than by the form's current code.
                ApiFacturacion.EliminarPresentacion(presentacionEliminar.CodigoPresentacion, presentacionEliminar.Producto)
                ProductoActual.Presentaciones.Remove(presentacionEliminar)
                ' Clearing Datos first makes the grid see a changed value even though the same
                ' list instance is assigned back.
                gridPresentaciones.Datos = Nothing
                gridPresentaciones.Datos = ProductoActual.Presentaciones
                ' With no presentations left, the barcode and supplier buttons are disabled.
                If ProductoActual.Presentaciones.Count() = 0 Then
                    btnCodigoBarras.IsEnabled = False
                    btnProveedores.IsEnabled = False
                End If
            Else
                PeldenixMensaje.Mostrar("No se Puede Eliminar la Presentación Predeterminada", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Return
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike presentations, any selected size can be removed. The server call is keyed by
    ''' ProductoActual.Codigo, and the local list and grid are then updated the same way.
    ''' </summary>
    Private Sub QuitarTallaSeleccionada()
        Dim TallaEliminar As ProductoTalla = gridTallas.ItemSeleccionado
        If Not IsNothing(TallaEliminar) Then
            ApiFacturacion.EliminarProductoTalla(TallaEliminar.Talla, ProductoActual.Codigo)
            ProductoActual.Tallas.Remove(TallaEliminar)
            gridTallas.Datos = Nothing
            gridTallas.Datos = ProductoActual.Tallas
        End If
    End Sub

    ''' <summary>
    ''' Sub-product rows are Promocion objects. Deletion is keyed by the row's CodigoPromocion and
    ''' CodigoProducto, after which the row is removed from ProductoActual.Promociones and the grid
    ''' is rebound.
    ''' </summary>
    Private Sub QuitarSubProductoSeleccionado()
        Dim SubProductoEliminar As Promocion = gridSubProductos.ItemSeleccionado
        If Not IsNothing(SubProductoEliminar) Then
            ApiFacturacion.EliminarPromocion(SubProductoEliminar.CodigoPromocion, SubProductoEliminar.CodigoProducto)
            ProductoActual.Promociones.Remove(SubProductoEliminar)
            gridSubProductos.Datos = Nothing
            gridSubProductos.Datos = ProductoActual.Promociones
        End If
    End Sub

    ''' <summary>
    ''' Only the Delete key acts; every other key passes through untouched.
    ''' </summary>
    Private Sub GridPresentaciones_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Delete Then
            QuitarPresentacionSeleccionada()
        End If
    End Sub

    Private Sub GridTallas_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Delete Then
            QuitarTallaSeleccionada()
        End If
    End Sub

    ''' <summary>
    ''' The pack URIs are relative and point to icons compiled into the AlbeNor assembly, so a
    ''' renamed resource only fails when the image loads.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnEstadisticas.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Graficar_32x32.png", UriKind.Relative))
        ImgBtnKardex.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/InformeProducto_32x32.png", UriKind.Relative))
        ImgBtnImportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Importar_32x32.png", UriKind.Relative))
        ImgBtnPrecios.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Precios_32x32.png", UriKind.Relative))
        ImgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        ImgBtnUltCompra.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/CajaDinero_32x32.png", UriKind.Relative))
        ImgBtnRepara.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Reparar_32x32.png", UriKind.Relative))


    End Sub

    ''' <summary>
    ''' The Predeterminado column shows the flag that QuitarPresentacionSeleccionada checks before
    ''' it allows a removal. Valor is formatted as currency and right-aligned.
    ''' </summary>
    Private Sub CrearGrillaPresentaciones()
        Dim listaColumnas As New ListaColumnaGrilla From {
        New ColumnaGrilla With {.Dato = "CodigoPresentacion", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
         New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Cant.", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
        New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
        New ColumnaGrilla With {.Dato = "Peso", .Titulo = "Peso", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
        New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
        New ColumnaGrilla With {.Dato = "Predeterminado", .Titulo = "Pred.", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center},
        New ColumnaGrilla With {.Dato = "Activo", .Titulo = "Activo", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center}
        }

        gridPresentaciones.Columnas = listaColumnas

    End Sub

    ''' <summary>
    ''' Talla is the code that QuitarTallaSeleccionada sends to
    ''' ApiFacturacion.EliminarProductoTalla.
    ''' </summary>
    Private Sub CrearGrillaTallasProducto()
        Dim listaColumnas As New ListaColumnaGrilla From {
         New ColumnaGrilla With {.Dato = "Talla", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
         New ColumnaGrilla With {.Dato = "TallaDescripcion", .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True}
        }

        gridTallas.Columnas = listaColumnas
    End Sub

    ''' <summary>
    ''' Rows bound here are the Promocion items from ProductoActual.Promociones. Their
    ''' CodigoProducto is the sub-product's code, shown as Codigo.
    ''' </summary>
    Private Sub CrearGrillaSubProductos()
        Dim listaColumnas As New ListaColumnaGrilla From {
         New ColumnaGrilla With {.Dato = "CodigoProducto", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
         New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
         New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center}
        }

        gridSubProductos.Columnas = listaColumnas
    End Sub


    ''' <summary>
    ''' ValorAplica is the only editable column. GetProducto copies exactly that value, together
    ''' with the row's tax keys, into the product's tax configuration.
    ''' </summary>
    Private Sub CrearGrillaImpuestoNoBase()
        Dim listaColumnas As New ListaColumnaGrilla From {
         New ColumnaGrilla With {.Dato = "CodTipoIva", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
         New ColumnaGrilla With {.Dato = "NombreImpuesto", .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
         New ColumnaGrilla With {.Dato = "TextoFomaAplica", .Titulo = "Forma Aplica", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center},
         New ColumnaGrilla With {.Dato = "ValorAplica", .Titulo = "Valor Aplica", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Editable = True}
        }

        gridImpuestoNoBase.Columnas = listaColumnas
    End Sub

    ''' <summary>
    ''' Pass limpiaCodigo False to keep the typed product code while every other field is reset. The
    ''' product type defaults to P when the license manages inventory and to S otherwise.
    ''' </summary>
    Private Sub LimpiarProducto(Optional limpiaCodigo As Boolean = True)
        If limpiaCodigo Then
            txbProducto.ValordelControl = Nothing
        End If
        If Parametros.ConfiguracionLicencia.ManejaInventario Then
            cbxTipoProducto.ValordelControl = "P"
        Else
            cbxTipoProducto.ValordelControl = "S"
            cbxTipoProducto.IsEnabled = False
        End If

        ' ProductoActual is replaced here, so nothing from the previous product survives into the
        ' next GetProducto call.
        codigoActual = Nothing
        ProductoActual = New Producto
        txbNombreProducto.ValordelControl = Nothing

        chbPedirPrecioPOS.IsChecked = False
        txbDescripcionProducto.ValordelControl = Nothing
        txbReferencia.ValordelControl = Nothing
        cbxEstadoProducto.SelectedValue = "A"

        txbPrecioMinimo.ValordelControl = 0.00D
        txbPrecioMedio.ValordelControl = 0.00D
        txbPrecioMaximo.ValordelControl = 0.00D
        chbIncluyeImpuesto.IsChecked = False
        chbPermiteDecimales.IsChecked = False
        txbUnidadMedida.ValordelControl = Nothing
        txbCategoria.ValordelControl = Nothing
        txbMarca.ValordelControl = Nothing
        txbPerfilImpuestos.ValordelControl = Nothing
        txbImpuestoConsumo.ValordelControl = 0.00D
        ' The detail and personalization panels stay disabled, the price, statistics and kardex
        ' buttons are off, and the repair button is hidden.
        pnlDatosDetalles.IsEnabled = False
        imgProducto.EditValue = Nothing
        cbxTipoProducto.IsEnabled = True
        chbRequiereBalanza.IsChecked = False
        txbPerfilImpuestos.IsEnabled = True
        txbCategoria.IsEnabled = True
        chbControlaIndividualizado.IsChecked = False

        txbControlIndividualizado.ValordelControl = Nothing
        chbControlaTalla.IsChecked = False
        chbControlaSerie.IsChecked = False
        chbControlaLote.IsChecked = False
        txbTalla.ValordelControl = Nothing
        gridTallas.Datos = Nothing
        pnlOpcionesPersonalizacion.IsEnabled = False
        txbSubProducto.ValordelControl = Nothing
        txbCantidadSubProducto.ValordelControl = Nothing
        gridSubProductos.Datos = Nothing

        btnPrecios.IsEnabled = False
        btnEstadisticas.IsEnabled = False
        btnKardex.IsEnabled = False
        btnRepararSecuenciales.Visibility = Visibility.Collapsed
    End Sub

    ''' <summary>
    ''' Pass limpiaGridPresentaciones False to reset only the entry fields and keep the listed rows.
    ''' A fresh PresentacionActual lets GetPresentacion treat the next entry as new when its
    ''' CodigoPresentacion is 0.
    ''' </summary>
    Private Sub LimpiarPresentacion(Optional limpiaGridPresentaciones As Boolean = True)
        PresentacionActual = New Presentacion
        txbDescripcionPresentacion.ValordelControl = Nothing
        txbCantidad.ValordelControl = Nothing
        txbPesoGramos.ValordelControl = Nothing
        txbPrecioVenta.ValordelControl = 0.00D
        chbActivo.IsChecked = True
        chbPredeterminado.IsChecked = False
        pnlDatosPresentaciones.IsEnabled = False
        If limpiaGridPresentaciones Then
            gridPresentaciones.Datos = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Both lists must be reset. GetProducto copies ListadoCodigosBarras only when it is non-empty,
    ''' so an empty form list would otherwise leave the product's old codes in place.
    ''' </summary>
    Private Sub LimpiaCodigosBarra()
        ListadoCodigosBarras = New List(Of ProductoCodBarras)
        ProductoActual.ListaCodigosBarras = New List(Of ProductoCodBarras)
    End Sub


    ''' <summary>
    ''' Hides the panel and empties gridImpuestoNoBase.Datos, so GetProducto reads no rows.
    ''' </summary>
    Private Sub LimpiaImpuestosNoBase()
        pnlDatosImpuestoNoBase.Visibility = Visibility.Collapsed
        gridImpuestoNoBase.Datos = Nothing
    End Sub

    ''' <summary>
    ''' The clearing routines run in sequence, and ProductoActual is replaced last.
    ''' </summary>
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarProducto()
        LimpiarPresentacion()
        LimpiaCodigosBarra()
        LimpiaImpuestosNoBase()
        ' The explicit empty lists let GenerarCodigoPresentacion and the removal routines call
        ' Count and Remove on them.
        ProductoActual = New Producto
        ProductoActual.Presentaciones = New List(Of Presentacion)
        ProductoActual.Promociones = New List(Of Promocion)
        pnlTallas.Visibility = Visibility.Collapsed
        txbProducto.Enfocar()
    End Sub


    ''' <summary>
    ''' Lee los datos del formulario para crear un producto
    ''' </summary>
    Private Function GetProducto() As Producto
        ' Values are written into ProductoActual itself, so any field this method skips keeps what
        ' the loaded product had.
        ProductoActual.Codigo = txbProducto.ValordelControl
        ProductoActual.Nombre = txbNombreProducto.ValordelControl
        ProductoActual.TipoProducto = cbxTipoProducto.ValordelControl
        ProductoActual.NombrePos = txbDescripcionProducto.ValordelControl
        ProductoActual.Referencia = txbReferencia.ValordelControl
        ProductoActual.Estado = cbxEstadoProducto.ValordelControl
        ProductoActual.NumeroNivel = 1
        ProductoActual.PedirPrecioPOS = chbPedirPrecioPOS.IsChecked
        ProductoActual.PrecioIncluyeIva = chbIncluyeImpuesto.IsChecked
        ProductoActual.PermiteCantDecimales = chbPermiteDecimales.IsChecked
        ProductoActual.Individualizado = chbControlaIndividualizado.IsChecked
        ProductoActual.ManejaTallas = chbControlaTalla.IsChecked
        ProductoActual.ManejaSerie = chbControlaSerie.IsChecked
        ProductoActual.ManejaVencimiento = chbControlaLote.IsChecked
        ' A blank or whitespace-only brand is stored as "0", so "  " becomes "0".
        ProductoActual.Marca = If(String.IsNullOrWhiteSpace(txbMarca.ValordelControl), "0", txbMarca.ValordelControl)
        ' TryParse writes 0 into PerfilImpuesto when parsing fails: "12" gives 12, while "abc" or
        ' blank gives 0.
        Integer.TryParse(txbPerfilImpuestos.ValordelControl, ProductoActual.PerfilImpuesto)
        ' Blank category, unit, minimum price and consumption tax are skipped, so ProductoActual
        ' keeps whatever value it already held for them. The middle and maximum prices are never
        ' blank: an erased one reads 0.
        If Not String.IsNullOrWhiteSpace(txbCategoria.ValordelControl) Then
            ProductoActual.Categoria = txbCategoria.ValordelControl
        End If
        If Not String.IsNullOrWhiteSpace(txbUnidadMedida.ValordelControl) Then
            ProductoActual.UnidadMedida = txbUnidadMedida.ValordelControl
        End If

        If Not String.IsNullOrWhiteSpace(txbPrecioMinimo.ValordelControl) Then
            ProductoActual.PrecioMinimo = txbPrecioMinimo.ValordelControl
        End If
        If Not String.IsNullOrWhiteSpace(txbPrecioMedio.ValordelControl) Then
            ProductoActual.PrecioVenta = txbPrecioMedio.ValordelControl
        End If
        If Not String.IsNullOrWhiteSpace(txbPrecioMaximo.ValordelControl) Then
            ProductoActual.PrecioMaximo = txbPrecioMaximo.ValordelControl
        End If
        If Not String.IsNullOrWhiteSpace(txbImpuestoConsumo.ValordelControl) Then
            ProductoActual.VrConsumo = txbImpuestoConsumo.ValordelControl
        End If
        ' When the box is checked but nothing is selected, CodConfigIND keeps its previous value.
        ' Unchecking always stores 0.
        If chbControlaIndividualizado.IsChecked Then
            If Not IsNothing(txbControlIndividualizado.ItemSeleccionado) Then
                ProductoActual.CodConfigIND = txbControlIndividualizado.ValordelControl
            End If
        Else
            ProductoActual.CodConfigIND = 0
        End If
        If Not IsNothing(ListadoCodigosBarras) Then
            If ListadoCodigosBarras.Count > 0 Then
                ProductoActual.ListaCodigosBarras = ListadoCodigosBarras
            End If

        End If

        ' Datos must hold a List(Of ProductoImpuestosConfig) or Nothing, because CType fails on
        ' any other collection type. Nothing, as set by LimpiaImpuestosNoBase, leaves the existing
        ' tax configuration untouched.
        Dim ListaImpuestoNoBase = CType(gridImpuestoNoBase.Datos, List(Of ProductoImpuestosConfig))
        If Not IsNothing(ListaImpuestoNoBase) Then
            If ListaImpuestoNoBase.Count > 0 Then
                ' Clearing happens only when there are rows. For example, two grid rows replace
                ' the old entries with exactly two new ones, while an empty list keeps the old
                ' entries.
                ProductoActual.ConfigImpuestoProducto.Clear()
            End If
            For Each D As ProductoImpuestosConfig In ListaImpuestoNoBase

                ' New objects are built rather than reusing the grid rows, and each one is stamped
                ' with the current product code.
                Dim Impuesto = New ProductoImpuestosConfig With {
                        .CodProducto = ProductoActual.Codigo,
                        .SecuenciaTipoIva = D.SecuenciaTipoIva,
                        .CodTipoIva = D.CodTipoIva,
                         .ValorAplica = D.ValorAplica
                    }
                ProductoActual.ConfigImpuestoProducto.Add(Impuesto)
            Next
        End If

        ' A Byte() value is stored as it is; any other image value goes through
        ' Helpers.toByteArray first.
        If Not IsNothing(imgProducto.EditValue) Then
            If imgProducto.EditValue.GetType Is GetType(Byte()) Then
                ProductoActual.Imagen = imgProducto.EditValue
            Else
                Dim array = Helpers.toByteArray(imgProducto.EditValue)
                ProductoActual.Imagen = array
            End If

        End If


        ' A Secuencial above 0 marks an existing product: 15 gives 0, and 0 gives 1 (new).
        ProductoActual.EsProductoNuevo = If(ProductoActual.Secuencial > 0, 0, 1)
        ProductoActual.RequiereBalanza = chbRequiereBalanza.IsChecked
        Return ProductoActual
    End Function

    ''' <summary>
    ''' Takes the last item's code plus one, not the maximum, so it relies on the list staying in
    ''' ascending order. Codes 1, 2, 5 give 6, and an empty list gives 1.
    ''' </summary>
    Private Function GenerarCodigoPresentacion() As Integer
        If ProductoActual.Presentaciones.Count > 0 Then
            Dim ultimoItem As Presentacion = ProductoActual.Presentaciones.Last
            Return ultimoItem.CodigoPresentacion + 1
        Else
            Return 1
        End If
    End Function

    ''' <summary>
    ''' An edited presentation keeps its code. Only a code of 0 gets a generated one, and the new
    ''' instance's other fields are then overwritten below.
    ''' </summary>
    Private Function GetPresentacion() As Presentacion

        If PresentacionActual.CodigoPresentacion = 0 Then
            Dim Codigo = GenerarCodigoPresentacion()
            PresentacionActual = New Presentacion With {.CodigoPresentacion = Codigo}
        End If

        ' The owner is taken from the product code box rather than from ProductoActual.Codigo.
        PresentacionActual.Producto = txbProducto.ValordelControl
        PresentacionActual.Descripcion = txbDescripcionPresentacion.ValordelControl
        PresentacionActual.Activo = chbActivo.IsChecked
        PresentacionActual.Predeterminado = chbPredeterminado.IsChecked
        PresentacionActual.Cantidad = txbCantidad.ValordelControl
        PresentacionActual.Peso = txbPesoGramos.ValordelControl
        PresentacionActual.Valor = txbPrecioVenta.ValordelControl
        Return PresentacionActual
    End Function
End Class
