' Handles the events of a movement item entry control: the flyouts for taxes, prices and the
' product, focus and key changes on the quantity, price, discount, product and warehouse fields,
' and the mode for products not in the catalogue. Most handlers end by calling CalcularPrecios
' with a mode string that names the field that changed. MovimientoActual and CalcularPrecioResult
' supply the data the flyouts show. Fields shared with the rest of the class decide whether
' recalculation and clearing happen: valorPrevioUnitario, ValorImpuestoPrevio, EditandoMovimiento,
' modoInexistente, CodPromo, CentroCosto and TipoDoc. On unload the control detaches itself from
' VelraRo.Observable.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Input
Imports ZalvaBex
Imports AlbeNor


Partial Public Class ctrlMovimientoItem
    Inherits UserControl
    Implements VelraRo.IObserver

#Region "Funciones para manejar los tooltips de impuestos y error"

    ''' <summary>
    ''' Carga los impuestos saludables del movimiento permitiendo que se puedan actualizar y cargar los datos del impuesto seleccionado
    ''' en el combo de impuestos.
    ''' </summary>
    Private Sub CargarlistaImpSaludableEditado()
        ' Runs only when the product already has tax configuration rows. Those rows are cleared
        ' and rebuilt from the movement's own taxes, so values edited on the movement replace the
        ' product's rows.
        If MovimientoActual.DatosProducto.ConfigImpuestoProducto.Count > 0 Then
            Dim impuestos = MovimientoActual.ImpuestosMovimiento
            MovimientoActual.DatosProducto.ConfigImpuestoProducto.Clear()

            ' Only taxes whose class code is 2 or equals EnumClaseImpuesto.Retencion are copied
            ' back, so taxes of any other class disappear from the product configuration.
            For Each item In impuestos.Where(Function(x) x.CodigoClaseImpuesto = 2 Or x.CodigoClaseImpuesto = EnumClaseImpuesto.Retencion)
                Dim ConfigImpProd As New ProductoImpuestosConfig
                ConfigImpProd.CodProducto = MovimientoActual.DatosProducto.Codigo
                ConfigImpProd.CodTipoIva = item.CodigoImpuesto
                ConfigImpProd.NombreImpuesto = item.Descripcion
                ConfigImpProd.ClaseImpuesto = item.CodigoClaseImpuesto
                ' Percentage taxes store their factor and fixed taxes store their amount. For
                ' example, EsPorcentaje True with FactorAplica 19 gives "Porcentaje" and 19, while
                ' False with Valor 500 gives "Valor" and 500.
                ConfigImpProd.TextoFomaAplica = If(item.EsPorcentaje, "Porcentaje", "Valor")
                ConfigImpProd.ValorAplica = If(item.EsPorcentaje, item.FactorAplica, item.Valor)
                MovimientoActual.DatosProducto.ConfigImpuestoProducto.Add(ConfigImpProd)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Abre el tooltip de impuestos para mostrar la informacion detallada de los mismos
    ''' </summary>
    Private Sub AbrirToolTipImpuestos()
        ' Rebuilds nothing while the flyout is already open. It also shows nothing until a price
        ' calculation has produced tax results and the price config has a tax profile.
        If Not TooltipImpuestos.IsOpen Then
            If CalcularPrecioResult IsNot Nothing AndAlso CalcularPrecioResult.ImpuestosResult IsNot Nothing Then
                If MovimientoActual.PreciosConfig.ImpuestosConfig IsNot Nothing Then
                    Dim impconfig = MovimientoActual.PreciosConfig.ImpuestosConfig
                    ' The two labels act as parallel columns, with titles on the left and values
                    ' on the right. Each matched tax appends exactly three lines to each label,
                    ' which keeps the rows aligned.
                    lbTitulosImpuestos.Text = ""
                    lbDatosImpuestos.Text = ""

                    For Each item In CalcularPrecioResult.ImpuestosResult.ImpuestosMovimiento
                        ' Taxes are matched to the profile by CodIva. A movement tax with no
                        ' profile entry is skipped, so it gets no rows in the flyout.
                        Dim impconf = impconfig.PerfilImpConfig.FirstOrDefault(Function(x) x.TipoIva.CodIva = item.CodigoImpuesto)
                        If impconf IsNot Nothing Then
                            Dim tipoAplica = IIf(item.EsPorcentaje, "Porc", "Valor")
                            Dim tiva = impconf.TipoIva.TextoClaseImp.ToLower
                            lbTitulosImpuestos.Text += String.Format("Base {0} : {1}", tiva, vbNewLine)
                            lbDatosImpuestos.Text += item.Base.ToString("$ #,##0.00") & vbNewLine
                            lbTitulosImpuestos.Text += String.Format("{0}: {1}", item.Descripcion, vbNewLine)
                            lbDatosImpuestos.Text += item.Valor.ToString("$ #,##0.00") & vbNewLine
                            lbTitulosImpuestos.Text += String.Format("{0} {1}: {2}", tipoAplica, tiva, vbNewLine)
                            ' The value prefix follows the tax type. A percentage tax with factor
                            ' 19 shows "%19", and a fixed tax with factor 500 shows "$500".
                            lbDatosImpuestos.Text += String.Format("{0}{1} {2}", IIf(tipoAplica = "Porc", "%", "$"), item.FactorAplica, vbNewLine)
                        End If

                    Next

                    lbTituloPerfilIMP.Text = String.Format("Perfil Impuesto: {0}", vbNewLine)
                    lbDatosPefilImpuestos.Text = impconfig.Nombre
                    lbDatosPefilImpuestos.ToolTip = impconfig.Nombre


                    ' Trimming removes the trailing newline left by the last appended row, so
                    ' neither column ends with an empty line.
                    lbTitulosImpuestos.Text = lbTitulosImpuestos.Text.Trim
                    lbDatosImpuestos.Text = lbDatosImpuestos.Text.Trim
                    lbDatosPefilImpuestos.FontWeight = Windows.FontWeights.DemiBold
                    lbDatosPefilImpuestos.TextAlignment = TextAlignment.Right
                    lbDatosPefilImpuestos.Margin = New Thickness(10, 0, 0, 0)
                    lbDatosImpuestos.FontWeight = Windows.FontWeights.DemiBold
                    lbDatosImpuestos.TextAlignment = TextAlignment.Right
                    lbDatosImpuestos.Margin = New Thickness(10, 0, 0, 0)
                    ' Placement settings are applied again on every opening, and the flyout is
                    ' anchored to the tax field with fixed offsets.
                    TooltipImpuestos.Settings = New DevExpress.Xpf.Editors.Flyout.FlyoutSettings With {.ShowIndicator = True}
                    TooltipImpuestos.VerticalOffset = 5
                    TooltipImpuestos.HorizontalOffset = 20
                    TooltipImpuestos.PlacementTarget = txbImpuestos
                    TooltipImpuestos.IsOpen = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs when the tax field receives focus. Any exception raised while building the flyout is
    ''' caught here and does not leave the focus event.
    ''' </summary>
    Private Sub TxbImpuestos_EntraControl(sender As Object, e As RoutedEventArgs)
        Try
            AbrirToolTipImpuestos()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Both fields go through TryParse, so text that does not parse counts as 0. For example, tax
    ''' 120 against total 100 shows the error, resets the tax to 0, recalculates with no mode and
    ''' returns focus to the tax field.
    ''' </summary>
    Private Sub ValidarImpuesto()
        Dim impuestos As Decimal
        Dim total As Decimal

        Decimal.TryParse(txbImpuestos.ValordelControl, impuestos)
        Decimal.TryParse(txbTotal.ValordelControl, total)


        If impuestos > total Then
            PeldenixMensaje.Mostrar("El valor de los impuestos no puede ser mayor al valor total.", "Valor Impuesto no Corresponde", MessageBoxButton.OK, MessageBoxImage.Error)
            ' The stored previous tax value is reset together with the field, so both hold 0 after
            ' the rejection.
            ValorImpuestoPrevio = 0
            txbImpuestos.ValordelControl = 0
            CalcularPrecios(Nothing)
            txbImpuestos.Enfocar()
        End If

    End Sub

