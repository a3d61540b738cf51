''' <summary>
''' Builds one inventory movement line from an already computed price and tax result.
''' ArmarMovimientoParams gathers the inputs, and ArmarMovimiento copies quantities, codes, taxes,
''' cost centre, warehouse, promotion and movement type onto either a new MovimientoInventario or
''' the one passed in. It then decides whether the conditional tax applies by checking the quantity
''' of this product summed across the document's other items. Costo and ValorVenta are set by
''' document type in a fixed order, where later steps overwrite earlier ones. They are rounded last.
''' </summary>
Public Class ArmarMovimientoParams
    Public Property PrecioResult As CalcularPrecioResult
    Public Property MovimientoActual As MovimientoInventario
    Public Property Producto As Producto
    Public Property Presentacion As Presentacion
    Public Property Bodega As Bodegas
    Public Property PreciosConfig As PreciosPresentacion
    Public Property CentroCosto As ElreNor.CentroCosto
    Public Property ImpuestoCondicionado As ImpuestoCondicionado
    Public Property ProductoPromocion As PrecioPromocion
    ''' <summary>
    ''' Typed Object but cast to List(Of MovimientoInventario) by ValidarImpuestoCondicionado, so it
    ''' must hold that list whenever ImpuestoCondicionado is set and this item's quantity is within
    ''' its range.
    ''' </summary>
    Public Property MovimientosEnDocumento As Object = New Object
    ''' <summary>
    ''' Read only for DevolucionVenta, to copy the unit cost of the returned product's original
    ''' movement.
    ''' </summary>
    Public Property MovimientosDocumentoDevolver As List(Of MovimientoInventario) = New List(Of MovimientoInventario)
    ''' <summary>
    ''' Copied to ValUnidadOriginal, but replaced by subtotal plus IVA when the conditional tax
    ''' applies.
    ''' </summary>
    Public Property ValorUnidadOriginal As Decimal
    Public Property NumItem As Integer
    Public Property NombreProducto As String
    Public Property DetalleItem As String
    Public Property UsarTipoMovimientoDefecto As Boolean = False
    ''' <summary>
    ''' When True, product, presentation and price list are not read for codes, so the movement
    ''' keeps product code "", presentation 0 and unit size 1.
    ''' </summary>
    Public Property ModoInexistente As Boolean
    Public Property TipoDocumento As TipoDocumentoInventario
    Public Property TipoMovimientoDefecto As TipoMovimientoInventario
End Class

Public Class ArmarMovimientoInventarioImpl

    ''' <summary>
    ''' Fills fields in a fixed sequence where later blocks can overwrite earlier values
    ''' (PrecioSinPromo, ValorIva, Costo, ValorVenta), so moving a block changes the result.
    ''' </summary>
    Public Function ArmarMovimiento(params As ArmarMovimientoParams) As MovimientoInventario

        Dim MovimientoDocumento As New MovimientoInventario

        If params.MovimientoActual IsNot Nothing Then
            ' Reusing the caller's movement means fields skipped below keep their previous values,
            ' for example Presenta and ListaPrecio in inexistent mode, or the tax fields when no
            ' tax result is given.
            MovimientoDocumento = params.MovimientoActual
        End If

        Dim impuestosResult As CalcularImpuestosResult = params.PrecioResult.ImpuestosResult

        Dim CantidadPresentacion As Decimal = params.PrecioResult.CantPres

        Dim subtotalSinImpuestos As Decimal = params.PrecioResult.SubtotalSinImpuestos

        Dim modoInexistente As Boolean = params.ModoInexistente

        Dim tipoDocumento As TipoDocumentoInventario = params.TipoDocumento
        Dim impuestoCondicionado As ImpuestoCondicionado = params.ImpuestoCondicionado

        Dim producto As Producto = params.Producto

        Dim presentacion = params.Presentacion

        Dim preciosConfig As PreciosPresentacion = params.PreciosConfig

        Dim centroCosto As ElreNor.CentroCosto = params.CentroCosto

        Dim bodega As Bodegas = params.Bodega

        Dim productoPromocion As PrecioPromocion = params.ProductoPromocion

        Dim valorUnidadOriginal As Decimal = params.ValorUnidadOriginal

        Dim numItem As Integer = params.NumItem

        Dim codPresentacion As Integer = 0

        Dim cantPresentacion As Decimal = 1

        Dim codProducto As String = ""

        'Si es modo inexistente solo se toma en cuenta el nombre del producto
        If Not modoInexistente Then
            codProducto = producto.Codigo
            codPresentacion = presentacion.CodigoPresentacion
            cantPresentacion = presentacion.Cantidad

            MovimientoDocumento.Presenta = presentacion.Descripcion
            MovimientoDocumento.ListaPrecio = preciosConfig.NumeroLista
        End If

        ' Units are presentations times units per presentation: 3 boxes of 12 gives Cantidad 36.
        Dim cantProducto As Decimal = CantidadPresentacion * cantPresentacion

        MovimientoDocumento.Producto = codProducto
        MovimientoDocumento.CodigoPresentacion = codPresentacion
        MovimientoDocumento.UnidadPresentacion = cantPresentacion
        MovimientoDocumento.Detalle = params.DetalleItem
        MovimientoDocumento.Item = numItem
        MovimientoDocumento.NombreProducto = params.NombreProducto
        MovimientoDocumento.ProductoDescripcion = params.NombreProducto
        MovimientoDocumento.MovimientoAplicaPermisoFueraRango = params.PrecioResult.AplicaPermisoFacturaFueraRango
        MovimientoDocumento.ValUnidadOriginal = valorUnidadOriginal

        'Campos nuevos para mantener relacion con los cambios de precio 
        MovimientoDocumento.PrecioSinPromo = params.PrecioResult.SubtotalSinImpuestos
        MovimientoDocumento.PorcentajeDescuento = params.PrecioResult.PorcDescuento
        MovimientoDocumento.ValorDescuento = params.PrecioResult.Descuento

        MovimientoDocumento.CantidadPresentacion = CantidadPresentacion
        MovimientoDocumento.Cantidad = cantProducto
        Dim totalIvaCalculado As Decimal = 0
        ' Without a tax result, ValorIva stays whatever the movement already had (0 for a new
        ' one), and later code still uses it.
        If Not IsNothing(impuestosResult) Then
            totalIvaCalculado = impuestosResult.ValorImpuestos
            Dim totalNoBase As Decimal = impuestosResult.ValorNoBase + impuestosResult.ValorNoBaseImpSaludable
            MovimientoDocumento.ValorIva = totalIvaCalculado
            MovimientoDocumento.VrNoBase = totalNoBase
            MovimientoDocumento.Fletes = impuestosResult.ValorFletes
            MovimientoDocumento.TipoIva = impuestosResult.TipoIva
            MovimientoDocumento.TablaIva = impuestosResult.TablaIva
            MovimientoDocumento.TablaConsumo = impuestosResult.TablaConsumo
            MovimientoDocumento.ValorOtroImpuesto = impuestosResult.ValorOtroImpuesto
            MovimientoDocumento.ImpuestosMovimiento = impuestosResult.ImpuestosMovimiento
        End If


        'centroCosto
        If centroCosto IsNot Nothing Then
            MovimientoDocumento.CC = centroCosto.Codigo
        End If

        If bodega IsNot Nothing Then
            MovimientoDocumento.Bodega = bodega.Codigo

            ' A cost centre of 0 or less is treated as unset and taken from the warehouse instead.
            If MovimientoDocumento.CC <= 0 Then
                MovimientoDocumento.CC = bodega.Centrocosto
            End If
        End If

        ' The movement type comes from the explicit default when requested, otherwise it is
        ' derived from the document type.
        If params.UsarTipoMovimientoDefecto Then
            MovimientoDocumento.DC = TipoMovimientoHelper.CastTipoMovimientoToString(params.TipoMovimientoDefecto)
        Else
            MovimientoDocumento.DC = TipoMovimientoHelper.DefinirTipoMovimientoAsString(tipoDocumento)
        End If

        If productoPromocion IsNot Nothing Then
            MovimientoDocumento.PorcPromo = productoPromocion.Porcentaje
            MovimientoDocumento.Promocion = productoPromocion.Secuencial

            ' The promotion's base price replaces the subtotal stored above. The conditional tax
            ' block and the fallback below may replace it again.
            MovimientoDocumento.PrecioSinPromo = productoPromocion.PrecioSinPromo
        End If

        ' In inexistent mode codProducto is "", so other items are matched on an empty product
        ' code.
        Dim aplicaImpuestoCondicionado As Boolean = ValidarImpuestoCondicionado(impuestoCondicionado, cantProducto, numItem, codProducto, params.MovimientosEnDocumento)

        If aplicaImpuestoCondicionado Then

            MovimientoDocumento.ImpuestoCondicionado = impuestoCondicionado

            ' The percentage is turned into a fraction. For example, PorceVentas 19 with subtotal
            ' 100 gives ValorIva 19.00 and ValUnidadOriginal 119.
            Dim tmpPorcIva As Decimal = IIf(impuestoCondicionado.PorceVentas > 0, impuestoCondicionado.PorceVentas / 100, 0)

            MovimientoDocumento.ValorIva = Math.Round(subtotalSinImpuestos * tmpPorcIva, 2)
            MovimientoDocumento.ValUnidadOriginal = subtotalSinImpuestos + MovimientoDocumento.ValorIva

            MovimientoDocumento.PrecioSinPromo = preciosConfig.ValorUnidad

        Else
            MovimientoDocumento.ImpuestoCondicionado = Nothing
        End If

        ' Ensures a promoted item never keeps a non-positive base price. It prefers the list unit
        ' price, else the per-unit total: (100 + 19) / 36 ≈ 3.3056.
        If productoPromocion IsNot Nothing Then
            If MovimientoDocumento.PrecioSinPromo <= 0 Then
                If preciosConfig IsNot Nothing AndAlso preciosConfig.ValorUnidad > 0 Then
                    MovimientoDocumento.PrecioSinPromo = preciosConfig.ValorUnidad
                Else
                    If cantProducto > 0 Then
                        MovimientoDocumento.PrecioSinPromo = (subtotalSinImpuestos + MovimientoDocumento.ValorIva) / cantProducto
                    End If
                End If
            End If
        End If

        If (tipoDocumento = TipoDocumentoInventario.Venta _
            Or tipoDocumento = TipoDocumentoInventario.DevolucionVenta) Then

            MovimientoDocumento.ValorVenta = subtotalSinImpuestos

            ' Reference cost per unit times total units. For returns it may be replaced by the
            ' original movement's unit cost.
            MovimientoDocumento.Costo = preciosConfig.CostodeReferencia * cantProducto

            'Fallback para setear costo de la devolucion como el mismo que el del movimiento a devolver
            If Not IsNothing(params.MovimientosDocumentoDevolver) AndAlso
               ((tipoDocumento = TipoDocumentoInventario.DevolucionVenta) And
                (params.MovimientosDocumentoDevolver.Count > 0)) Then

                ' Matches on product code only and takes the first match, so several lines of the
                ' same product share one unit cost.
                Dim _MovimientoADevolver As MovimientoInventario = params.MovimientosDocumentoDevolver.
                                FirstOrDefault(Function(m) m.Producto = MovimientoDocumento.Producto)

                If Not IsNothing(_MovimientoADevolver) Then
                    ' Si se encuentra el producto a devolver se obtiene el costo promedio manteniendo precision de 4 decimales
                    Dim costoPromM2 As Decimal = Math.Round(_MovimientoADevolver.Costo / _MovimientoADevolver.Cantidad, 4)
                    ' Unit cost is kept to 4 decimals before multiplying. Cost 1000 over 3 units
                    ' gives 333.3333, and 2 returned units give 666.6666, rounded to 666.67 below.
                    MovimientoDocumento.Costo = costoPromM2 * MovimientoDocumento.Cantidad
                End If

            End If

        End If

        If tipoDocumento = TipoDocumentoInventario.NotaProduccion Then
            MovimientoDocumento.Costo = subtotalSinImpuestos + MovimientoDocumento.ValorIva
        End If

        If tipoDocumento = TipoDocumentoInventario.Cotizacion Then
            MovimientoDocumento.ValorVenta = subtotalSinImpuestos
        End If

        'Comprobacion para que construya el movimiento correctamente a la hora de crear un inventario inexistente
        If (Not modoInexistente AndAlso tipoDocumento <> TipoDocumentoInventario.DevolucionVenta) Then
            ' Runs after the per-type blocks and overrides them. For any non-return document
            ' outside inexistent mode, product type "P" sets Costo to the subtotal (replacing a
            ' production note's subtotal plus IVA), and any other type sets ValorVenta. Returns
            ' and inexistent mode set only ValorVenta, so a return keeps the cost computed above.
            If producto.TipoProducto = "P" Then
                MovimientoDocumento.Costo = subtotalSinImpuestos
            Else
                MovimientoDocumento.ValorVenta = subtotalSinImpuestos
            End If
        Else
            'Si es tipo de documento devolucion 
            MovimientoDocumento.ValorVenta = subtotalSinImpuestos
        End If

        'Redondeo para los movimientos a 2 decimales
        MovimientoDocumento.Costo = Math.Round(MovimientoDocumento.Costo, 2)
        ' Costo was rounded just before. Only these three amounts are rounded here, after all
        ' overrides, so intermediate 4-decimal costs survive until this point.
        MovimientoDocumento.ValorVenta = Math.Round(MovimientoDocumento.ValorVenta, 2)
        MovimientoDocumento.ValorIva = Math.Round(MovimientoDocumento.ValorIva, 2)

        Return MovimientoDocumento
    End Function

    ''' <summary>
    ''' Valida si debe aplicar el impuesto condicionado o no.
    ''' Tambien valida la cantidad a aplicar contemplando otros movimientos que tengan el mismo producto, 
    ''' esto es porque todos estos movimientos suman la cantidad para efectos de rango del IMPC
    ''' </summary>
    ''' <param name="impuestoCondicionado"></param>
    ''' <param name="cantidad"></param>
    ''' <returns></returns>
    Private Function ValidarImpuestoCondicionado(impuestoCondicionado As ImpuestoCondicionado, cantidad As Decimal,
                                                 numItem As Integer, codProducto As String, otrosMovimientos As Object) As Boolean

        ' The range is inclusive: with CantMin 10 and CantMax 50, quantities 10 through 50 pass. A
        ' missing rule never applies.
        If impuestoCondicionado Is Nothing OrElse cantidad < impuestoCondicionado.CantMin OrElse cantidad > impuestoCondicionado.CantMax Then
            Return False
        End If

        'Se obtienen todos los movimientos del documento diferenciando el producto que se esta ingresando en ese momento
        Dim otrosMovsConMismoProducto = DirectCast(otrosMovimientos, List(Of MovimientoInventario)).Where(Function(p) p.Producto = codProducto).ToList()

        Dim otraCantidad As Decimal = 0

        If (otrosMovsConMismoProducto.Count > 0) Then
            For Each movimiento In otrosMovsConMismoProducto
                'Se descartan los movimientos del mismo producto que esten en ese momento siendo editados 
                'para evitar el doble conteo
                If Not movimiento.Item = numItem Then
                    ' Lines with the same Item number are skipped, so an item being re-edited is
                    ' not counted twice against the range.
                    otraCantidad += movimiento.Cantidad
                End If
            Next
        End If

        'Se suman las cantidades de los demas movimientos al movimiento final a aplicar
        If (cantidad + otraCantidad) > impuestoCondicionado.CantMax Then
            ' Only the upper bound is rechecked on the combined total. With 36 here and 20 on
            ' other items, 56 exceeds CantMax 50 and the tax is not applied.
            Return False
        End If

        Return True


    End Function

End Class
