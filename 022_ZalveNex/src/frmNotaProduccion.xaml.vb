' Builds and saves a production note as one inventory document: the consumed items (movements with
' DC "C"), the generated products (DC "D") and extra cost concepts (Otros) all live in
' DocumentoActual. Consumed items come in through the shared pnlMovimiento panel, while generated
' products and concepts are entered in this form's own fields. Each add, edit or removal rebuilds
' the affected grid and then calls CalcularTotales and CalcularCostoProductoGenerado, so TotalSale
' and TotalEntra always follow the lists. On first load the user must pick a comprobante before
' warehouses, products and concepts are fetched and the form subscribes to observable updates.
' Saving requires the two totals to match exactly, posts the document, previews its report and
' resets the form.
Imports System.ComponentModel
Imports System.Windows
Imports DevExpress.Xpf.Bars
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports MelnoLia
Imports AlbeNor

Partial Public Class frmNotaProduccion
    Implements IObserver

    ''' <summary>
    ''' Holds the movements of both grids and the concept list.
    ''' pnlMovimiento.ControlDocumento.ListaMovimientos must point at this object's Movimientos, so
    ''' SetDocumento and LimpiarFormulario re-point it each time they replace the document.
    ''' </summary>
    Private DocumentoActual As New DocumentoInventario
    ''' <summary>
    ''' Generated-product movement being built or edited. GetProductoGenerado writes the input
    ''' fields into this same instance, so after a grid row is selected for editing, that row's
    ''' object is filled in place and then put back at its position.
    ''' </summary>
    Private ProductoGeneradoActual As New MovimientoInventario
    ''' <summary>
    ''' Concept last selected in gridConceptos. It is used only to find the position to replace
    ''' while editing; GetConcepto always builds a fresh object.
    ''' </summary>
    Private ConceptoActual As New DocumentoOtros

    ''' <summary>
    ''' Each flag starts as True and carries a PermisoSistema attribute naming a permission. In this
    ''' class they are only read: by Transacciones and, for modifications, by btnGuardar_Click.
    ''' </summary>
    <PermisoSistema(Permiso.Buscar_NotaProduccion)>
    Private ReadOnly PuedeBuscarNota As Boolean = True

    <PermisoSistema(Permiso.Guardar_Nota_produccion)>
    Private ReadOnly PuedeGuardarNota As Boolean = True

    <PermisoSistema(Permiso.Modificar_NotaProduccion)>
    Private ReadOnly PuedeModificarNota As Boolean = True

    <PermisoSistema(Permiso.Imprimir_NotaProduccion)>
    Private ReadOnly PuedeImprimirNota As Boolean = True

    ''' <summary>
    ''' Runs once at load. SetDocumento and LimpiarFormulario later set btnImprimir.IsEnabled
    ''' directly, replacing the value given here.
    ''' </summary>
    Private Sub Transacciones()
        'Acciones Documento

        btnGuardar.IsEnabled = PuedeGuardarNota
        btnImprimir.IsEnabled = PuedeImprimirNota
        btnBuscar.IsEnabled = PuedeBuscarNota
    End Sub
    ''' <summary>
    ''' Set to True only at the end of a successful UserControl_Loaded, so a repeated Loaded event
    ''' does not rebuild the grids, add duplicate menu buttons or ask for a comprobante again.
    ''' </summary>
    Private CargoForm As Boolean = False
    ''' <summary>
    ''' Chosen in SeleccionarComprobante and refreshed by MostrarDatosComp(True). It supplies the
    ''' type, id and next number that GetDocumento copies into new documents.
    ''' </summary>
    Private Property ComprobanteActual As Comprobante

    ''' <summary>
    ''' Relative pack URIs that load the button icons from the AlbeNor assembly resources.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnImprimir.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each Dato names a MovimientoInventario property bound to the column. Item is filled by the
    ''' per-kind renumbering in SetDocumento and QuitarMovimiento, so this grid always counts from
    ''' 1.
    ''' </summary>
    Private Sub CrearGrillaProductosProduccion()
        Dim columnas = New ListaColumnaGrilla From {
               New ColumnaGrilla With {.Dato = "Item", .Titulo = "Item", .TipoDato = TipoDatoGrilla.numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
               New ColumnaGrilla With {.Dato = "Bodega", .Titulo = "Bodega", .TipoDato = TipoDatoGrilla.numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
               New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center},
               New ColumnaGrilla With {.Dato = "ProductoDescripcion", .Titulo = "Nombre Producto", .TipoDato = TipoDatoGrilla.texto,
                   .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
               New ColumnaGrilla With {.Dato = "CantidadPresentacion", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
               New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
               New ColumnaGrilla With {.Dato = "ValorIva", .Titulo = "Impuestos", .TipoDato = TipoDatoGrilla.moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
               New ColumnaGrilla With {.Dato = "ValorTotal", .Titulo = "Total", .TipoDato = TipoDatoGrilla.moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right}
            }

        gridProductosProduccion.Columnas = columnas
    End Sub

    ''' <summary>
    ''' Unlike the consumed grid there is no Item column here, although Item is still kept and used
    ''' to locate the row when editing. Total shows CostoNotaProduccion next to the separate Ajuste
    ''' amount.
    ''' </summary>
    Private Sub CrearGrillaProductosGenerados()
        Dim columnas = New ListaColumnaGrilla From {
               New ColumnaGrilla With {.Dato = "Bodega", .Titulo = "Bodega", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
               New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center},
               New ColumnaGrilla With {.Dato = "ProductoDescripcion", .Titulo = "Nombre Producto", .TipoDato = TipoDatoGrilla.texto,
                   .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
               New ColumnaGrilla With {.Dato = "CantidadPresentacion", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
               New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
               New ColumnaGrilla With {.Dato = "Ajuste", .Titulo = "Ajuste", .TipoDato = TipoDatoGrilla.moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
               New ColumnaGrilla With {.Dato = "CostoNotaProduccion", .Titulo = "Total", .TipoDato = TipoDatoGrilla.moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right}
            }

        gridProductosGenerados.Columnas = columnas
    End Sub

    ''' <summary>
    ''' Columns match DocumentoOtros properties as built by GetConcepto.
    ''' </summary>
    Private Sub CrearGrillaConceptos()
        Dim columnas = New ListaColumnaGrilla From {
               New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
               New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
               New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right}
               }
        gridConceptos.Columnas = columnas
    End Sub

    ''' <summary>
    ''' Gives each grid its own "Quitar Item" context action. The consumed grid goes through
    ''' QuitarMovimiento, which also ends panel editing, while generated rows and concepts are
    ''' removed by their own handlers.
    ''' </summary>
    Private Sub CrearBotonesGrillas()
        Dim btnQuitarGrillaProduccion = New BarButtonItem With {.Content = "Quitar Item",
                                               .Glyph = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))}
        AddHandler btnQuitarGrillaProduccion.ItemClick, AddressOf MenuQuitarProduccion_ItemClick


        Dim btnQuitarGrillaGenerada = New BarButtonItem With {.Content = "Quitar Item",
                                           .Glyph = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))}
        AddHandler btnQuitarGrillaGenerada.ItemClick, AddressOf MenuQuitarGenerado_ItemClick

        Dim btnQuitarGrillaoConcepto = New BarButtonItem With {.Content = "Quitar Item",
                                        .Glyph = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))}
        AddHandler btnQuitarGrillaoConcepto.ItemClick, AddressOf MenuQuitarConcepto_ItemClick

        gridProductosProduccion.AccionesMenu.Add(btnQuitarGrillaProduccion)
        gridProductosGenerados.AccionesMenu.Add(btnQuitarGrillaGenerada)
        gridConceptos.AccionesMenu.Add(btnQuitarGrillaoConcepto)
    End Sub

    ''' <summary>
    ''' Configures the shared movement panel for this document type. Warehouse stock is checked, the
    ''' unit price is read-only and the panel's own clear button is hidden. The added SaleControl
    ''' handler stops a product that is already generated from being consumed. DocumentoActual
    ''' already exists here through its field initializer.
    ''' </summary>
    Private Sub AjustarPanelMovimiento()
        pnlMovimiento.TipoDoc = "NP"
        pnlMovimiento.lbTextoValorTotal.Text = "Costo Total:"
        pnlMovimiento.ControlDocumento.ValidarExistenciaProductos = True
        pnlMovimiento.ControlDocumento.ListaMovimientos = DocumentoActual.Movimientos
        pnlMovimiento.btnLimpiarMovimiento1.Visibility = Visibility.Collapsed
        pnlMovimiento.txbPrecioUnitario.SoloLectura = True
        AddHandler pnlMovimiento.txbProducto.SaleControl, AddressOf pnlMovimiento_TxbProducto_SaleControl
    End Sub

    ''' <summary>
    ''' The next item number is the count of movements of that kind plus one; for example two "C"
    ''' movements give the panel NumItem 3. Nothing is recomputed while a row of that kind is being
    ''' edited, so the edited row keeps its own number.
    ''' </summary>
    Private Sub CalcularNumeroItemMov(calcularItemProductosIntervienen As Boolean)
        If calcularItemProductosIntervienen Then
            If pnlMovimiento.EditandoMovimiento = False Then
                Dim nuevoItem = DocumentoActual.Movimientos.Where(Function(m) m.DC = "C").Count + 1
                pnlMovimiento.NumItem = nuevoItem
            End If
        Else
            If EstaEditandoProductoGenerado = False Then
                Dim nuevoItem = DocumentoActual.Movimientos.Where(Function(m) m.DC = "D").Count + 1
                txbItem.ValordelControl = nuevoItem
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handler for the panel's request to renumber; always targets the consumed side.
    ''' </summary>
    Private Sub pnlMovimiento_SolicitaReclacularNumItem(sender As Object, e As EventArgs)
        CalcularNumeroItemMov(True)
    End Sub

    ''' <summary>
    ''' Handler for a change of the generated-product field. Unless a generated row is being edited,
    ''' it proposes the next "D" item number.
    ''' </summary>
    Private Sub txbProducto_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        CalcularNumeroItemMov(False)
    End Sub

    ''' <summary>
    ''' Loads a document picked in the search window into the form. Buscar calls LimpiarFormulario
    ''' first, so grids left empty here stay cleared.
    ''' </summary>
    Private Sub SetDocumento(documento As DocumentoInventarioConsulta)
        DocumentoActual = documento
        pnlMovimiento.ControlDocumento.ListaMovimientos = DocumentoActual.Movimientos

        pnlMovimiento.txbBodega.ValordelControl = DocumentoActual.Bodega
        txbFecha.ValordelControl = DocumentoActual.FechaDocumento
        txbDescripcion.ValordelControl = DocumentoActual.Comentario
        ' Shown as type and id joined by a dash.
        txbComprobante.ValordelControl = DocumentoActual.TipoComprobante & "-" & DocumentoActual.IdTipoComprobante
        Dim NumeroComprobante = DocumentoActual.SecComprobante.ToString
        ' Pads to six digits, so 42 shows as "000042"; longer numbers are left unchanged.
        txbNumeroComprobante.ValordelControl = NumeroComprobante.PadLeft(6, "0")

        ' Items are numbered separately per kind, 1 upward, so each grid starts at 1 no matter how
        ' the two kinds are mixed in Movimientos.
        If DocumentoActual.Movimientos.Count > 0 Then
            Dim listaMovEntra = DocumentoActual.Movimientos.Where(Function(m) m.DC = "C").ToList
            Dim item = 1
            For Each movEntra In listaMovEntra
                movEntra.Item = item
                item += 1
            Next

            gridProductosProduccion.Datos = listaMovEntra

            Dim listaMovSale = DocumentoActual.Movimientos.Where(Function(m) m.DC = "D").ToList
            Dim item2 = 1
            For Each movSale In listaMovSale
                movSale.Item = item2
                item2 += 1
            Next

            gridProductosGenerados.Datos = listaMovSale
        End If

        ' Concepts are only bound when present; an empty list leaves the grid as LimpiarFormulario
        ' cleared it.
        If DocumentoActual.Otros.Count > 0 Then
            gridConceptos.Datos = DocumentoActual.Otros
        End If

        ' A loaded document already has a Secuencial, which btnImprimir_Click needs.
        btnImprimir.IsEnabled = True

    End Sub

    ''' <summary>
    ''' Opens the advanced document search filtered by Parametro "NP". A cancelled search changes
    ''' nothing. Otherwise the form is cleared, the document is loaded and the totals are
    ''' recalculated so the labels and the balance check match the loaded lists.
    ''' </summary>
    Private Sub Buscar()
        Dim documentoCargado = PeldenixVentana.Mostrar(New frmConsultaDocumentosAvanzada With {.Parametro = "NP"}, "Consultar Documentos", Me)
        If IsNothing(documentoCargado) = False Then
            ' LimpiarFormulario is an Async Sub, but its only await is MostrarDatosComp(False),
            ' which does not reach any real await. So it finishes before SetDocumento runs, and it
            ' cannot wipe the loaded document afterwards.
            LimpiarFormulario()
            SetDocumento(CType(documentoCargado, DocumentoInventarioConsulta))
            CalcularTotales()
        End If
    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Buscar()
    End Sub

    ''' <summary>
    ''' TotalSale is consumed value plus concepts; TotalEntra is generated value plus adjustments.
    ''' Only CalcularTotales sets them, and btnGuardar_Click requires them to be equal.
    ''' </summary>
    Private TotalSale As Decimal
    Private TotalEntra As Decimal
    Private TotalConceptos As Decimal

    ''' <summary>
    ''' Resets the generated-product inputs and leaves edit mode. With limpiarBodega False the
    ''' destination warehouse is kept, so several products can be added to the same warehouse in a
    ''' row. The final CalcularNumeroItemMov replaces the 1 set below with the next "D" item.
    ''' </summary>
    Private Sub LimpiarProductoGenerado(limpiarBodega As Boolean)
        If limpiarBodega Then
            txbBodegaDestino.ValordelControl = Nothing
        End If
        ProductoGeneradoActual = New MovimientoInventario
        EstaEditandoProductoGenerado = False
        txbItem.ValordelControl = 1
        txbProducto.ValordelControl = Nothing
        cbxPresentacion.ValordelControl = Nothing
        txbCantidad.ValordelControl = 0.00D
        txbCostoProducto.ValordelControl = 0.00D
        txbAjusteInflacion.ValordelControl = 0.00D
        CalcularNumeroItemMov(False)

    End Sub

    ''' <summary>
    ''' Resets the concept inputs and leaves concept edit mode, so the next add appends instead of
    ''' replacing.
    ''' </summary>
    Private Sub LimpiarConcepto()
        ConceptoActual = New DocumentoOtros
        EstaEditandoConcepto = False
        txbConcepto.ValordelControl = Nothing
        txbCostoConcepto.ValordelControl = 0.00D
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    ''' <summary>
    ''' Consumed movements with ValorTotal 100 and 50 plus a concept of 20 give TotalSale 170.
    ''' Generated movements of 160 with Ajuste 10 give TotalEntra 170, which is balanced. Valor is
    ''' set to the unrounded TotalSale here; GetDocumento recomputes and rounds it before saving.
    ''' </summary>
    Private Sub CalcularTotales()
        Dim totalPar1 As Decimal
        Dim totalPar2 As Decimal


        totalPar1 = DocumentoActual.Movimientos.Where(Function(m) m.DC = "C").Sum(Function(m) m.ValorTotal)


        TotalConceptos = DocumentoActual.Otros.Sum(Function(c) c.Valor)
        TotalSale = totalPar1 + TotalConceptos
        totalPar2 = DocumentoActual.Movimientos.Where(Function(m) m.DC = "D").Sum(Function(m) m.ValorTotal + m.Ajuste)
        TotalEntra = totalPar2


        lbTotalSale.Text = TotalSale.ToString("$#,##0.00")
        lbTotalEntra.Text = TotalEntra.ToString("$#,##0.00")
        DocumentoActual.Valor = TotalSale

    End Sub

    ''' <summary>
    ''' Proposes the cost still to be assigned to generated products. With TotalSale 170 and nothing
    ''' generated it proposes 170; after adding a product costing 120 it proposes 50. Callers must
    ''' run CalcularTotales first so both totals are current.
    ''' </summary>
    Private Sub CalcularCostoProductoGenerado()
        If TotalEntra = 0 Then
            txbCostoProducto.ValordelControl = TotalSale
        Else
            txbCostoProducto.ValordelControl = TotalSale - TotalEntra
        End If
    End Sub

    ''' <summary>
    ''' True once a generated row is selected. btnAgregarProducto_Click then replaces that row
    ''' instead of adding one, and item renumbering for the "D" side is suppressed. Only
    ''' LimpiarProductoGenerado clears it.
    ''' </summary>
    Private EstaEditandoProductoGenerado As Boolean
    ''' <summary>
    ''' A selected consumed row is handed to the panel for editing; the panel then returns it
    ''' through pnlMovimiento_AgregarItem with EditandoItem set.
    ''' </summary>
    Private Sub gridProductosProduccion_SeleccionaItem(sender As Object, e As EventArgs)
        Dim movSeleccionado As MovimientoInventario = gridProductosProduccion.ItemSeleccionado

        EditarMovimiento(movSeleccionado)
    End Sub

    ''' <summary>
    ''' Copies a generated movement into the inputs. Callers load the product's presentations first,
    ''' so that the presentation code assigned here can match an item of cbxPresentacion.
    ''' </summary>
    Private Sub SetProductoGenerado(mov As MovimientoInventario)
        ProductoGeneradoActual = mov

        txbBodegaDestino.ValordelControl = ProductoGeneradoActual.Bodega
        txbItem.ValordelControl = ProductoGeneradoActual.Item
        txbProducto.ValordelControl = ProductoGeneradoActual.Producto
        txbCantidad.ValordelControl = ProductoGeneradoActual.CantidadPresentacion
        txbCostoProducto.ValordelControl = ProductoGeneradoActual.Costo
        cbxPresentacion.ValordelControl = ProductoGeneradoActual.CodigoPresentacion
        txbAjusteInflacion.ValordelControl = ProductoGeneradoActual.Ajuste
        txbProducto.Enfocar()
    End Sub

    ''' <summary>
    ''' True while a selected concept is being edited; btnAgregarConcepto_Click then replaces it
    ''' instead of rejecting its code as a duplicate.
    ''' </summary>
    Private EstaEditandoConcepto As Boolean
    ''' <summary>
    ''' A null selection, such as an empty click, leaves the concept inputs untouched.
    ''' </summary>
    Private Sub gridConceptos_SeleccionaItem(sender As Object, e As EventArgs)

        Dim conceptoSeleccionado = CType(gridConceptos.ItemSeleccionado, DocumentoOtros)
        If IsNothing(conceptoSeleccionado) = False Then
            ConceptoActual = conceptoSeleccionado
            EstaEditandoConcepto = True

            txbConcepto.ValordelControl = ConceptoActual.Codigo
            txbCostoConcepto.ValordelControl = ConceptoActual.Valor
        End If
    End Sub

    ''' <summary>
    ''' Receives a consumed movement from the panel. When editing, the "C" movement with the same
    ''' Item is replaced in place, or the movement is appended if none matches. A new movement is
    ''' rejected if its product is already consumed. In both cases the grid and totals are
    ''' refreshed, including after a rejection.
    ''' </summary>
    Private Sub pnlMovimiento_AgregarItem(sender As Object, e As AgregandoItemArgs)

        Dim movEntra = CType(e.ItemObjeto, MovimientoInventario)

        If e.EditandoItem = True Then
            Dim movimientoActual = DocumentoActual.Movimientos.FirstOrDefault(Function(m) m.DC = "C" And m.Item = movEntra.Item)
            If DocumentoActual.Movimientos.Count > 0 Then
                Dim pos = DocumentoActual.Movimientos.IndexOf(movimientoActual)

                If pos >= 0 Then
                    DocumentoActual.Movimientos(pos) = movEntra
                Else
                    DocumentoActual.Movimientos.Add(movEntra)
                End If
            Else
                DocumentoActual.Movimientos.Add(movEntra)
            End If
        Else
            If DocumentoActual.Movimientos.Exists(Function(m) m.DC = "C" And m.Producto = movEntra.Producto) = False Then
                DocumentoActual.Movimientos.Add(movEntra)
            Else
                PeldenixMensaje.Mostrar("El producto ya se encuentra en la lista de Producción", "Acción Invalida", MessageBoxButton.OK, MessageBoxImage.Error)
                pnlMovimiento.txbProducto.ValordelControl = Nothing
                pnlMovimiento.txbProducto.Enfocar()
            End If
        End If

        ' Clearing Datos first means the next assignment always hands the grid a different value,
        ' so it rebinds to the rebuilt list.
        gridProductosProduccion.Datos = Nothing
        gridProductosProduccion.Datos = DocumentoActual.Movimientos.Where(Function(m) m.DC = "C").ToList

        CalcularTotales()
        CalcularCostoProductoGenerado()
    End Sub

    ''' <summary>
    ''' Builds the "D" movement from the inputs. The base quantity is presentation quantity times
    ''' units per presentation; for example 3 presentations of 12 units give Cantidad 36. The
    ''' warehouse's cost center becomes CC. Callers must first make sure a warehouse and a
    ''' presentation are selected, because their properties are read without checks.
    ''' </summary>
    Private Function GetProductoGenerado() As MovimientoInventario
        Dim bodega = CType(txbBodegaDestino.ItemSeleccionado, Bodegas)
        Dim presentacion = CType(cbxPresentacion.SelectedItem, Presentacion)

        ProductoGeneradoActual.DC = "D"
        ProductoGeneradoActual.Oficina = Parametros.OficinaIngreso.Codigo
        ProductoGeneradoActual.Bodega = txbBodegaDestino.ValordelControl
        ProductoGeneradoActual.Item = txbItem.ValordelControl
        ProductoGeneradoActual.Producto = txbProducto.ValordelControl
        ProductoGeneradoActual.NombreProducto = txbProducto.DescripciondelControl
        ProductoGeneradoActual.ProductoDescripcion = txbProducto.DescripciondelControl
        ProductoGeneradoActual.CantidadPresentacion = txbCantidad.ValordelControl
        ProductoGeneradoActual.Costo = txbCostoProducto.ValordelControl
        ProductoGeneradoActual.ValUnidadOriginal = txbCostoProducto.ValordelControl
        ProductoGeneradoActual.CC = bodega.Centrocosto
        ProductoGeneradoActual.CodigoPresentacion = presentacion.CodigoPresentacion
        ProductoGeneradoActual.Presenta = presentacion.Descripcion
        ProductoGeneradoActual.UnidadPresentacion = presentacion.Cantidad
        ProductoGeneradoActual.Cantidad = ProductoGeneradoActual.CantidadPresentacion * ProductoGeneradoActual.UnidadPresentacion
        ProductoGeneradoActual.Ajuste = txbAjusteInflacion.ValordelControl

        Return ProductoGeneradoActual
    End Function

    ''' <summary>
    ''' All four checks run before deciding, so every missing field is flagged at once. A zero cost
    ''' is treated as missing. A product may appear only once among generated items unless the
    ''' existing row is being edited.
    ''' </summary>
    Private Sub btnAgregarProducto_Click(sender As Object, e As RoutedEventArgs)
        Dim producto = CType(txbProducto.ItemSeleccionado, Producto)
        Dim hayError As Boolean = False

        If String.IsNullOrWhiteSpace(txbBodegaDestino.ValordelControl) Then
            txbBodegaDestino.TieneErrorControl = True
            hayError = True
        End If

        If IsNothing(producto) Then
            txbProducto.TieneErrorControl = True
            hayError = True
        End If

        If txbCostoProducto.ValordelControl = 0 Then
            txbCostoProducto.TieneErrorControl = True
            hayError = True
        End If

        If IsNothing(cbxPresentacion.ValordelControl) Then
            cbxPresentacion.TieneErrorControl = True
            hayError = True
        End If

        If hayError = False Then
            ' Or is not short-circuit, but producto is known to be set here because hayError is
            ' False.
            If Not DocumentoActual.Movimientos.Exists(Function(m) m.DC = "D" And m.Producto = producto.Codigo) _
                    Or EstaEditandoProductoGenerado = True Then

                Dim movGenerado = GetProductoGenerado()
                If EstaEditandoProductoGenerado = True Then
                    ' In edit mode the row is located by the Item and product code taken from the
                    ' inputs and replaced at the same index, which keeps the grid order.
                    Dim movimientoActual = DocumentoActual.Movimientos.FirstOrDefault(Function(m) m.Item = movGenerado.Item And m.Producto = producto.Codigo)
                    Dim pos = DocumentoActual.Movimientos.IndexOf(movimientoActual)
                    DocumentoActual.Movimientos(pos) = movGenerado
                Else
                    DocumentoActual.Movimientos.Add(movGenerado)
                End If

                gridProductosGenerados.Datos = Nothing
                gridProductosGenerados.Datos = DocumentoActual.Movimientos.Where(Function(m) m.DC = "D").ToList

                ' Keeps the destination warehouse and proposes the next item number for the
                ' following product.
                LimpiarProductoGenerado(False)
                CalcularTotales()
                CalcularCostoProductoGenerado()
                txbProducto.Enfocar()
            Else
                PeldenixMensaje.Mostrar("El producto se encuentra en la lista de Productos Generados", "Acción Invalida", MessageBoxButton.OK, MessageBoxImage.Error)
                txbProducto.ValordelControl = Nothing
                txbProducto.Enfocar()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Always creates a new object. The fields with no input in this form get fixed values: Clase
    ''' "R", zero ids and base, and empty names.
    ''' </summary>
    Private Function GetConcepto() As DocumentoOtros
        Dim nuevoConcepto = New DocumentoOtros With {.Codigo = txbConcepto.ValordelControl,
                                        .Clase = "R",
                                        .Nombre = txbConcepto.DescripciondelControl,
                                        .Valor = txbCostoConcepto.ValordelControl,
                                        .tercero = 0,
                                        .TerEstab = 0,
                                        .SecuencialRetencion = 0,
                                        .NombreTercero = "",
                                        .NombreConcepto = "",
                                        .Base = 0.00D}
        Return nuevoConcepto
    End Function

    ''' <summary>
    ''' A concept needs a selection and a value above zero. Its code must not already be listed
    ''' unless the concept is being edited. In edit mode it replaces ConceptoActual at the same
    ''' index, or is appended if that instance is no longer in the list.
    ''' </summary>
    Private Sub btnAgregarConcepto_Click(sender As Object, e As RoutedEventArgs)
        Dim concepto = CType(txbConcepto.ItemSeleccionado, CargoDeduccionesConcepto)
        If IsNothing(concepto) = False Then
            If txbCostoConcepto.ValordelControl > 0 Then
                If Not DocumentoActual.Otros.Exists(Function(c) c.Codigo = concepto.Codigo) Or EstaEditandoConcepto = True Then

                    Dim nuevoConcepto = GetConcepto()
                    If EstaEditandoConcepto = True Then
                        Dim pos = DocumentoActual.Otros.IndexOf(ConceptoActual)
                        If pos >= 0 Then
                            DocumentoActual.Otros(pos) = nuevoConcepto
                        Else
                            DocumentoActual.Otros.Add(nuevoConcepto)
                        End If
                    Else
                        DocumentoActual.Otros.Add(nuevoConcepto)
                    End If

                    gridConceptos.Datos = Nothing
                    gridConceptos.Datos = DocumentoActual.Otros

                    LimpiarConcepto()
                    CalcularTotales()
                    CalcularCostoProductoGenerado()
                Else
                    PeldenixMensaje.Mostrar("El Concepto ya se encuentra en la lista", "Acción Invalida", MessageBoxButton.OK, MessageBoxImage.Error)
                    txbConcepto.ValordelControl = Nothing
                    txbConcepto.Enfocar()
                End If
            Else
                txbCostoConcepto.TieneErrorControl = True
            End If
        Else
            txbConcepto.TieneErrorControl = True
        End If
    End Sub

    ''' <summary>
    ''' Applies the rule that one product cannot be both consumed and generated, checked from the
    ''' consumed side. txbProducto_SaleControl applies the same rule from the generated side.
    ''' </summary>
    Private Sub pnlMovimiento_TxbProducto_SaleControl(sender As Object, e As EventArgs)
        Dim Producto = CType(pnlMovimiento.txbProducto.ItemSeleccionado, Producto)

        If IsNothing(Producto) Then
            Exit Sub
        End If
        If DocumentoActual.Movimientos.Any(Function(p) p.DC = "D" And p.Producto = Producto.Codigo) Then
            PeldenixMensaje.Mostrar("El Producto ya se encuentra en los productos Generados", "Acción Invalida", MessageBoxButton.OK, MessageBoxImage.Error)
            pnlMovimiento.txbProducto.ValordelControl = Nothing
            pnlMovimiento.txbProducto.Enfocar()
        End If

    End Sub


    ''' <summary>
    ''' Fills the header from the form just before saving. Type, date and comprobante are set only
    ''' for new documents (Secuencial 0), so an existing note keeps its original date and number.
    ''' SecComprobante is taken from the comprobante only when it numbers automatically.
    ''' </summary>
    Private Function GetDocumento() As DocumentoInventario
        Dim bodega = CType(pnlMovimiento.txbBodega.ItemSeleccionado, Bodegas)
        DocumentoActual.Tercero = Parametros.EmpresaIngreso.Nit
        DocumentoActual.TerceroEstablecimiento = 0
        DocumentoActual.Oficina = Parametros.OficinaIngreso.Codigo
        DocumentoActual.Bodega = pnlMovimiento.Bodega
        DocumentoActual.Comentario = txbDescripcion.ValordelControl
        ' The panel warehouse is known to be selected because btnGuardar_Click runs
        ' ValidarDocumento first.
        DocumentoActual.CC = bodega.Centrocosto

        If DocumentoActual.Secuencial = 0 Then
            DocumentoActual.TipoDocumento = "NP"
            DocumentoActual.FechaDocumento = txbFecha.ValordelControl
            DocumentoActual.TipoComprobante = ComprobanteActual.TipoComprobante
            DocumentoActual.IdTipoComprobante = ComprobanteActual.IdComprobante
            If ComprobanteActual.NumeroAutomatica = True Then
                DocumentoActual.SecComprobante = ComprobanteActual.NumeroSiguiente
            End If
        End If

        Dim totalOtros = DocumentoActual.Otros.Sum(Function(v) v.Valor)
        Dim totalPar1 = DocumentoActual.Movimientos.Where(Function(m) m.DC = "C").Sum(Function(v) v.ValorTotal)
        ' Rounded to two places, so consumed items worth 150.456 plus concepts of 20 give 170.46.
        DocumentoActual.Valor = Math.Round(totalPar1 + totalOtros, 2)

        Return DocumentoActual
    End Function

    ''' <summary>
    ''' Both checks always run so each invalid control shows its own message.
    ''' </summary>
    Private Function ValidarDocumento() As Boolean
        Dim valido = True
        Dim bodega = CType(pnlMovimiento.txbBodega.ItemSeleccionado, Bodegas)

        If IsNothing(bodega) Then
            pnlMovimiento.txbBodega.ErrorControl("La bodega es obligatoria")
            valido = False
        End If

        ' If parsing fails, fecha stays at the default date (year 1), so unreadable text also
        ' fails the year check below.
        Dim fecha = New Date
        Date.TryParse(txbFecha.ValordelControl, fecha)

        If fecha.Year < 1991 Then
            txbFecha.ErrorControl("La fecha del documento es invalida")
            valido = False
        End If

        Return valido
    End Function

    ''' <summary>
    ''' After confirmation, removes the first movement with the same product code. Because of the
    ''' SaleControl checks, a product code appears on only one side. If the panel is editing this
    ''' same movement (same Secuencial and Item), editing ends so that a later add does not try to
    ''' replace a row that no longer exists.
    ''' </summary>
    Private Sub QuitarMovimiento(movimiento As MovimientoInventario)
        If IsNothing(movimiento) = False Then
            If PeldenixMensaje.Mostrar("¿Esta seguro que desea eliminar el item seleccionado?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                ' Index in the full Movimientos list, taken before removal; it is used to move
                ' focus after the grid is rebound.
                Dim posMov = DocumentoActual.Movimientos.IndexOf(movimiento)

                If pnlMovimiento.MovimientoActual.Secuencial = movimiento.Secuencial AndAlso pnlMovimiento.MovimientoActual.Item = movimiento.Item Then
                    pnlMovimiento.EditandoMovimiento = False
                End If

                DocumentoActual.Movimientos.Remove(DocumentoActual.Movimientos.First(Function(m) m.Producto = movimiento.Producto))

                Dim item As Integer = 1

                ' Consumed movements are renumbered from 1; generated ones keep their own
                ' numbering.
                For Each mov In DocumentoActual.Movimientos.Where(Function(m) m.DC = "C")
                    mov.Item = item
                    item += 1
                Next

                gridProductosProduccion.Datos = Nothing
                gridProductosProduccion.Datos = DocumentoActual.Movimientos.Where(Function(m) m.DC = "C")

                CalcularNumeroItemMov(True)
                CalcularTotales()
                CalcularCostoProductoGenerado()
                ' Focuses the row before the removed position; removing index 2 focuses index 1.
                gridProductosProduccion.SetItemEnfocado(posMov - 1, 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A null selection is handled inside QuitarMovimiento.
    ''' </summary>
    Private Sub MenuQuitarProduccion_ItemClick(sender As Object, e As ItemClickEventArgs)
        Dim movimientoSeleccionado = CType(gridProductosProduccion.ItemSeleccionado, MovimientoInventario)
        QuitarMovimiento(movimientoSeleccionado)
    End Sub

    ''' <summary>
    ''' Same steps as QuitarMovimiento but for the "D" side. The generated-product inputs are reset
    ''' so that no edit still points at the removed row.
    ''' </summary>
    Private Sub MenuQuitarGenerado_ItemClick(sender As Object, e As ItemClickEventArgs)
        Dim movimientoSeleccionado = CType(gridProductosGenerados.ItemSeleccionado, MovimientoInventario)
        If IsNothing(movimientoSeleccionado) = False Then
            If PeldenixMensaje.Mostrar("¿Esta seguro que desea eliminar el item seleccionado?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                Dim posMov = DocumentoActual.Movimientos.IndexOf(movimientoSeleccionado)

                ' Removes by product code, which is unique among generated items because
                ' btnAgregarProducto_Click rejects duplicates.
                DocumentoActual.Movimientos.Remove(DocumentoActual.Movimientos.First(Function(m) m.Producto = movimientoSeleccionado.Producto))

                Dim item As Integer = 1
                For Each mov In DocumentoActual.Movimientos.Where(Function(m) m.DC = "D")
                    mov.Item = item
                    item += 1
                Next

                gridProductosGenerados.Datos = Nothing
                gridProductosGenerados.Datos = DocumentoActual.Movimientos.Where(Function(m) m.DC = "D")

                LimpiarProductoGenerado(False)
                CalcularNumeroItemMov(False)
                CalcularTotales()
                CalcularCostoProductoGenerado()
                gridProductosGenerados.SetItemEnfocado(posMov - 1, 0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Concepts are removed by Codigo, which btnAgregarConcepto_Click keeps unique. The inputs are
    ''' cleared so no edit still targets the removed concept.
    ''' </summary>
    Private Sub MenuQuitarConcepto_ItemClick(sender As Object, e As ItemClickEventArgs)
        Dim ConceptoSeleccionado = CType(gridConceptos.ItemSeleccionado, DocumentoOtros)
        If IsNothing(ConceptoSeleccionado) = False Then
            If PeldenixMensaje.Mostrar("¿Esta seguro que desea eliminar el item seleccionado?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then

                Dim PosConcepto = DocumentoActual.Otros.IndexOf(ConceptoSeleccionado)
                DocumentoActual.Otros.Remove(DocumentoActual.Otros.First(Function(m) m.Codigo = ConceptoSeleccionado.Codigo))

                gridConceptos.Datos = Nothing
                gridConceptos.Datos = DocumentoActual.Otros
                LimpiarConcepto()
                CalcularTotales()
                CalcularCostoProductoGenerado()

            End If
        End If
    End Sub
    ''' <summary>
    ''' Switches the generated quantity field between a four-decimal display and whole numbers,
    ''' based on whether the product allows fractional quantities.
    ''' </summary>
    Private Sub ValidarDecimalesProductoEntra(producto As Producto)
        If producto.PermiteCantDecimales = True Then
            txbCantidad.FormatoNumero = "#,##0.0000"
            txbCantidad.TipodeDatos = TipodeDato.NumerosCon_2_Decimales
        Else
            txbCantidad.FormatoNumero = "#,##0"
            txbCantidad.TipodeDatos = TipodeDato.Numeros
        End If
    End Sub
    ''' <summary>
    ''' Closes the window that hosts this control without returning a value.
    ''' </summary>
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Called after Observable.Attach when another part of the program signals a change. Only the
    ''' matching list is reloaded, and event types not listed here are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarProductos
                Await CargarListaProductos()
            Case TiposEventosObservables.ActualizarBodegas
                Await CargarBodegas()
            Case TiposEventosObservables.ActualizarCargosDeducciones
                Await CargarConceptos()
        End Select
    End Sub

#Region "Carga Inicial Formulario"

    ''' <summary>
    ''' Fetches the comprobantes for the current office and lets the user pick one. The loading
    ''' overlay is removed before the picker opens so it can be used. Cancelling closes the form and
    ''' returns False, which stops the rest of the load. The choice is read from the search
    ''' control's ItemSeleccionado, and it is then refetched so its next number is current.
    ''' </summary>
    Private Async Function SeleccionarComprobante() As Task(Of Boolean)

        PeldenixCargando.SetCargando(Me, "Cargando...")

        Dim resultadoResponse = Await Task.Run(Function() ApiContabilidad.GetComprobante(Nothing, 0, Parametros.OficinaIngreso.Codigo, True, 17))
        PeldenixCargando.RemoveCargando(Me)
        Dim list = resultadoResponse.Item2

        Dim columnas = New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = String.Empty, .Visible = False})
        columnas.Add(New ColumnaGrilla With {.Dato = "TipoComprobante", .Titulo = "Tipo"})
        columnas.Add(New ColumnaGrilla With {.Dato = "IdComprobante", .Titulo = "Cod."})
        columnas.Add(New ColumnaGrilla With {.Dato = "DescripcionComprobante", .Titulo = "Nombre", .AutoAncho = True})

        Dim buscador = New PeldenixBusqueda With {.Datos = list, .Columnas = columnas}

        Dim comprobanteSeleccionado = PeldenixVentana.Mostrar(buscador, "Seleccione comprobante, Oficina: " & Parametros.OficinaIngreso.Codigo & "-" & Parametros.OficinaIngreso.Nombre, Me)
        If IsNothing(comprobanteSeleccionado) Then
            PeldenixVentana.Cerrar(Nothing, Me)
            Return False
        End If

        ComprobanteActual = (CType(buscador.ItemSeleccionado, Comprobante))
        'carga datos de compbrobante seleccionado
        Await MostrarDatosComp(True)
        pnlMovimiento.txbBodega.Enfocar()

        Return True

    End Function

    ''' <summary>
    ''' With recargar False nothing is awaited, so the method completes synchronously;
    ''' LimpiarFormulario and Buscar depend on this. With True the comprobante is fetched again, and
    ''' an empty result keeps the previous object. The date is reset to the working date and the
    ''' next number is shown padded to six digits.
    ''' </summary>
    Private Async Function MostrarDatosComp(recargar As Boolean) As Task(Of Boolean)
        If IsNothing(ComprobanteActual) = False Then

            If recargar Then
                Dim resultadoResponse = Await System.Threading.Tasks.Task.Run(Function() ApiContabilidad.GetComprobante(ComprobanteActual.TipoComprobante, ComprobanteActual.IdComprobante))
                Dim list = resultadoResponse.Item2
                If list.Count > 0 Then
                    ComprobanteActual = list(0)
                End If

            End If


            txbFecha.ValordelControl = Parametros.FechaTrabajo

            txbComprobante.ValordelControl = ComprobanteActual.CodigoConTipo
            Dim NumeroComprobante = ComprobanteActual.NumeroSiguiente.ToString
            txbNumeroComprobante.ValordelControl = NumeroComprobante.PadLeft(6, "0")

        End If
        Return True

    End Function

    ''' <summary>
    ''' The same warehouse list feeds the panel's source warehouse and the generated-product
    ''' destination. On API failure an error is shown and both lists stay as they were; True is
    ''' returned either way, so loading continues.
    ''' </summary>
    Private Async Function CargarBodegas() As Task(Of Boolean)

        Dim resultadoResponse = Await Task.Run(Function() ApiFacturacion.GetBodegas(0, Parametros.OficinaIngreso.Codigo))

        If resultadoResponse.Item1.Resultado = ApiEstado.OK Then
            pnlMovimiento.txbBodega.ListaDatos = resultadoResponse.Item2
            Me.txbBodegaDestino.ListaDatos = resultadoResponse.Item2
        Else
            PeldenixMensaje.Mostrar(resultadoResponse.Item1.DetalleTexto(), "Error consultando Bodegas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' One product list serves both the consumed panel and the generated-product field.
    ''' </summary>
    Private Async Function CargarListaProductos() As Task(Of Boolean)

        Dim resultadoResponse = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, True))

        If resultadoResponse.Item1.Resultado = ApiEstado.OK Then
            pnlMovimiento.ListaProductos = resultadoResponse.Item2
            txbProducto.ListaDatos = resultadoResponse.Item2
        Else
            PeldenixMensaje.Mostrar(resultadoResponse.Item1.DetalleTexto(), "Error consultando la Lista de Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Fills the concept picker used by btnAgregarConcepto_Click; failures are reported and the old
    ''' list is kept.
    ''' </summary>
    Private Async Function CargarConceptos() As Task(Of Boolean)

        Dim resultadoResponse = Await Task.Run(Function() ApiFacturacion.GetCargosDeduccionesConcepto(0, True, Nothing, Nothing, Nothing, "P"))
        If resultadoResponse.Item1.Resultado = ApiEstado.OK Then
            txbConcepto.ListaDatos = resultadoResponse.Item2
        Else
            PeldenixMensaje.Mostrar(resultadoResponse.Item1.DetalleTexto(), "Error consultando la Lista de Conceptos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Preselects the first presentation so a generated product rarely fails the presentation
    ''' check. With no presentations the list is emptied, so choices from a previously chosen
    ''' product are not offered. On API error the previous items remain.
    ''' </summary>
    Private Async Function CargarPresentaciones(producto As String) As Task(Of Boolean)

        Dim resultadoResponse = Await Task.Run(Function() ApiFacturacion.GetPresentaciones(Nothing, Nothing, producto))
        If resultadoResponse.Item1.Resultado = ApiEstado.OK Then
            If resultadoResponse.Item2.Count > 0 Then
                cbxPresentacion.ItemsSource = resultadoResponse.Item2
                cbxPresentacion.ValordelControl = resultadoResponse.Item2.First.CodigoPresentacion
            Else
                cbxPresentacion.ItemsSource = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(resultadoResponse.Item1.DetalleTexto(), "Error consultando la Lista de Presentaciones", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

#End Region

    ''' <summary>
    ''' Starts a new empty document and re-points the panel at its movement list. It then clears all
    ''' three entry areas and grids, the labels and printing. The totals fields are not reset here;
    ''' they change on the next CalcularTotales.
    ''' </summary>
    Private Async Sub LimpiarFormulario()
        DocumentoActual = New DocumentoInventario
        pnlMovimiento.ControlDocumento.ListaMovimientos = DocumentoActual.Movimientos
        Await MostrarDatosComp(False)

        txbFecha.ValordelControl = AlbeNor.Parametros.FechaTrabajo

        pnlMovimiento.LimpiarFormularioMovimiento()
        gridProductosProduccion.Datos = Nothing

        LimpiarProductoGenerado(True)
        gridProductosGenerados.Datos = Nothing

        LimpiarConcepto()
        gridConceptos.Datos = Nothing


        txbDescripcion.ValordelControl = Nothing

        lbTotalSale.Text = "$0.00"
        lbTotalEntra.Text = "$0.00"

        btnImprimir.IsEnabled = False

    End Sub

    ''' <summary>
    ''' The panel fills its fields from the movement; the edited result comes back through
    ''' pnlMovimiento_AgregarItem.
    ''' </summary>
    Private Async Sub EditarMovimiento(movimiento As MovimientoInventario)
        If IsNothing(movimiento) = False Then
            Await pnlMovimiento.CargarMovimientoEnForm(movimiento)

        End If
    End Sub

    ''' <summary>
    ''' The edit flag is set before anything loads. If the product field's change handler fires
    ''' while SetProductoGenerado writes the product, the flag stops it from overwriting the item
    ''' number just loaded. Presentations are awaited first so the stored presentation code can be
    ''' selected.
    ''' </summary>
    Private Async Sub gridProductosGenerados_SeleccionaItem(sender As Object, e As EventArgs)

        Dim movSeleccionado As MovimientoInventario = gridProductosGenerados.ItemSeleccionado

        If IsNothing(movSeleccionado) Then
            Exit Sub
        End If

        EstaEditandoProductoGenerado = True

        Await CargarPresentaciones(movSeleccionado.Producto)

        SetProductoGenerado(movSeleccionado)
    End Sub

    ''' <summary>
    ''' Presentations are loaded before the duplicate check, so they are replaced even when the
    ''' product is then rejected. A product already consumed is refused; otherwise the quantity
    ''' format follows the product.
    ''' </summary>
    Private Async Sub txbProducto_SaleControl(sender As Object, e As EventArgs)
        Dim Producto = CType(txbProducto.ItemSeleccionado, Producto)

        If IsNothing(Producto) Then
            Exit Sub
        End If

        Await CargarPresentaciones(Producto.Codigo)

        If DocumentoActual.Movimientos.Any(Function(p) p.DC = "C" And p.Producto = Producto.Codigo) Then
            PeldenixMensaje.Mostrar("El Producto ya se encuentra en los productos de Materia Prima", "Acción Invalida", MessageBoxButton.OK, MessageBoxImage.Error)
            txbProducto.ValordelControl = Nothing
            txbProducto.Enfocar()
        Else
            ValidarDecimalesProductoEntra(Producto)
        End If
    End Sub

    ''' <summary>
    ''' Steps run in a fixed order: validate the header, build the document, check the modify
    ''' permission for existing notes, require at least one movement, and require the totals to
    ''' balance. Only then is the document posted with accounting enabled. On success the server's
    ''' copy replaces the form's, its report is previewed, and the form is cleared and the
    ''' comprobante refetched for the next number. On failure the form keeps its data.
    ''' </summary>
    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)

        Dim validarDoc = ValidarDocumento()
        If validarDoc = False Then Exit Sub

        DocumentoActual = GetDocumento()

        If DocumentoActual.Secuencial > 0 Then
            If PuedeModificarNota = False Then
                PeldenixMensaje.Mostrar("Transaccion no autorizada (3504) no se puede modificar La Nota.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            End If

        End If

        If DocumentoActual.Movimientos.Count > 0 Then
            ' Exact decimal comparison of the totals from CalcularTotales: 170.00 against 169.99
            ' is rejected.
            If TotalEntra = TotalSale Then
                Dim crearSecuencialAutomaticamente = True
                ' An existing note already has its number, so only new notes ask the server to
                ' assign one.
                If DocumentoActual.Secuencial > 0 Then
                    crearSecuencialAutomaticamente = False
                End If
                Dim requestDocIn = New RequestDocumentoInventario With {.Documento = DocumentoActual, .NumeroDocumentoAutomatico = crearSecuencialAutomaticamente, .Contabilizar = True}

                PeldenixCargando.SetCargando(Me, "Guardando Documento...")
                Dim resultadoResponse = Await Task.Run(Function() ApiFacturacion.GuardarDocumento(requestDocIn))
                PeldenixCargando.RemoveCargando(Me)

                If resultadoResponse.Item1.Resultado = ApiEstado.OK Then

                    PeldenixMensaje.Mostrar("Documento guardado correctamente", "Datos Guardados", MessageBoxButton.OK)

                    ' The report is built from a fresh fetch by Secuencial, not from the object
                    ' the save returned.
                    DocumentoActual = resultadoResponse.Item2

                    If DocumentoActual.Secuencial > 0 Then
                        Dim rptResp = Await Task.Run(Function() ApiFacturacion.GetDocumentoPorSecuencial(DocumentoActual.Secuencial))
                        If rptResp.Item1.Resultado = ApiEstado.OK Then

                            PeldenixCargando.SetCargando(Me, "Preparando Impresion...")
                            Dim rptDoc = Await Task.Run(Function() ReportControllerFacturacion.GetRptNotaProduccion(rptResp.Item2, Parametros.GetReportSesion()))
                            PeldenixCargando.RemoveCargando(Me)

                            PeldenixRptVisualizar.PrevisualizarReporte(rptDoc)

                        End If

                    End If

                    LimpiarFormulario()

                    ' Refetches the comprobante, since the save has used up the number shown
                    ' before.
                    Await MostrarDatosComp(True)

                Else
                    PeldenixMensaje.Mostrar(resultadoResponse.Item1.DetalleTexto(), "Error al guardar Documento", MessageBoxButton.OK, MessageBoxImage.Error)
                    pnlMovimiento.EnfocarControlProducto()

                End If
            Else
                PeldenixMensaje.Mostrar("Los Costos totales que entran y salen deben ser iguales", "Acción Invalida", MessageBoxButton.OK, MessageBoxImage.Error)

            End If

        Else
            PeldenixMensaje.Mostrar("El documento no tiene items, agregue alguno para continuar", "Error al guardar Documento", MessageBoxButton.OK, MessageBoxImage.Error)

        End If

    End Sub

    ''' <summary>
    ''' Only a saved note (Secuencial above zero) can be printed. It is fetched again from the
    ''' server so the report shows stored data. If the fetch fails, nothing is shown.
    ''' </summary>
    Private Async Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)
        If DocumentoActual.Secuencial > 0 Then
            PeldenixCargando.SetCargando(Me, "Preparando Documento...")
            Dim resultadoResponse = Await Task.Run(Function() ApiFacturacion.GetDocumentoPorSecuencial(DocumentoActual.Secuencial))
            PeldenixCargando.RemoveCargando(Me)

            If resultadoResponse.Item1.Resultado = ApiEstado.OK Then
                PeldenixCargando.SetCargando(Me, "Preparando Impresion...")
                Dim rptDoc = Await Task.Run(Function() ReportControllerFacturacion.GetRptNotaProduccion(resultadoResponse.Item2, Parametros.GetReportSesion()))
                PeldenixCargando.RemoveCargando(Me)

                PeldenixRptVisualizar.PrevisualizarReporte(rptDoc)

            End If
        End If


    End Sub

    ''' <summary>
    ''' Builds the grids, menus and panel setup before asking for the comprobante, because the
    ''' picker's result decides whether loading goes on.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If CargoForm = False Then

            CargarImagenesFormulario()
            CrearGrillaProductosProduccion()
            CrearGrillaProductosGenerados()
            CrearGrillaConceptos()
            CrearBotonesGrillas()
            AjustarPanelMovimiento()
            Transacciones()

            ' False means the user cancelled the comprobante picker and the form has already been
            ' closed; CargoForm then stays False.
            Dim haySedes = Await SeleccionarComprobante()
            If haySedes Then

                ' One overlay covers the three loads; only its text changes between them.
                PeldenixCargando.SetCargando(Me, "Cargando Bodegas...")
                Await CargarBodegas()

                PeldenixCargando.SetText("Cargando Listado de Productos...", Me)
                Await CargarListaProductos()

                PeldenixCargando.SetText("Cargando Conceptos...", Me)
                Await CargarConceptos()

                PeldenixCargando.RemoveCargando(Me)
                ' Subscribes to update notifications only after the initial lists have been loaded
                ' once.
                Observable.Attach(Me)

                pnlMovimiento.LimpiarFormularioMovimiento() 'Limpio el Panel para evitar el llamado al evento ProductoModificado sin cargar BodegasProductos
                pnlMovimiento.txbBodega.Enfocar()
                CargoForm = True
            End If

        End If

    End Sub

End Class