#End Region

#Region "Funciones para el Tooltip de Precio"
    ''' <summary>
    ''' With tipo "precio" the flyout shows minimum, medium and maximum price plus the list, and
    ''' with "listas" it shows the medium price of every other list. Any other value opens an empty
    ''' flyout.
    ''' </summary>
    Private Sub AbrirToolTipPrecio(tipo As String)
        If Not TooltipPrecio.IsOpen Then
            If Not IsNothing(MovimientoActual) Then
                lbTitulosPrecio.Text = ""
                lbDatosPrecio.Text = ""

                If tipo = "precio" Then
                    lbTitulosPrecio.Text += "Precio Minimo: " & vbNewLine
                    lbDatosPrecio.Text += MovimientoActual.PreciosConfig.PrecioMinimo.ToString("$ #,##0.00") & vbNewLine
                    lbTitulosPrecio.Text += "Precio Medio: " & vbNewLine
                    lbDatosPrecio.Text += MovimientoActual.PreciosConfig.PrecioMedio.ToString("$ #,##0.00") & vbNewLine
                    lbTitulosPrecio.Text += "Precio Maximo: " & vbNewLine
                    lbDatosPrecio.Text += MovimientoActual.PreciosConfig.PrecioMaximo.ToString("$ #,##0.00") & vbNewLine
                    lbTitulosPrecio.Text += "Lista de Precios: " & vbNewLine
                    lbDatosPrecio.Text += MovimientoActual.PreciosConfig.NumeroLista & " - " & MovimientoActual.PreciosConfig.Nombre & vbNewLine
                    ' The purchase and cost reference rows appear only when the license handles
                    ' inventory and the matching inventory parameter is switched on.
                    If Parametros.ConfiguracionLicencia.ManejaInventario Then
                        If Parametros.ParametrosInventario.IncluirValCompraF8 Then
                            lbTitulosPrecio.Text += "Referencia Compra: " & vbNewLine
                            lbDatosPrecio.Text += MovimientoActual.PreciosConfig.UltValCompra.ToString("$ #,##0.00") & vbNewLine
                        End If
                        If Parametros.ParametrosInventario.IncluirCostoPromF8 Then
                            lbTitulosPrecio.Text += "Referencia Costo: " & vbNewLine
                            lbDatosPrecio.Text += MovimientoActual.PreciosConfig.CostodeReferencia.ToString("$ #,##0.00") & vbNewLine
                        End If
                    End If
                ElseIf tipo = "listas" Then
                    If MovimientoActual.PreciosConfig.PreciosOtrasListas.Count > 0 Then
                        Dim key As TipoPrecioProducto = TipoPrecioProductoHelper.CastIntegerToTipoPrecioProducto(Parametros.ParametrosInventario.MostrarF8)
                        For Each item As PrecioCalculado In MovimientoActual.PreciosConfig.PreciosOtrasListas
                            lbTitulosPrecio.Text += item.NumeroLista & " - " & item.Nombre & ": " & vbNewLine
                            lbDatosPrecio.Text += item.PrecioMedio.ToString("$ #,##0.00") & vbNewLine
                        Next
                    End If
                End If

                lbTitulosPrecio.Text = lbTitulosPrecio.Text.Trim
                lbDatosPrecio.Text = lbDatosPrecio.Text.Trim
                lbDatosPrecio.FontWeight = Windows.FontWeights.DemiBold
                lbDatosPrecio.TextAlignment = TextAlignment.Right
                lbDatosPrecio.Margin = New Thickness(10, 0, 0, 0)
                TooltipPrecio.Settings = New DevExpress.Xpf.Editors.Flyout.FlyoutSettings With {.ShowIndicator = True}
                TooltipPrecio.VerticalOffset = 5
                TooltipPrecio.HorizontalOffset = 20
                TooltipPrecio.PlacementTarget = txbPrecioUnitario
                TooltipPrecio.IsOpen = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' The status bar text is updated for every key before branching. Shift+F8 is tested before
    ''' plain F8 because the plain F8 branch would otherwise catch it, so Shift+F8 opens the list
    ''' picker instead of the flyout.
    ''' </summary>
    Private Sub TxbPrecioUnitario_PresionaTecla(sender As Object, e As KeyEventArgs)
        Parametros.EstablecerTextoBarraEstado(e.Key)
        If e.Key = Key.F5 Then
            AbrirToolTipPrecio("precio")
        ElseIf ((e.KeyboardDevice.IsKeyDown(Key.F8)) And (e.KeyboardDevice.IsKeyDown(Key.LeftShift) Or e.KeyboardDevice.IsKeyDown(Key.RightShift))) Then
            SeleccionarListaPrecio()
            TooltipPrecio.IsOpen = False
        ElseIf e.Key = Key.F8 Then
            AbrirToolTipPrecio("listas")
        End If
    End Sub
    ''' <summary>
    ''' Shows a three-column search grid over the other price lists, with NumeroLista as the
    ''' returned value. The chosen list's medium price is written into the unit price field.
    ''' </summary>
    Private Sub SeleccionarListaPrecio()
        Dim columnasBusqueda As New ListaColumnaGrilla
        columnasBusqueda.Add(New ColumnaGrilla With {.Dato = "NumeroLista", .Titulo = "Cod.", .TipoDato = TipoDatoGrilla.DecimalCondicionado})
        columnasBusqueda.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
        columnasBusqueda.Add(New ColumnaGrilla With {.Dato = "PrecioMedio", .Titulo = "Precio", .TipoDato = TipoDatoGrilla.Moneda})
        Dim busquedadLista As New AlbeNor.PeldenixBusqueda With
            {.Columnas = columnasBusqueda,
            .Datos = MovimientoActual.PreciosConfig.PreciosOtrasListas,
            .ColumnaValor = "NumeroLista"}

        Dim seleccion = PeldenixVentana.Mostrar(busquedadLista, "Seleccione la lista de precios", Me, 350, 650)
        If Not IsNothing(seleccion) Then
            ' A returned value of 0 or less counts as no choice, and the unit price is left
            ' unchanged.
            If seleccion > 0 Then
                Dim precio As PrecioCalculado = busquedadLista.ItemSeleccionado
                txbPrecioUnitario.ValordelControl = precio.PrecioMedio
            End If
        End If
    End Sub
    ''' <summary>
    ''' Any key release closes the price flyout, so the F5 and F8 flyouts stay visible only while
    ''' the key is held down.
    ''' </summary>
    Private Sub TxbPrecioUnitario_SueltaTecla(sender As Object, e As KeyEventArgs)
        TooltipPrecio.IsOpen = False
    End Sub

