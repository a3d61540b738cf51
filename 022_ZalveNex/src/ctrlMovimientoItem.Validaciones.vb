' Validates and resets one inventory movement line in the item editor, and gathers serials and
' lots for it through pop-up dialogs. The document type code in TipoDoc drives most branches:
' which fields must be positive, which serial/lot dialog opens, and the in/out code for the
' movement. ValidarMovimiento checks the form and ValidarSerieLote fills MovimientoActual with
' serial, lot and expiry text. Other checks compare MovimientoActual against
' ControlDocumento.ListaMovimientos. The leave-field handlers at the end send an edited total,
' subtotal or base to CalcularPrecios with a key naming that field.
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor
Imports Newtonsoft.Json
Imports System.Windows
Imports ElreNor
Imports BelneLio

Partial Public Class ctrlMovimientoItem
    Inherits System.Windows.Controls.UserControl
    Implements IObserver

    ' se usa para rastrear los cambios de la cantidad del producto cuando se sobre escriben en los seriales


    ' Se usa para guardar el valor previo del imp saludable para actualizarlo en los ajustes de precio
    ' Se usa para guardar el valor de impuestos previo cuando se edita la adicional a Docuentos.
    ' Se usa para almacenar el precio promocional del producto en el detalle

    Private Function ValidarMovimiento() As Boolean
        ' Every failing control is flagged, but only the first failure takes focus, because each
        ' check focuses only while resultado is still True.
        Dim resultado As Boolean = True
        ' validacion para el codigo
        If Not modoInexistente Then
            ' A warehouse is required only when the licence configuration manages inventory.
            If Parametros.ConfiguracionLicencia.ManejaInventario Then
                Dim bodega As Bodegas = txbBodega.ItemSeleccionado
                If IsNothing(bodega) Then
                    txbBodega.TieneErrorControl = True
                    If resultado Then txbBodega.Enfocar()
                    resultado = False

                End If
            End If

            Dim producto As Producto = txbProducto.ItemSeleccionado
            If IsNothing(producto) Then
                txbProducto.TieneErrorControl = True
                If resultado Then txbProducto.Enfocar()
                resultado = False
            End If
            Dim presentacionSel As Presentacion = cbxPresentacion.SelectedItem
            If IsNothing(presentacionSel) Then
                cbxPresentacion.TieneErrorControl = True
                If resultado Then cbxPresentacion.Enfocar()
                resultado = False

            End If


        End If
        Dim nombre As String = txbNombre.ValordelControl
        If String.IsNullOrWhiteSpace(nombre) Then
            txbNombre.TieneErrorControl = True
            If resultado Then txbNombre.Enfocar()
            resultado = False
        End If
        ' The in/out combo is checked only when this control lets the user pick the direction.
        If _PermiteCambioEntraSale Then
            Dim tipoMovimiento As String = cbxEntraSale.ValordelControl
            If String.IsNullOrWhiteSpace(tipoMovimiento) Then
                cbxEntraSale.TieneErrorControl = True
                If resultado Then cbxEntraSale.Enfocar()
                resultado = False
            End If
        End If


        'validacion para la cantidad
        Dim cant As Decimal
        ' A quantity that fails to parse stays 0, so it is treated like a zero quantity.
        Decimal.TryParse(txbCantidad.ValordelControl, cant)
        ' When CantidadCostoCero is set, zero or negative quantities pass; the price field is
        ' flagged too.
        If cant <= 0 And Not CantidadCostoCero Then
            txbCantidad.TieneErrorControl = True
            txbPrecioUnitario.TieneErrorControl = True
            If resultado Then txbCantidad.Enfocar()
            resultado = False

        End If

        'validacion para los precios o costos del movimiento
        Dim preciosFacturacion As Decimal
        Decimal.TryParse(txbPrecioUnitario.ValordelControl, preciosFacturacion)

        ' The price and total checks below run only when costo_Precio ends up False. For example,
        ' TipoDoc "VE" with price 0 and PermiteValores set fails. TipoDoc "NA" with
        ' CantidadCostoCero off keeps costo_Precio True, so both checks are skipped.
        Dim costo_Precio As Boolean = True
        If CantidadCostoCero And cant <= 0 Then costo_Precio = False ' en los documentos con el estado se permite costo 0 y cantidad 0
        If Me.TipoDoc <> "NA" Then costo_Precio = False

        If preciosFacturacion <= 0 And PermiteValores And Not costo_Precio Then
            txbPrecioUnitario.TieneErrorControl = True
            If resultado Then txbPrecioUnitario.Enfocar()
            resultado = False

        End If


        'validacion para el Total
        Dim total As Decimal
        Decimal.TryParse(txbTotal.ValordelControl, total)
        If total <= 0 And PermiteValores And Not costo_Precio Then
            txbTotal.TieneErrorControl = True
            If resultado Then txbTotal.Enfocar()
            resultado = False

        End If

        'validacion para el SubTotal
        Dim subtotalSinImp As Decimal
        Decimal.TryParse(txbSubTotalSinImptos.ValordelControl, subtotalSinImp)
        ' A negative subtotal before taxes is rejected only for sales returns. The message box
        ' appears only when nothing else has failed, and focus goes to the unit price.
        Dim tipoDocInventario As TipoDocumentoInventario = TipoDocHelper.CastStringToTipoDocumentoInventario(TipoDoc)
        If subtotalSinImp < Decimal.Zero AndAlso tipoDocInventario = TipoDocumentoInventario.DevolucionVenta Then
            If resultado = True Then
                PeldenixMensaje.Mostrar("El valor subtotal sin Impuestos no puede tener un valor negativo.", "Invalido", MessageBoxButton.OK, MessageBoxImage.Error)
                txbPrecioUnitario.Enfocar()
            End If

            resultado = False
        End If

        Return resultado
    End Function


    ''' <summary>
    ''' Resets the item fields after a line is saved or cancelled. limpiarProducto also drops the
    ''' current movement and leaves edit mode. limpiarBodega also clears the warehouse and cost
    ''' centre.
    ''' </summary>
    Public Sub LimpiarFormularioMovimiento(Optional limpiarProducto As Boolean = True, Optional limpiarBodega As Boolean = True)
        'que sucede con la bodega?
        If limpiarProducto Then
            txbProducto.ValordelControl = Nothing
            ' A fresh MovimientoActual replaces the edited one, so the PreciosConfig assignment
            ' below applies to the new object in this case. Otherwise it applies to the existing
            ' movement.
            MovimientoActual = New MovimientoInventario()
            EditandoMovimiento = False
        End If

        cbxPresentacion.ItemsSource = Nothing
        cbxPresentacion.SelectedItem = Nothing
        txbNombre.ValordelControl = ""
        txbPrecioUnitario.ValordelControl = 0
        ' These stored previous values are zeroed together with their fields, so later tax and
        ' quantity adjustments start from zero.
        cantidadPrevia = 0
        ValorPrevioImpSaludable = 0
        txbCantidad.ValordelControl = 0.00D
        txbPorcDesc.ValordelControl = 0
        txbDescuento.ValordelControl = 0
        txbSubTotalSinImptos.ValordelControl = 0
        txbOtroBaseImpuesto.ValordelControl = 0
        txbFletesOtrosBaseImptos.ValordelControl = 0
        txbImpuestos.ValordelControl = 0
        ValorImpuestoPrevio = 0
        txbTotal.ValordelControl = 0
        txbDetalleItem.ValordelControl = ""
        MovimientoActual.PreciosConfig = New PreciosPresentacion()
        If limpiarBodega Then
            txbBodega.ValordelControl = Nothing
            txbCentroCosto.ValordelControl = Nothing

        End If
        txbDetalleItem.SoloLectura = True
        ' The total stays editable except on "VE" documents when the inventory parameters don't
        ' allow editing sales totals.
        If Parametros.ParametrosInventario.PermitirTotalVentas OrElse TipoDoc <> "VE" Then
            txbTotal.SoloLectura = False
        Else
            txbTotal.SoloLectura = True
        End If
        ' This only shows the checkbox; it is unchecked below in every case.
        If PermiteInexistente Then
            chbProductoInexistente.Visibility = Visibility.Visible
        End If


        chbProductoInexistente.IsChecked = False
        ' Quantity goes back to a whole-number format with thousands separators.
        txbCantidad.TipodeDatos = TipodeDato.Numeros
        txbCantidad.FormatoNumero = "#,##0"

        iconPromocion.Visibility = Visibility.Collapsed
        ProductoEnPromocion = New PrecioPromocion

        ImgDian.Visibility = Visibility.Collapsed

        pnlTalla.Visibility = Visibility.Collapsed
        txbTalla.ValordelControl = Nothing
        txbTalla.ListaDatos = Nothing


        ' Both events fire after all fields are cleared, so handlers see the empty form.
        RaiseEvent LimpiaItem(Me, Nothing)

        RaiseEvent SolicitaReclacularNumItem(Me, Nothing)


    End Sub

    ''' <summary>
    ''' Joins serial values with commas and trims the trailing comma. For example, serials A and B
    ''' give "A,B," and then "A,B"; an empty list gives "".
    ''' </summary>
    Private Function GetTextoSeriales(listaSerial As List(Of Seriales)) As String
        Dim resp As String = ""
        For Each serie In listaSerial
            resp &= serie.Serial.ToString & ","

        Next
        If Not String.IsNullOrWhiteSpace(resp) Then
            resp = resp.Trim(",")
        End If
        Return resp
    End Function
    ''' <summary>
    ''' Picks the serial/lot dialog by document type. "VE", "TB" and outgoing "NA" lines with
    ''' positive quantity select existing stock. "CO" and incoming positive "NA" lines register new
    ''' serials or lots. "DC" and "DV" go to LoteSerieDevoluciones. Any other type returns True with
    ''' no dialog.
    ''' </summary>
    Private Function ValidarSerieLote(producto As Producto) As Boolean

        Dim resultado As Boolean = True
        Dim cantMov As Object = txbCantidad.ValordelControl
        ' cantMov is an Object, so the comparisons with 0 are late-bound on whatever value the
        ' quantity control returns.
        If TipoDoc = "VE" Or TipoDoc = "TB" OrElse (TipoDoc = "NA" And EsMovimientoSalida() And cantMov > 0) Then
            If producto.ManejaSerie Then
                Dim dlg As New frmPopUpSerialesLotes With {.Tipo = "SERIAL", .Cantidad = cantMov, .Movimiento = MovimientoActual, .TipoDoc = TipoDoc}
                ' A dialog returning Nothing counts as cancelled and makes the result False. The
                ' other dialog still opens when the product needs both.
                Dim serialesst As List(Of Seriales) = PeldenixVentana.Mostrar(dlg, "Seriales del Producto", Me)
                If IsNothing(serialesst) Then
                    resultado = False
                Else
                    MovimientoActual.TextoSeriales = GetTextoSeriales(serialesst)
                    ' Expiry comes from the first returned serial. When the product also manages
                    ' lots, the lot dialog below overwrites it.
                    MovimientoActual.FechaVence = serialesst(0).FechaVence.ToString("dd/MM/yyyy")
                End If
            End If


            If producto.ManejaVencimiento Then
                ' The lot selection dialog is always opened with Cantidad 1, independent of the
                ' line quantity.
                Dim dlg As New frmPopUpSerialesLotes With {.Tipo = "LOTE", .Cantidad = 1.0, .Movimiento = MovimientoActual, .TipoDoc = TipoDoc}
                Dim lotesst As List(Of ProductoBodegaLote) = PeldenixVentana.Mostrar(dlg, "Lotes del Producto", Me)
                If IsNothing(lotesst) Then
                    resultado = False
                Else
                    MovimientoActual.Lote = lotesst(0).Lote.ToString
                    MovimientoActual.FechaVence = lotesst(0).FechaVence.ToString("dd/MM/yyyy")
                End If
            End If
        ElseIf TipoDoc = "CO" OrElse (TipoDoc = "NA" And EsMovimientoSalida() = False And cantMov > 0) Then
            If producto.ManejaSerie Then
                Dim dlg As New frmPopUpCapturaOtrosDatos With {.Tipo = "SERIAL", .Producto = producto, .Cantidad = cantMov, .Movimiento = MovimientoActual}
                Dim serialesst As List(Of Seriales) = PeldenixVentana.Mostrar(dlg, "Registrar Seriales del Producto", Me)
                If IsNothing(serialesst) Then
                    resultado = False
                Else
                    MovimientoActual.TextoSeriales = GetTextoSeriales(serialesst)
                    MovimientoActual.FechaVence = serialesst(0).FechaVence.ToString("dd/MM/yyyy")

                End If
            End If

            If producto.ManejaVencimiento Then
                Dim dlg As New frmPopUpCapturaOtrosDatos With {.Tipo = "LOTE", .Producto = producto, .Movimiento = MovimientoActual}
                ' In the register branch the lot dialog returns a single lot, not a list.
                Dim loteEscogido As ProductoBodegaLote = PeldenixVentana.Mostrar(dlg, "Registrar Lote del Producto", Me)
                If IsNothing(loteEscogido) Then
                    resultado = False
                Else
                    MovimientoActual.Lote = loteEscogido.Lote
                    MovimientoActual.FechaVence = loteEscogido.FechaVence.ToString("dd/MM/yyyy")
                End If
            End If
        ElseIf TipoDoc = "DC" Or TipoDoc = "DV" Then
            resultado = LoteSerieDevoluciones(producto, cantMov)
        End If


        Return resultado
    End Function

    ''' <summary>
    ''' Same serial/lot dialogs as the selection branch, but also given the serials and lots already
    ''' used by this product in the document being returned. For example, movements with "S1,S2" and
    ''' "S3" produce "S1,S2,S3,".
    ''' </summary>
    Private Function LoteSerieDevoluciones(producto As Producto, Cantidad As Decimal) As Boolean
        Dim resultado As Boolean = True
        Dim lotesSerialesUsados As String = ""


        If ListaMovDocDevolver.Count > 0 Then
            ' Los movimientos del documento se usan para obtener los lotes/seriales usados en los movimientos del documento.
            '   para que no sean devueltos mas de una vez

            If ListaMovDocDevolver.Where(Function(mov) mov.Producto = producto.Codigo).Count > 0 Then
                For Each movimiento In ListaMovDocDevolver
                    If movimiento.Producto = producto.Codigo Then
                        ' Each used value set ends with a comma, so the accumulated text always
                        ' ends with one when anything was added.
                        If producto.ManejaSerie Then lotesSerialesUsados &= movimiento.TextoSeriales & ","
                        If producto.ManejaVencimiento Then lotesSerialesUsados &= movimiento.Lote & ","
                    End If
                Next
            End If


        End If

        If (producto.ManejaSerie) Then
            Dim dlg As New frmPopUpSerialesLotes With {.Tipo = "SERIAL", .Cantidad = Cantidad, .Movimiento = MovimientoActual, .TextoLoteSerieDevolver = lotesSerialesUsados, .TipoDoc = TipoDoc}
            Dim serialesst As List(Of Seriales) = PeldenixVentana.Mostrar(dlg, "Seriales a devolver del Producto", Me)
            If IsNothing(serialesst) Then
                resultado = False
            Else
                MovimientoActual.TextoSeriales = GetTextoSeriales(serialesst)
                MovimientoActual.FechaVence = serialesst(0).FechaVence.ToString("dd/MM/yyyy")
            End If
        End If

        If (producto.ManejaVencimiento) Then
            Dim dlg As New frmPopUpSerialesLotes With {.Tipo = "LOTE", .Cantidad = 1.0, .Movimiento = MovimientoActual, .TextoLoteSerieDevolver = lotesSerialesUsados, .TipoDoc = TipoDoc}
            ' Returns the lot dialog's first result as the movement lot; expiry follows the lot
            ' when both dialogs ran.
            Dim lotesst As List(Of ProductoBodegaLote) = PeldenixVentana.Mostrar(dlg, " Lotes del Movimiento a Devolver ", Me)
            If IsNothing(lotesst) Then
                resultado = False
            Else
                MovimientoActual.Lote = lotesst(0).Lote.ToString
                MovimientoActual.FechaVence = lotesst(0).FechaVence.ToString("dd/MM/yyyy")

            End If
        End If

        Return resultado
    End Function



    ''' <summary>
    ''' Returns the header direction code. It reads the combo when the direction is user-selectable,
    ''' otherwise it maps the document type. "VE", "DC", "NP" and "TB" give "C", "CO" and "DV" give
    ''' "D", and any other type gives "".
    ''' </summary>
    Private Function TipoMov() As String
        'obtiene el valor de tipo de movimiento para el cabezote del documento
        Dim movimiento As String = ""
        If _PermiteCambioEntraSale Then
            movimiento = cbxEntraSale.ValordelControl
        Else
            Select Case TipoDoc
                Case "VE"
                    movimiento = "C"
                Case "CO"
                    movimiento = "D"
                Case "DV"
                    movimiento = "D"
                Case "DC"
                    movimiento = "C"
                Case "NP"
                    movimiento = "C"
                Case "TB"
                    movimiento = "C"
            End Select
        End If


        Return movimiento
    End Function
    Private Function EsNotaDeAjuste() As Boolean
        Return TipoDoc = "NA"
    End Function
    ''' <summary>
    ''' "C" is the only combo value counted as outgoing; this decides the "NA" branches in
    ''' ValidarSerieLote.
    ''' </summary>
    Private Function EsMovimientoSalida() As Boolean
        Return cbxEntraSale.ValordelControl = "C"
    End Function
    ''' <summary>
    ''' Existence is always validated unless ApiGeneral.ModoPrimo is on, in which case the inventory
    ''' parameter decides.
    ''' </summary>
    Private Function ValidarExitenciaVentas() As Boolean
        Dim validarExistencia As Boolean = True
        If ApiGeneral.ModoPrimo Then
            validarExistencia = Parametros.ParametrosInventario.ValidarExistenciaVentas
        End If
        Return validarExistencia
    End Function

    ''' <summary>
    ''' Returns True when a serial or lot of the new movement already appears on any document line
    ''' for the same product. Serial handling wins over lots when both flags are set. Any exception
    ''' shows its message and returns False.
    ''' </summary>
    Private Function ValidarSerialLoteRepetidoEnDocumento(movimiento As Object, manejaSerie As Boolean, manejaLote As Boolean) As Boolean
        Dim existe As Boolean
        Try
            Dim listaTuplas As New List(Of Tuple(Of String, String, Int16))
            Dim listaTuplasLotes As New List(Of Tuple(Of String, String, Int16))


            ' se recorre la lista de movimientos, haciendo una proyeccion de seriales y lotes del mismo item a agregar
            For Each mov In ControlDocumento.ListaMovimientos
                ' Each stored value becomes a (product, trimmed text, item) tuple. For example,
                ' product P with "A1, A2" on item 3 yields (P,"A1",3) and (P,"A2",3).
                Dim codigoP As String = mov.Producto
                Dim numItem As Int16 = mov.Item
                If manejaSerie Then
                    If Not String.IsNullOrWhiteSpace(mov.TextoSeriales) Then
                        Dim textoSeriales As String = mov.TextoSeriales
                        Dim array As String() = textoSeriales.Split(",")
                        Dim lista = array.Select(Function(num) num.Trim())
                        listaTuplas.AddRange(lista.Select(Function(x) Tuple.Create(codigoP, x, numItem)))
                    End If
                ElseIf manejaLote Then
                    If Not String.IsNullOrWhiteSpace(mov.Lote) Then
                        Dim textoLote As String = mov.Lote
                        Dim array As String() = textoLote.Split(",")
                        Dim lista = array.Select(Function(num) num.Trim())

                        listaTuplasLotes.AddRange(lista.Select(Function(x) Tuple.Create(codigoP, x, numItem)))
                    End If
                End If
            Next


            'datos del movimiento a agregar
            Dim codigoProducto As String = ControlDocumento.DatosProducto.Codigo
            Dim itemMovimiento As Short = movimiento.Item

            If manejaSerie Then
                If Not String.IsNullOrWhiteSpace(movimiento.TextoSeriales) Then
                    Dim textoSeriales As String = movimiento.TextoSeriales
                    Dim array As String() = textoSeriales.Split(",") ' Debe existir 
                    Dim lista = array.Select(Function(num) num.Trim())


                    ' The match compares only product code and trimmed text; the item number in
                    ' the tuples plays no part. With the tuples above, a new "A2" for P returns
                    ' True.
                    existe = lista.Any(Function(x) (listaTuplas.Any(Function(t) t.Item1 = codigoProducto AndAlso t.Item2 = x)))
                End If
            Else
                If manejaLote Then
                    If Not String.IsNullOrWhiteSpace(movimiento.Lote) Then
                        Dim textoLote As String = movimiento.Lote
                        Dim array As String() = textoLote.Split(",") ' Debe existir 

                        Dim lista = array.Select(Function(num) num.Trim())

                        existe = lista.Any(Function(x) (listaTuplasLotes.Any(Function(t) t.Item1 = codigoProducto AndAlso t.Item2 = x)))
                    Else
                        existe = False
                    End If
                End If
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"{ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        End Try

        Return existe
    End Function

    ''' <summary>
    ''' Checks the conditioned-tax quantity range across the whole document. When the line quantity
    ''' falls outside CantMin..CantMax, resultado keeps its default False.
    ''' </summary>
    Private Function ValidarImpuestoCondicionado() As Boolean
        Dim resultado As Boolean
        Dim cantMovItem As Decimal = txbCantidad.ValordelControl
        Dim impCondic As ImpuestoCondicionado = MovimientoActual.ImpuestoCondicionado

        ' se realiza la validacion solo si la cantidad esta dentro del rango del impuesto condicionado
        If cantMovItem >= impCondic.CantMin AndAlso cantMovItem <= impCondic.CantMax Then
            Dim cantidadAcumulada As Decimal = 0
            Dim Movimientos As List(Of MovimientoInventario) = ControlDocumento.ListaMovimientos
            Dim movsProducto = Movimientos.Where(Function(p) p.Producto = MovimientoActual.Producto).ToList
            If movsProducto.Count > 0 Then
                For Each mov As MovimientoInventario In movsProducto
                    ' Lines with the same Item as the current movement are skipped so an edited
                    ' line isn't counted twice.
                    If mov.Item <> MovimientoActual.Item Then
                        cantidadAcumulada += mov.CantidadPresentacion
                    End If
                Next

            End If
            resultado = (cantMovItem + cantidadAcumulada) <= impCondic.CantMax
        End If

        Return resultado
    End Function

    ''' <summary>
    ''' Keeps a manually entered total consistent with the warehouse stock value, resetting the
    ''' field rather than rejecting it. With 10 units worth 500 in stock, a total of 600 becomes
    ''' 500. Quantity 10 with total 450 also becomes 500, while quantity 5 with 450 is kept.
    ''' </summary>
    Private Sub ValidarValorTotalIngresado()
        Dim costoTotal As Decimal = txbTotal.ValordelControl
        Dim cantidad As Decimal = txbCantidad.ValordelControl
        ' With no matching warehouse record, the entered total is left as is.
        Dim productoBodega As ProductoBodega = GetProductoBodegaFiltrado()
        If Not IsNothing(productoBodega) Then
            If costoTotal > productoBodega.ValorFinal Then
                PeldenixMensaje.Mostrar("El Costo Total no puede ser superior al valor en bodega", "Acción Invalida")
                txbTotal.ValordelControl = productoBodega.ValorFinal
            Else
                If costoTotal < productoBodega.ValorFinal Then
                    If cantidad = productoBodega.CantidadFinal Then
                        PeldenixMensaje.Mostrar("Si la cantidad es igual a la existencia, el costo debe ser igual al de bodega", "Acción Invalida")
                        txbTotal.ValordelControl = productoBodega.ValorFinal

                    End If
                End If
            End If

        End If
    End Sub

    Private Sub TxbTotal_SaleControl(sender As Object, e As EventArgs)
        ' On "NP" documents the stock check runs first, so any reset total is already in the field
        ' before prices are recalculated.
        If TipoDoc = "NP" Then
            ValidarValorTotalIngresado()
        End If

        If txbTotal.ControlCambioValor Then CalcularPrecios("TOTAL")
    End Sub

    ''' <summary>
    ''' Each leave handler recalculates only when the field's value changed. The key passed tells
    ''' CalcularPrecios which field was edited.
    ''' </summary>
    Private Sub txbSubTotalSinImptos_SaleControl(sender As Object, e As EventArgs)
        If txbSubTotalSinImptos.ControlCambioValor Then CalcularPrecios("SUBTOTAL")
    End Sub


    Private Sub txbOtroBaseImpuesto_SaleControl(sender As Object, e As EventArgs)
        If txbOtroBaseImpuesto.ControlCambioValor Then CalcularPrecios("NOBASE")
    End Sub

    Private Sub txbFletesOtrosBaseImptos_SaleControl(sender As Object, e As EventArgs)
        If txbFletesOtrosBaseImptos.ControlCambioValor Then CalcularPrecios("FLETE")
    End Sub


End Class
