' Handles the events of a product-creation form. It validates and adds presentations, and it keeps
' the size, lot, serial and individual control modes mutually exclusive. It also maintains the
' current product's size and sub-product lists, opens pop-up windows for supplier codes, barcodes,
' price lists and tax profiles, and shows a tax-profile flyout. Most handlers read or edit the
' shared ProductoActual, whose Presentaciones, Tallas and Promociones collections are changed in
' place and then rebound to their grids. Several leave-control handlers fill blank fields with
' defaults. The flyout content is rebuilt from an API lookup each time it opens.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Threading
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor

Partial Public Class frmProductoCrear
    Inherits System.Windows.Controls.UserControl
    Implements IObserver

    ''' <summary>
    ''' Checks description, weight and quantity independently and marks every failing field instead
    ''' of stopping at the first, so all errors show at once. The presentation is added and the
    ''' entry fields cleared only when none failed.
    ''' </summary>
    Private Sub BtnAgregar_Click(sender As Object, e As RoutedEventArgs)
        Dim hayErrores = False
        If String.IsNullOrWhiteSpace(txbDescripcionPresentacion.ValordelControl) Then
            txbDescripcionPresentacion.TieneErrorControl = True
            hayErrores = True
        End If
        If String.IsNullOrWhiteSpace(txbPesoGramos.ValordelControl) Then
            txbPesoGramos.TieneErrorControl = True
            hayErrores = True
        End If

        If String.IsNullOrWhiteSpace(txbCantidad.ValordelControl) Then
            txbCantidad.TieneErrorControl = True
            hayErrores = True
        Else
            ' A quantity that passes the blank check can still be rejected here; for example "0"
            ' or "-2" is flagged.
            If (txbCantidad.ValordelControl <= 0) Then
                txbCantidad.TieneErrorControl = True
                hayErrores = True
            End If
        End If

        If Not hayErrores Then
            AgregarPresentacion()

            LimpiarPresentacion(False)

            pnlDatosPresentaciones.IsEnabled = True
        End If
    End Sub

    ''' <summary>
    ''' Stores the given presentation as PresentacionActual and copies its description, quantity,
    ''' weight, price and flags into the editors, so what the user sees matches that instance.
    ''' </summary>
    Private Sub SetPresentacion(presentacion As Presentacion)
        PresentacionActual = presentacion

        txbDescripcionPresentacion.ValordelControl = PresentacionActual.Descripcion
        txbCantidad.ValordelControl = PresentacionActual.Cantidad
        txbPesoGramos.ValordelControl = PresentacionActual.Peso
        txbPrecioVenta.ValordelControl = PresentacionActual.Valor
        chbActivo.IsChecked = PresentacionActual.Activo
        chbPredeterminado.IsChecked = PresentacionActual.Predeterminado
    End Sub


    ''' <summary>
    ''' A null selection, such as after the grid's data is cleared, is ignored, and the editors keep
    ''' their current values.
    ''' </summary>
    Private Sub GridPresentaciones_SeleccionaItem(sender As Object, e As EventArgs)
        If (Not IsNothing(gridPresentaciones.ItemSeleccionado)) Then
            Dim registro = gridPresentaciones.ItemSeleccionado

            SetPresentacion(registro)
        End If
    End Sub

    ''' <summary>
    ''' Opens the supplier-code window only when a product is chosen in the code lookup and the
    ''' current product already has at least one presentation; otherwise the click does nothing and
    ''' shows no message.
    ''' </summary>
    Private Sub BtnProveedores_Click(sender As Object, e As RoutedEventArgs)
        Dim producto As Producto = txbProducto.ItemSeleccionado

        If (Not IsNothing(producto)) Then
            If ProductoActual.Presentaciones.Count > 0 Then
                Dim frmCb As New frmPopUpCodigosProveedor() With {.CodPoducto = producto.Codigo, .NomProducto = producto.Nombre}

                PeldenixVentana.Mostrar(frmCb, "Registrar Códigos de Productos por Proveedor",
                                     Me, 0, 0, False, False, 0, System.Windows.SizeToContent.Manual)
            End If
        End If
    End Sub

    Private Sub BtnCodigoBarras_Click(sender As Object, e As RoutedEventArgs)
        If (Not IsNothing(ProductoActual)) Then
            If ProductoActual.Presentaciones.Count > 0 Then
                ' The form's barcode list goes into the pop-up and is read back once Mostrar
                ' returns, so barcode edits made there are kept in ListadoCodigosBarras on this
                ' form.
                Dim frmCodBarras = New frmPopUpCodigosBarras() With {.CodigoProducto = txbProducto.ValordelControl, .NombreProducto = txbNombreProducto.ValordelControl, .ListadoPresentacion = ProductoActual.Presentaciones, .ListaProductoCodBarras = ListadoCodigosBarras}

                PeldenixVentana.Mostrar(frmCodBarras, "Registrar Códigos de Barras para las Presentaciones",
                                 Me, 0, 0, False, False, 0, System.Windows.SizeToContent.Manual)
                ListadoCodigosBarras = frmCodBarras.ListaProductoCodBarras
            End If
        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Enter is marked handled so it does no default processing. A blank name shows an error and
    ''' focus stays put; otherwise focus moves to the product type combo if it is enabled, else to
    ''' the description.
    ''' </summary>
    Private Sub TxbNombreProducto_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            e.Handled = True
            If String.IsNullOrWhiteSpace(txbNombreProducto.ValordelControl) Then
                PeldenixMensaje.Mostrar("Debe Ingresar el Nombre del Producto", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Else
                If cbxTipoProducto.IsEnabled Then
                    cbxTipoProducto.Enfocar()
                Else
                    Me.txbDescripcionProducto.Enfocar()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only an empty description is filled in, with the product name cut to 30 characters; a
    ''' 42-character name becomes its first 30 characters. A description the user already typed is
    ''' left alone.
    ''' </summary>
    Private Sub TxbDescripcionProducto_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbDescripcionProducto.ValordelControl) Then
            If Not String.IsNullOrWhiteSpace(Me.txbNombreProducto.ValordelControl) Then
                Dim text As String = Me.txbNombreProducto.ValordelControl
                txbDescripcionProducto.ValordelControl = If(text.Length > 30, text.Substring(0, 30), text)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Enter and Escape walk a fixed keyboard chain: Enter goes forward to the POS price option,
    ''' and Escape goes back to the reference field.
    ''' </summary>
    Private Sub chbPermiteDecimales_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            e.Handled = True
            chbPedirPrecioPOS.Focus()
        ElseIf e.Key = Key.Escape Then
            e.Handled = True
            txbReferencia.Enfocar()
        End If
    End Sub
    ''' <summary>
    ''' Enter continues the chain forward to the scale option, and Escape returns to the decimals
    ''' option.
    ''' </summary>
    Private Sub chbPedirPrecioPOS_PresionaTecla(sender As Object, e As KeyEventArgs)

        If e.Key = Key.Enter Then
            e.Handled = True
            chbRequiereBalanza.Focus()
        ElseIf e.Key = Key.Escape Then
            e.Handled = True
            chbPermiteDecimales.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Leaving the category blank picks the first loaded category's code; if no categories are
    ''' loaded, the field stays blank.
    ''' </summary>
    Private Sub TxbCategoria_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCategoria.ValordelControl) Then
            If ListaCategorias.Count > 0 Then
                txbCategoria.ValordelControl = ListaCategorias(0).CodigoCategoria
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same defaulting rule as the category: a blank unit of measure takes the first loaded unit's
    ''' code, or stays blank when the list is empty.
    ''' </summary>
    Private Sub TxbUnidadMedida_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbUnidadMedida.ValordelControl) Then
            If ListaUnidadMedida.Count > 0 Then
                txbUnidadMedida.ValordelControl = ListaUnidadMedida(0).CodigoUnidadMedida
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prices cascade on leave: a zero middle price copies the minimum. With minimum 1000 and
    ''' middle and maximum left at 0, tabbing through yields middle 1000, then maximum 1000 via the
    ''' next handler.
    ''' </summary>
    Private Sub TxbPrecioMedio_SaleControl(sender As Object, e As EventArgs)

        If txbPrecioMedio.ValordelControl = 0 Then
            txbPrecioMedio.ValordelControl = txbPrecioMinimo.ValordelControl
        End If
    End Sub

    ''' <summary>
    ''' A zero maximum copies the middle price, which may itself have just been copied from the
    ''' minimum.
    ''' </summary>
    Private Sub TxbPrecioMaximo_SaleControl(sender As Object, e As EventArgs)
        If txbPrecioMaximo.ValordelControl = 0 Then
            txbPrecioMaximo.ValordelControl = txbPrecioMedio.ValordelControl
        End If
    End Sub
    ''' <summary>
    ''' Enter moves on to the unit of measure, and Escape goes back to the maximum price.
    ''' </summary>
    Private Sub chbIncluyeImpuesto_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            e.Handled = True
            txbUnidadMedida.Enfocar()
        ElseIf e.Key = Key.Escape Then
            e.Handled = True
            txbPrecioMaximo.Enfocar()
        End If
    End Sub
    ''' <summary>
    ''' A quantity left as Nothing defaults to 1, so a presentation always has a count when leaving
    ''' the field.
    ''' </summary>
    Private Sub TxbCantidad_SaleControl(sender As Object, e As EventArgs)
        If IsNothing(txbCantidad.ValordelControl) Then
            txbCantidad.ValordelControl = 1
        End If
    End Sub

    ''' <summary>
    ''' A weight left as Nothing defaults to 0.0.
    ''' </summary>
    Private Sub TxbPesoGramos_SaleControl(sender As Object, e As EventArgs)
        If IsNothing(txbPesoGramos.ValordelControl) Then
            txbPesoGramos.ValordelControl = 0.0
        End If
    End Sub

    ''' <summary>
    ''' Valida si el valor ingresado es numerico, devuelve Verdadero si es numerico
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    Function IsNumeric(value As String) As Boolean
        ' Parsing uses Double.TryParse with the current culture's number format, and the parsed
        ' number is discarded. For example, "abc" returns False.
        Dim number As Double
        Return Double.TryParse(value, number)
    End Function

    Private Sub TxbProducto_EntraControl(sender As Object, e As EventArgs)
        ' Records the product code as it was when the field gained focus, in codigoActual.
        codigoActual = txbProducto.ValordelControl
    End Sub

    Private Sub BtnPrecios_Click(sender As Object, e As RoutedEventArgs)
        ' The selected row may be Nothing when no presentation is selected, and it is passed to
        ' the price-list window as is.
        Dim presentacion As Presentacion = gridPresentaciones.ItemSeleccionado
        Dim frmPrecios = New frmPopUpListaPreciosProducto() With {.Producto = ProductoActual, .PresentacionSeleccionada = presentacion}
        PeldenixVentana.Mostrar(frmPrecios, "Listas de Precios Fijas",
                             Me, 500, 950, False, False, 0, System.Windows.SizeToContent.Manual)
    End Sub

    ''' <summary>
    ''' Enter on an empty description is always swallowed. When at least one presentation exists, it
    ''' is treated as finishing entry: focus jumps to save and the error mark is cleared. A
    ''' non-empty description lets Enter through unhandled.
    ''' </summary>
    Private Sub TxbDescripcionPresentacion_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            If String.IsNullOrWhiteSpace(txbDescripcionPresentacion.ValordelControl) Then
                e.Handled = True
                If ProductoActual.Presentaciones.Count > 0 Then
                    Helpers.EnfocarControlAsync(btnGuardar)
                    txbDescripcionPresentacion.TieneErrorControl = False
                End If
            End If


        End If
    End Sub

    Private Sub AgregarTalla(talla As Catalogo)
        ' A size entry is keyed by product code plus size code. Adding the same size twice shows a
        ' message instead of creating a duplicate.
        Dim nuevaTalla As New ProductoTalla With {.Producto = txbProducto.ValordelControl, .Talla = talla.Codigo, .TallaDescripcion = talla.Valor}
        If ProductoActual.Tallas.Where(Function(a) a.Producto = nuevaTalla.Producto And a.Talla = nuevaTalla.Talla).Count = 0 Then
            ProductoActual.Tallas.Add(nuevaTalla)
        Else
            PeldenixMensaje.Mostrar("La Talla ya Existe en el Producto", "Invalido", MessageBoxButton.OK, MessageBoxImage.Information)
        End If
        ' Datos is cleared before the same list is reassigned, so the grid gets a fresh assignment
        ' rather than the identical reference.
        Me.gridTallas.Datos = Nothing
        Me.gridTallas.Datos = ProductoActual.Tallas
        txbTalla.Enfocar()
    End Sub

    Private Sub BtnAgregarTalla_Click(sender As Object, e As RoutedEventArgs)
        ' A size must be picked from the lookup; typed text with no matching item flags an error
        ' instead. The lookup is cleared after an attempt even when the size was a duplicate.
        Dim talla As Catalogo = txbTalla.ItemSeleccionado
        If Not IsNothing(talla) Then
            AgregarTalla(talla)
            txbTalla.ValordelControl = Nothing
        Else
            txbTalla.TieneErrorControl = True
        End If
    End Sub

    Private Sub ChbControlaTalla_Checked(sender As Object, e As RoutedEventArgs)
        ' The four control modes are mutually exclusive: checking one unchecks the other three.
        ' Only size control shows the sizes panel, and unchecking it hides the panel again.
        If chbControlaTalla.IsChecked Then
            chbControlaLote.IsChecked = False
            chbControlaSerie.IsChecked = False
            chbControlaIndividualizado.IsChecked = False
            Me.pnlTallas.Visibility = Windows.Visibility.Visible
        Else
            Me.pnlTallas.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub

    Private Sub ChbControlaSerie_Checked(sender As Object, e As RoutedEventArgs)
        ' Checking serial control clears the other modes and hides the sizes panel. Unchecking it
        ' changes nothing.
        If chbControlaSerie.IsChecked Then
            chbControlaTalla.IsChecked = False
            chbControlaLote.IsChecked = False
            chbControlaIndividualizado.IsChecked = False
            Me.pnlTallas.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub

    Private Sub ChbControlaLote_Checked(sender As Object, e As RoutedEventArgs)
        ' Lot control follows the same exclusivity rule as serial control.
        If chbControlaLote.IsChecked Then
            chbControlaTalla.IsChecked = False
            chbControlaSerie.IsChecked = False
            chbControlaIndividualizado.IsChecked = False
            Me.pnlTallas.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub

    Private Sub CbxTipoProducto_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Dim seledtedValue = cbxTipoProducto.ValordelControl
        chbControlaLote.IsChecked = False
        chbControlaTalla.IsChecked = False
        chbControlaSerie.IsChecked = False
        chbControlaIndividualizado.IsChecked = False

        Select Case seledtedValue
            ' Type P allows all four control modes and shows the personalization data.
            Case "P"
                chbControlaLote.IsEnabled = True
                chbControlaTalla.IsEnabled = True
                chbControlaSerie.IsEnabled = True
                chbControlaIndividualizado.IsEnabled = True

                'Datos Persolizacion
                pnlDatosPersonalizacion.Visibility = Windows.Visibility.Visible
                pnlSubProductos.Visibility = Windows.Visibility.Collapsed

            ' Type S allows only individual control.
            Case "S"
                chbControlaLote.IsEnabled = False
                chbControlaTalla.IsEnabled = False
                chbControlaSerie.IsEnabled = False
                chbControlaIndividualizado.IsEnabled = True

                'Datos Persolizacion
                pnlDatosPersonalizacion.Visibility = Windows.Visibility.Visible
                pnlSubProductos.Visibility = Windows.Visibility.Collapsed

            ' Type R reuses the sub-product panel as a promotion's contents, labelling the amount
            ' as a quantity.
            Case "R"
                'Datos SubProductos
                pnlDatosPersonalizacion.Visibility = Windows.Visibility.Collapsed
                pnlSubProductos.Visibility = Windows.Visibility.Visible
                lbTituloSubProductos.Text = "Productos de la Promoción"
                txbCantidadSubProducto.Titulo = "Cantidad:"
                ' Column index 2 is the amount column, so the sub-product grid must have at least
                ' three columns.
                gridSubProductos.grid.Columns(2).Header = "Cantidad"

            ' Type D reuses the same panel for a derivative's components, labelling the amount as
            ' a percentage.
            Case "D"
                'Datos SubProductos
                pnlDatosPersonalizacion.Visibility = Windows.Visibility.Collapsed
                pnlSubProductos.Visibility = Windows.Visibility.Visible
                lbTituloSubProductos.Text = "Productos del Derivado"
                txbCantidadSubProducto.Titulo = "Porcentaje:"
                gridSubProductos.grid.Columns(2).Header = "Porcentaje"

            Case "I"
                pnlDatosPersonalizacion.Visibility = Windows.Visibility.Collapsed
                pnlSubProductos.Visibility = Windows.Visibility.Collapsed

            ' Type C allows only lot control.
            Case "C"
                chbControlaLote.IsEnabled = True
                chbControlaTalla.IsEnabled = False
                chbControlaSerie.IsEnabled = False
                chbControlaIndividualizado.IsEnabled = False

                'Datos Persolizacion
                pnlDatosPersonalizacion.Visibility = Windows.Visibility.Visible
                pnlSubProductos.Visibility = Windows.Visibility.Collapsed
        End Select
    End Sub

    ''' <summary>
    ''' Expects a selected sub-product, which BtnAgregarProducto_Click checks before calling. Items
    ''' whose own type is R or D are refused, so promotions and derivatives cannot contain each
    ''' other.
    ''' </summary>
    Private Sub AgregarSubProducto()
        Dim producto As Producto = txbSubProducto.ItemSeleccionado

        If (producto.TipoProducto <> "R") And (producto.TipoProducto <> "D") Then
            Dim nuevoSubProducto As New Promocion() With {.CodigoPromocion = txbProducto.ValordelControl, .CodigoProducto = txbSubProducto.ValordelControl, .Cantidad = txbCantidadSubProducto.ValordelControl, .Nombre = txbSubProducto.DescripciondelControl}
            ' Sub-products are unique by product code. A repeat asks whether to update: Yes
            ' replaces the entry, and No leaves the list unchanged.
            If ProductoActual.Promociones.Where(Function(a) a.CodigoProducto = nuevoSubProducto.CodigoProducto).Count = 0 Then
                ProductoActual.Promociones.Add(nuevoSubProducto)
            Else
                Dim resp = PeldenixMensaje.Mostrar("El Producto ya fue Agregado, desea Actualizarlo?", "Confirmación", MessageBoxButton.YesNo, MessageBoxImage.Question)
                If resp = MessageBoxResult.Yes Then
                    ' Removing and inserting at the same index replaces the entry while keeping
                    ' the list's order.
                    Dim indice = ProductoActual.Promociones.FindIndex(Function(a) a.CodigoProducto = nuevoSubProducto.CodigoProducto)
                    ProductoActual.Promociones.RemoveAt(indice)
                    ProductoActual.Promociones.Insert(indice, nuevoSubProducto)
                End If
            End If

            Me.gridSubProductos.Datos = Nothing
            Me.gridSubProductos.Datos = ProductoActual.Promociones
        Else
            PeldenixMensaje.Mostrar("El Producto no puede ser conformado por una promoción o un derivado", "Invalido", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        txbSubProducto.Enfocar()
    End Sub

    Private Sub BtnAgregarProducto_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(txbSubProducto.ItemSeleccionado) Then
            ' Both a selected sub-product and an amount above zero are required; for example a
            ' blank or "0" amount flags only the amount field.
            If (Not String.IsNullOrWhiteSpace(txbCantidadSubProducto.ValordelControl)) AndAlso (txbCantidadSubProducto.ValordelControl > 0) Then
                AgregarSubProducto()
                ' The inputs are cleared after AgregarSubProducto even when it refused the item or
                ' the update was declined.
                txbSubProducto.ValordelControl = Nothing
                txbCantidadSubProducto.ValordelControl = Nothing
            Else
                txbCantidadSubProducto.TieneErrorControl = True
            End If
        Else
            txbSubProducto.TieneErrorControl = True
        End If
    End Sub

    Private Sub GridSubProductos_SeleccionaItem(sender As Object, e As EventArgs)
        ' Loads the row back into the inputs, so adding it again with a new amount triggers the
        ' update prompt.
        Dim subproducto As Promocion = gridSubProductos.ItemSeleccionado

        If (Not IsNothing(subproducto)) Then
            txbSubProducto.ValordelControl = subproducto.CodigoProducto
            txbCantidadSubProducto.ValordelControl = subproducto.Cantidad
        End If
    End Sub

    Private Sub TxbTalla_AbriendoBusqueda(sender As Object, e As ComponentModel.CancelEventArgs)
        ' Cancels opening the size search when no sizes are loaded, and explains which catalog
        ' table is missing or empty.
        If ListaTallas.Count = 0 Then
            e.Cancel = True
            PeldenixMensaje.Mostrar("La Tabla de Catalogo cl_tallas no existe o no tiene datos", "", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

#Region "Perfil de Impuestos"

    Private Sub txbPerfilImpuestos_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        ' With a profile selected, the view button is enabled and the flyout is tried with 300.
        ' Clearing the profile disables the button and closes the flyout.
        If Not IsNothing(txbPerfilImpuestos.ItemSeleccionado) Then
            btnVerPerfilImpuesto.IsEnabled = True
            IntentarMostrarToolTip(300)
        Else
            btnVerPerfilImpuesto.IsEnabled = False
            ToolTipPerfilImpuesto.IsOpen = False
        End If
    End Sub

    Private Sub btnVerPerfilImpuesto_GotFocus(sender As Object, e As RoutedEventArgs)
        ' Focusing the button opens the flyout, and losing focus closes it.
        ToolTipImpuesto()
    End Sub

    Private Sub btnVerPerfilImpuesto_LostFocus(sender As Object, e As RoutedEventArgs)
        ToolTipPerfilImpuesto.IsOpen = False

    End Sub

    Private Sub btnVerPerfilImpuesto_PreviewKeyDown(sender As Object, e As KeyEventArgs)

        ' Enter on the view button jumps to the consumption-tax field without marking the key
        ' handled.
        If e.Key = Key.Enter Then
            txbImpuestoConsumo.Enfocar()
        End If
    End Sub

    ''' <summary>
    ''' Queries the facturation API by profile code and returns Item2 of its result, the list of
    ''' IvaTipo configurations, or Nothing on the other path.
    ''' </summary>
    Private Function GetConfgPerfilImpuesto(Impuesto As Integer) As List(Of IvaTipo)
        'Busca Impuestos
        If Not IsNothing(Impuesto) Then
            'Busca el perfil del Impuesto
            Dim perfilImp = ZalvaBex.ApiFacturacion.GetBusquedaProductoImpuesto(Impuesto)

            Return perfilImp.Item2
        End If
        Return Nothing
    End Function
    Private Sub ToolTipImpuesto()
        ' Builds the content only while the flyout is closed, so repeated focus does not query the
        ' API again. A Nothing result leaves the flyout closed. An empty list still opens it with
        ' "Sin Configuraciones".
        If Not ToolTipPerfilImpuesto.IsOpen Then

            Dim perfil As PerfilImpuesto = txbPerfilImpuestos.ItemSeleccionado
            If Not IsNothing(perfil) Then
                Dim listaConfgImpuesto = GetConfgPerfilImpuesto(perfil.Codigo)
                If Not IsNothing(listaConfgImpuesto) Then
                    If listaConfgImpuesto.Count > 0 Then
                        Me.pnlGeneralLabel.Visibility = Windows.Visibility.Visible
                        Me.lbConfiguracion.Text = "Configuración"

                        ' Only the first configuration is shown; the view-all button appears when
                        ' there are two or more.
                        If listaConfgImpuesto.Count > 1 Then
                            Me.btnVerTodoPerfil.Visibility = Windows.Visibility.Visible
                        Else
                            Me.btnVerTodoPerfil.Visibility = Windows.Visibility.Collapsed
                        End If

                        Dim confg As IvaTipo
                        confg = listaConfgImpuesto.First

                        Me.lbCodConfg.Text = confg.CodIva
                        Me.lbNameConfg.Text = confg.NomIva
                        ' Percentages are shown with a suffix; for example PorceVentas 19 shows as
                        ' "19%".
                        Me.lbPorcVenta.Text = $"{confg.PorceVentas}%"
                        Me.lbPorcCompra.Text = $"{confg.PorceIva}%"
                        Me.lbClaseImp.Text = confg.ClaseImp
                        Me.lbClaseDIAN.Text = confg.ClaseDIAN

                    Else
                        Me.pnlGeneralLabel.Visibility = Windows.Visibility.Collapsed
                        Me.btnVerTodoPerfil.Visibility = Windows.Visibility.Collapsed
                        Me.lbConfiguracion.Text = "Sin Configuraciones"
                    End If

                    lbCodigo.Text = perfil.Codigo
                    lbNombre.Text = perfil.Nombre

                    ToolTipPerfilImpuesto.Settings = New DevExpress.Xpf.Editors.Flyout.FlyoutSettings() With {
                        .ShowIndicator = True
                    }
                    ToolTipPerfilImpuesto.VerticalOffset = 5
                    ' The horizontal offset is half the button's rendered width; a 40-pixel button
                    ' gives 20.
                    ToolTipPerfilImpuesto.HorizontalOffset = btnVerPerfilImpuesto.ActualWidth / 2
                    ToolTipPerfilImpuesto.PlacementTarget = btnVerPerfilImpuesto
                    ToolTipPerfilImpuesto.IsOpen = True

                End If
            End If
        End If
    End Sub

    Private Sub btnVerPerfilImpuesto_MouseLeave(sender As Object, e As Input.MouseEventArgs)
        ' Leaving the disabled button does not try to close the flyout; leaving the flyout itself
        ' always does.
        If btnVerPerfilImpuesto.IsEnabled Then
            IntentarCerrarToolTip()
        End If
    End Sub

    Private Sub ToolTipPerfilImpuesto_MouseLeave(sender As Object, e As Input.MouseEventArgs)
        IntentarCerrarToolTip()

    End Sub

    Private Sub btnVerTodoPerfil_Click(sender As Object, e As RoutedEventArgs)
        ' The view-all button and the view button both open the same tax-profile window.
        AbrirFrmPerfilImpuesto()
    End Sub


    Private Sub BtnVerPerfilImpuesto_Click(sender As Object, e As RoutedEventArgs)
        AbrirFrmPerfilImpuesto()
    End Sub

    Private Sub AbrirFrmPerfilImpuesto()
        ' With no profile selected, nothing opens. Otherwise the window gets the product name and
        ' the profile code.
        Dim perfil As PerfilImpuesto = txbPerfilImpuestos.ItemSeleccionado
        If Not IsNothing(perfil) Then
            Dim frm = New frmPopUpPerfilImpuesto() With {.Producto = txbNombreProducto.ValordelControl, .PerfilImpuesto = perfil.Codigo}
            PeldenixVentana.Mostrar(frm, "Perfil de Impuesto", Me, 400, 550, False, False, 0, System.Windows.SizeToContent.Manual)
        End If
    End Sub

    Private Sub TxbPerfilImpuestos_EntraControl(sender As Object, e As EventArgs)
        ' Entering the profile field passes 1500 to IntentarMostrarToolTip, compared with 300
        ' after a value change.
        IntentarMostrarToolTip(1500)
    End Sub

#End Region

End Class