#End Region

#Region "Detalle del movimiento"
    ''' <summary>
    ''' Leaving the detail field shrinks it back to a height of 26 and moves focus to the add button
    ''' asynchronously. Entering it makes it multiline at a height of 80.
    ''' </summary>
    Private Sub TxbDetalleItem_SaleControl(sender As Object, e As EventArgs)
        txbDetalleItem.Height = 26
        Helpers.EnfocarControlAsync(btnAgregar)
    End Sub
    Private Sub TxbDetalleItem_EntraControl(sender As Object, e As RoutedEventArgs)
        txbDetalleItem.Multiline = True
        txbDetalleItem.Height = 80
    End Sub
#End Region


#Region "Eventos"
    Private Sub BtnAgregar_Click(sender As Object, e As RoutedEventArgs)
        AgregarProducto()
    End Sub

    ''' <summary>
    ''' Leaving the discount percentage field recalculates in "PORCENTAJE" mode, and leaving the
    ''' discount amount field uses "VALOR" mode.
    ''' </summary>
    Private Sub TxbPorcDesc_SaleControl(sender As Object, e As EventArgs)
        CalcularPrecios("PORCENTAJE")
    End Sub

    Private Sub TxbDescuento_SaleControl(sender As Object, e As EventArgs)
        CalcularPrecios("VALOR")
    End Sub
    ''' <summary>
    ''' Every quantity change clears both discounts first. Recalculation runs only for a quantity
    ''' that parses and is above 0, so zero, negative or empty input leaves the discounts cleared
    ''' and nothing recalculated.
    ''' </summary>
    Private Sub TxbCantidad_CambioTexto(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        txbPorcDesc.ValordelControl = 0
        txbDescuento.ValordelControl = 0

        Dim cantidad As Decimal
        If Decimal.TryParse(txbCantidad.ValordelControl, cantidad) Then
            If cantidad > 0 Then
                CalcularPrecios(Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the form with both flags set to True and returns focus to the warehouse field.
    ''' </summary>
    Private Sub BtnLimpiarMovimiento_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormularioMovimiento(True, True)
        txbBodega.Enfocar()
    End Sub
    ''' <summary>
    ''' The product flyout opens only while the product field has focus, so a value set while it is
    ''' unfocused shows no flyout. Clearing the product closes the flyout and clears the form with
    ''' both flags False. The promotion code resets in every case.
    ''' </summary>
    Private Sub TxbProducto_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)

        If Not IsNothing(txbProducto.ItemSeleccionado) Then
            If txbProducto.EstaEnfocado Then
                MostrarInfoProducto()
            End If
        Else
            TooltipProducto.IsOpen = False
            LimpiarFormularioMovimiento(False, False)
        End If
        CodPromo = 0
    End Sub
    ''' <summary>
    ''' Activa la cantidad en 1 y hace de solo lectura
    ''' </summary>
    Private Sub ValidarIndividualizado()
        ' Individualized products are fixed at quantity 1 and the quantity field becomes
        ' read-only. Other products make it editable again, and no selection leaves it as it was.
        Dim producto = CType(txbProducto.ItemSeleccionado, Producto)
        If Not IsNothing(producto) Then
            If producto.Individualizado Then
                txbCantidad.ValordelControl = 1D
                txbCantidad.SoloLectura = True
            Else
                txbCantidad.SoloLectura = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Abre el formulario de servicio individualizado
    ''' </summary>
    Private Function AbrirServicioIndividualizado(producto As Producto, datosInd As IndividualizadoDatos) As IndividualizadoDatos
        ' Returns whatever the individualized service dialog returns, or Nothing when the dialog
        ' yields nothing.
        Dim titulo = "Ingresar datos del servicio individualizado"
        Dim resultado = PeldenixVentana.Mostrar(New frmServicioIndividualizado With {.Producto = producto, .DatosInd = datosInd}, titulo, Me)
        If Not IsNothing(resultado) Then
            Return resultado
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Abre la ventana para seleccionar el producto individualizado
    ''' </summary>
    Private Function AbrirProductoIndividualizado(producto As String, bodega As Integer) As ProductoIndividualizadoDatos
        ' Requires inventory handling in the license. Without it, a message is shown and Nothing
        ' is returned.
        If Parametros.ConfiguracionLicencia.ManejaInventario Then
            If Not IsNothing(bodega) Then
                Dim titulo = "Seleccionar Producto Individualizado"
                Dim resultado = PeldenixVentana.Mostrar(New frmProductoIndividualizadoBuscar With {.Producto = producto, .TipoDocumento = TipoDoc, .Bodega = bodega}, titulo, Me, 500, 1000)
                If Not IsNothing(resultado) Then
                    Return resultado
                End If
            Else
                PeldenixMensaje.Mostrar("Debe seleccionar la bodega del producto individualizado", "Datos Invalidos", MessageBoxButton.OK, MessageBoxImage.Error)
                txbBodega.Enfocar()
            End If
        Else
            PeldenixMensaje.Mostrar("Para agregar productos individualizados debe tener activo el manejo de inventario en su licencia", "Datos Invalidos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return Nothing
    End Function

    Private Sub TxbProducto_SaleControl(sender As Object, e As EventArgs)
        OcultarInfoProducto()
    End Sub

    ''' <summary>
    ''' Fills the product flyout with the name and tax type and anchors it to the product field, but
    ''' only when the flyout is closed and a product is selected.
    ''' </summary>
    Private Sub MostrarInfoProducto()
        If Not TooltipProducto.IsOpen Then
            If Not IsNothing(txbProducto.ItemSeleccionado) Then
                Dim Producto = CType(txbProducto.ItemSeleccionado, Producto)
                lbProdNombre.Text = Producto.Nombre
                lbProdIva.Text = Producto.TipodeIva
                TooltipProducto.Settings = New DevExpress.Xpf.Editors.Flyout.FlyoutSettings With {.ShowIndicator = True}
                TooltipProducto.PlacementTarget = txbProducto
                TooltipProducto.HorizontalOffset = 2
                TooltipProducto.IsOpen = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Devuelve el ProductoBodega que corresponde a la bodega seleccionada
    ''' para validar la cantidad a vender
    ''' </summary>
    Private Function GetProductoBodegaFiltrado() As ProductoBodega
        ' The warehouse code comes from CInt of the field text. The result is Nothing when the
        ' field is empty, the movement has no product data, there are no stock rows, or no row
        ' matches that code.
        If Not String.IsNullOrEmpty(txbBodega.ValordelControl) Then
            Dim codbod = CInt(txbBodega.ValordelControl)
            If Not IsNothing(MovimientoActual.DatosProducto) Then
                If MovimientoActual.DatosProducto.ExistenciasBodegas.Count > 0 Then
                    Return MovimientoActual.DatosProducto.ExistenciasBodegas.Find(Function(x) x.CodBodega = codbod)
                End If
            End If
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Caps the quantity at the warehouse stock, then sets the unit price to the average stock
    ''' value. For example, ValorFinal 1000 with CantidadFinal 4 gives 250.
    ''' </summary>
    Private Sub ValidarCantidadIngresada()
        Dim cantidad = CDec(txbCantidad.ValordelControl)

        Dim productoBodega = GetProductoBodegaFiltrado()
        If Not IsNothing(productoBodega) Then
            If (cantidad > productoBodega.CantidadFinal) Then
                PeldenixMensaje.Mostrar("La Cantidad no puede ser superior a la existencia en bodega", "Acción Invalida")
                txbCantidad.ValordelControl = productoBodega.CantidadFinal
            End If
            ' The zero check prevents a division by zero when the warehouse has no units.
            If productoBodega.CantidadFinal <> 0 Then
                txbPrecioUnitario.ValordelControl = productoBodega.ValorFinal / productoBodega.CantidadFinal
            End If
        End If
    End Sub

#End Region

#Region "Productos Inexistentes"
    ''' <summary>
    ''' Sets the mode flag from the checkbox, treating a null state as False, then applies the mode
    ''' and clears the form.
    ''' </summary>
    Private Sub ChbProductoInexistente_Checked(sender As Object, e As RoutedEventArgs)
        If chbProductoInexistente.IsChecked.GetValueOrDefault Then
            modoInexistente = True
        Else
            modoInexistente = False
        End If
        ValidarModoInexistente(True)
    End Sub
    ''' <summary>
    ''' In this mode the presentation and warehouse panels are hidden, the warehouse value is
    ''' cleared, taxes become editable and focus moves to the name field. Otherwise taxes are
    ''' editable only for TipoDoc "NP". The warehouse panel is shown only with an inventory license
    ''' and is not hidden here when there is none.
    ''' </summary>
    Private Sub ValidarModoInexistente(limpiar As Boolean)

        If (limpiar) Then
            LimpiarFormularioMovimiento(True, True)
        End If

        If modoInexistente Then
            pnlPresentacion.Visibility = Windows.Visibility.Collapsed
            txbImpuestos.SoloLectura = False
            pnlBodega.Visibility = Windows.Visibility.Collapsed
            txbBodega.ValordelControl = Nothing
            txbNombre.Enfocar()
        Else
            pnlPresentacion.Visibility = Windows.Visibility.Visible
            If TipoDoc = "NP" Then
                txbImpuestos.SoloLectura = False
            Else
                txbImpuestos.SoloLectura = True
            End If
            If Parametros.ConfiguracionLicencia.ManejaInventario Then
                pnlBodega.Visibility = Windows.Visibility.Visible
            End If
            txbProducto.Enfocar()
        End If
    End Sub
#End Region

#Region "NCE"

    ''' <summary>
    ''' Any selection change zeroes the unit price and recalculates in "DC" mode. The price becomes
    ''' editable only for "D", and an empty or whitespace value keeps the current read-only state.
    ''' </summary>
    Private Sub CbxEntraSale_ComboSelectionChanged(sender As Object, e As Controls.SelectionChangedEventArgs)
        txbPrecioUnitario.ValordelControl = 0
        Dim entrasale = CStr((cbxEntraSale.ValordelControl))
        If Not String.IsNullOrWhiteSpace(entrasale) Then
            If entrasale = "D" Then
                txbPrecioUnitario.SoloLectura = False
            Else
                txbPrecioUnitario.SoloLectura = True
            End If

        End If
        CalcularPrecios("DC")

    End Sub


#End Region

    ''' <summary>
    ''' Discounts are cleared unless an existing movement is being edited. Recalculation runs only
    ''' when the price differs from valorPrevioUnitario, so leaving the field unchanged does not
    ''' recompute.
    ''' </summary>
    Private Sub TxbPrecioUnitario_SaleControl(sender As Object, e As EventArgs)
        Dim precioUnitario = CDec(txbPrecioUnitario.ValordelControl)
        If Not EditandoMovimiento Then
            txbPorcDesc.ValordelControl = 0
            txbDescuento.ValordelControl = 0
        End If
        If precioUnitario <> valorPrevioUnitario Then
            CalcularPrecios("UNITARIO")
        End If
    End Sub

#Region "Eventos del movimiento"

    ''' <summary>
    ''' Removes this control from the observable's registrations when it unloads.
    ''' </summary>
    Private Sub UserControl_Unloaded(sender As Object, e As RoutedEventArgs)
        VelraRo.Observable.Detach(Me)
    End Sub


#End Region

    ''' <summary>
    ''' Returns True unless the document is an adjustment note with no warehouse selected, in which
    ''' case an information message is shown and False is returned.
    ''' </summary>
    Private Function ValidarBodegaNotaAjuste() As Boolean
        Dim valido As Boolean = True
        If EsNotaDeAjuste() Then
            Dim bodega = txbBodega.ItemSeleccionado
            If IsNothing(bodega) Then
                valido = False
                PeldenixMensaje.Mostrar("Para hacer una nota de ajuste se debe de seleccionar la bodega", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Information)
            End If
        End If
        Return valido
    End Function

    ''' <summary>
    ''' A CentroCosto above 0 always takes priority. Otherwise the cost centre comes from the
    ''' selected warehouse, and it is cleared when no warehouse is selected.
    ''' </summary>
    Private Sub txbBodega_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)

        If CentroCosto > 0 Then
            txbCentroCosto.ValordelControl = CentroCosto
        Else
            Dim bodegas = CType(txbBodega.ItemSeleccionado, Bodegas)

            If Not IsNothing(bodegas) Then
                txbCentroCosto.ValordelControl = bodegas.Centrocosto
            Else
                txbCentroCosto.ValordelControl = Nothing
            End If
        End If

    End Sub

End Class
