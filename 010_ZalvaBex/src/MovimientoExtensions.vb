' Converts inventory movement lines (MovimientoInventario) to and from the detail-line types of
' orders (OrdenDetalle), quotations (CotizacionMovimiento), remissions (RemisionDetalle),
' subscription templates and subscriptions. It copies fields one by one under the names each side
' uses. Each ToXxx extension builds a new target object from a movement, and each ToMovimientoInv
' overload goes the other way. The order, quotation and remission overloads can also rebuild
' prices. In that path CalcularPrecios looks up the product, presentation, warehouse and cost
' centre in the ApiFacturacion and ApiContabilidad lists, CrearPrecioParams packs the inputs into
' a CalcularPrecioParams, CalcularPrecioImpl computes the price and ArmarMovimientoInventarioImpl
' assembles the final movement. The module keeps no state of its own.
Imports VelraRo
Imports BelneLio
Imports ElreNor

''' <summary>
''' Extension methods in Visual Basic must be declared in a Module, which is why these converters
''' can be called as instance methods, for example movInv.ToOrdenDetalle().
''' </summary>
Public Module MovimientoExtensions

    ''' <summary>
    ''' Copies the movement into a new OrdenDetalle, renaming as it goes: Secuencial becomes Sec,
    ''' Detalle becomes Comentario, ValUnidadOriginal becomes ValorUnidad, ValorTotal becomes
    ''' ValorTotalFinal, TablaConsumo becomes TablaImp, TipoIva becomes PorcIva and OrdenCompra
    ''' becomes NumOrden. Costo and ValorVenta are not copied, so the reverse overload rebuilds one
    ''' of them from the D/C type it is given.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension>
    Public Function ToOrdenDetalle(ByVal movInv As MovimientoInventario) As OrdenDetalle
        Dim mov As New OrdenDetalle
        mov = New OrdenDetalle With {
            .Sec = movInv.Secuencial,
            .Item = movInv.Item,
            .Producto = movInv.Producto,
            .Bodega = movInv.Bodega,
            .Cantidad = movInv.Cantidad,
            .CantPres = movInv.CantidadPresentacion,
            .CodPres = movInv.CodigoPresentacion,
            .Presenta = movInv.Presenta,
            .UnidPres = movInv.UnidadPresentacion,
            .Descripcion = movInv.ProductoDescripcion,
            .Descuento = movInv.ValorDescuento,
            .PorcDesc = movInv.PorcentajeDescuento,
            .Comentario = movInv.Detalle,
            .ValorUnidad = movInv.ValUnidadOriginal,
            .ValorImp = movInv.ValorOtroImpuesto,
            .ValIva = movInv.ValorIva,
            .Valor = movInv.Valor,
            .VrNoBase = movInv.VrNoBase,
            .ValorTotalFinal = movInv.ValorTotal,
            .TextoSeriales = movInv.TextoSeriales,
            .Talla = movInv.Talla,
            .TablaImp = movInv.TablaConsumo,
            .TablaIva = movInv.TablaIva,
            .PorcIva = movInv.TipoIva,
            .Lote = movInv.Lote,
            .Individualizado = movInv.Individualizado,
            .NumOrden = movInv.OrdenCompra,
            .ItemOrden = movInv.ItemOrden,
            .Facturado = movInv.Facturado
                }

        Return mov
    End Function

    ''' <summary>
    ''' Builds a movement from an order line. tipoDC is stored in DC and also decides which price
    ''' field is filled. When CalcularPrecio is True, the copied values become defaults for
    ''' CalcularPrecios and the movement it builds is returned; otherwise the plain copy is
    ''' returned. With CalcularPrecio set, Empresa and ParametrosInventario must be supplied even
    ''' though they are optional, because CrearPrecioParams reads their members directly. Tercero
    ''' may stay Nothing.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension>
    Public Function ToMovimientoInv(ByVal movOrden As OrdenDetalle, ByVal tipoDC As String, Optional ByVal tipoDoc As String = Nothing, Optional ByVal CalcularPrecio As Boolean = False, Optional ByVal Empresa As Empresa = Nothing, Optional ByVal Tercero As Cliente = Nothing, Optional ByVal ParametrosInventario As ParametrosGeneralesInv = Nothing, Optional ByVal PermisoFacturaFueraRango As Boolean = False) As MovimientoInventario
        Dim movInv As New MovimientoInventario

        'Enviar datos al movimiento
        movInv = New MovimientoInventario With {
            .Secuencial = movOrden.Sec,
            .Item = movOrden.Item,
            .Producto = movOrden.Producto,
            .Bodega = movOrden.Bodega,
            .Cantidad = movOrden.Cantidad,
            .CantidadPresentacion = movOrden.CantPres,
            .CodigoPresentacion = movOrden.CodPres,
            .Presenta = movOrden.Presenta,
            .UnidadPresentacion = movOrden.UnidPres,
            .ProductoDescripcion = movOrden.Descripcion,
            .ValorDescuento = movOrden.Descuento,
            .PorcentajeDescuento = movOrden.PorcDesc,
            .Detalle = movOrden.Comentario,
            .ValUnidadOriginal = movOrden.ValorUnidad,
            .ValorOtroImpuesto = movOrden.ValorImp,
            .ValorIva = movOrden.ValIva,
            .VrNoBase = movOrden.VrNoBase,
            .TextoSeriales = movOrden.TextoSeriales,
            .Talla = movOrden.Talla,
            .TablaConsumo = movOrden.TablaImp,
            .TablaIva = movOrden.TablaIva,
            .TipoIva = movOrden.PorcIva,
            .Lote = movOrden.Lote,
            .Individualizado = movOrden.Individualizado,
            .OrdenCompra = movOrden.NumOrden,
            .ItemOrden = movOrden.Item,
            .Facturado = movOrden.Facturado,
            .DC = tipoDC
            }

        ' Only the strings "D" and "C" are recognised. Any other tipoDC, including Nothing, leaves
        ' both Costo and ValorVenta unassigned. Example: tipoDC "D" with an order Valor of 1500
        ' gives Costo 1500 and leaves ValorVenta untouched.
        If tipoDC = "D" Then
            movInv.Costo = movOrden.Valor
        ElseIf tipoDC = "C" Then
            movInv.ValorVenta = movOrden.ValorVenta
        End If

        ' Recalculation starts from this copy, so fields the order line does not carry, such as
        ' Fletes or ImpuestoCondicionado, enter CalcularPrecios unassigned. The movement it
        ' returns replaces the copy rather than updating it.
        If CalcularPrecio Then
            movInv = CalcularPrecios(movInv, tipoDoc, Empresa, Tercero, ParametrosInventario, PermisoFacturaFueraRango)
        End If

        Return movInv

    End Function

    ''' <summary>
    ''' Copies into a quotation line. Unlike the order and remission mappings, it reads ValUnidad
    ''' rather than ValUnidadOriginal for ValorUnidad. It sets no Cantidad, Secuencial or ValorVenta
    ''' on the quotation line.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension>
    Public Function ToCotizacionDetalle(ByVal movInv As MovimientoInventario) As CotizacionMovimiento
        Dim mov As New CotizacionMovimiento
        mov = New CotizacionMovimiento With {
            .Item = movInv.Item,
            .Producto = movInv.Producto,
            .Bodega = movInv.Bodega,
            .CantidadPresentacion = movInv.CantidadPresentacion,
            .CodPresenta = movInv.CodigoPresentacion,
            .DescPresenta = movInv.Presenta,
            .UnidPresenta = movInv.UnidadPresentacion,
            .Nombre = movInv.ProductoDescripcion,
            .Descuento = movInv.ValorDescuento,
            .PorcDesc = movInv.PorcentajeDescuento,
            .Comentario = movInv.Detalle,
            .ValorUnidad = movInv.ValUnidad,
            .ValorImp = movInv.ValorOtroImpuesto,
            .ValorIva = movInv.ValorIva,
            .VrNoBase = movInv.VrNoBase,
            .ValorTotal = movInv.ValorTotal,
            .TablaImp = movInv.TablaConsumo,
            .PorcIva = movInv.TipoIva
        }

        Return mov
    End Function

    ''' <summary>
    ''' Quotation lines have no tipoDC parameter: DC is always "C" and ValorVenta is copied
    ''' directly, so with CalcularPrecio the movement type given to the price calculation is the one
    ''' cast from "C". The same Empresa and ParametrosInventario requirement applies as for the
    ''' order overload.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension>
    Public Function ToMovimientoInv(ByVal movCotiza As CotizacionMovimiento, Optional ByVal tipoDoc As String = Nothing, Optional ByVal CalcularPrecio As Boolean = False, Optional ByVal Empresa As Empresa = Nothing, Optional ByVal Tercero As Cliente = Nothing, Optional ByVal ParametrosInventario As ParametrosGeneralesInv = Nothing, Optional ByVal PermisoFacturaFueraRango As Boolean = False) As MovimientoInventario
        Dim movInv As New MovimientoInventario

        'Enviar datos al movimiento
        movInv = New MovimientoInventario With {
            .Item = movCotiza.Item,
            .Producto = movCotiza.Producto,
            .Bodega = movCotiza.Bodega,
            .CantidadPresentacion = movCotiza.CantidadPresentacion,
            .Cantidad = movCotiza.Cantidad,
            .CodigoPresentacion = movCotiza.CodPresenta,
            .Presenta = movCotiza.DescPresenta,
            .UnidadPresentacion = movCotiza.UnidPresenta,
            .ProductoDescripcion = movCotiza.Nombre,
            .ValorDescuento = movCotiza.Descuento,
            .PorcentajeDescuento = movCotiza.PorcDesc,
            .Detalle = movCotiza.Comentario,
            .ValUnidadOriginal = movCotiza.ValorUnidad,
            .ValorOtroImpuesto = movCotiza.ValorImp,
            .ValorIva = movCotiza.ValorIva,
            .VrNoBase = movCotiza.VrNoBase,
            .TablaConsumo = movCotiza.TablaImp,
            .TipoIva = movCotiza.PorcIva,
            .ValorVenta = movCotiza.ValorVenta,
            .DC = "C"
            }

        If CalcularPrecio Then
            movInv = CalcularPrecios(movInv, tipoDoc, Empresa, Tercero, ParametrosInventario, PermisoFacturaFueraRango)
        End If

        Return movInv
    End Function

    ''' <summary>
    ''' Along with the price fields, this carries the tracking data a remission line keeps:
    ''' FechaVence, Lote, TextoSeriales, ListaSeriales, Individualizado with its configuration code,
    ''' and DatosProdIndividualizado. It also copies the Remision and ItemRemision links and
    ''' PreciosConfig.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension>
    Public Function ToRemisionDetalle(ByVal movInv As MovimientoInventario) As RemisionDetalle
        Dim mov As New RemisionDetalle

        mov = New RemisionDetalle With {
            .Sec = movInv.Secuencial,
            .Item = movInv.Item,
            .Producto = movInv.Producto,
            .Bodega = movInv.Bodega,
            .CantPres = movInv.CantidadPresentacion,
            .CodPres = movInv.CodigoPresentacion,
            .Presenta = movInv.Presenta,
            .UnidPres = movInv.UnidadPresentacion,
            .Descripcion = movInv.ProductoDescripcion,
            .Descuento = movInv.ValorDescuento,
            .PorcDesc = movInv.PorcentajeDescuento,
            .Comentario = movInv.Detalle,
            .ValorUnidad = movInv.ValUnidadOriginal,
            .ValorImp = movInv.ValorOtroImpuesto,
            .ValIva = movInv.ValorIva,
            .Valor = movInv.Valor,
            .ValorTotalFinal = movInv.ValorTotal,
            .TablaImp = movInv.TablaConsumo,
            .PorcIva = movInv.TipoIva,
            .Cantidad = movInv.Cantidad,
            .Remision = movInv.Remision,
            .ItemRemision = movInv.ItemRemision,
            .Facturado = movInv.Facturado,
            .PreciosConfig = movInv.PreciosConfig,
            .TextoSeriales = movInv.TextoSeriales,
            .FechaVence = movInv.FechaVence,
            .Lote = movInv.Lote,
            .Individualizado = movInv.Individualizado,
            .CodConfigInd = movInv.CodConfigIndividualizado,
            .ListaSeriales = movInv.ListaSeriales,
            .DatosProdIndividualizado = movInv.DatosProdIndividualizado
        }

        Return mov
    End Function

    ''' <summary>
    ''' Builds a movement from a remission line. ValorVenta is copied with no D/C choice, and DC is
    ''' never assigned in this overload, so a recalculation casts the movement type from that
    ''' unassigned DC. ListaSeriales, Individualizado and DatosProdIndividualizado are not copied
    ''' back.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension>
    Public Function ToMovimientoInv(ByVal movRemision As RemisionDetalle, Optional ByVal tipoDoc As String = Nothing, Optional ByVal CalcularPrecio As Boolean = False, Optional ByVal Empresa As Empresa = Nothing, Optional ByVal Tercero As Cliente = Nothing, Optional ByVal ParametrosInventario As ParametrosGeneralesInv = Nothing, Optional ByVal PermisoFacturaFueraRango As Boolean = False) As MovimientoInventario
        Dim movInv As New MovimientoInventario

        movInv = New MovimientoInventario With {
            .Secuencial = movRemision.Sec,
            .Item = movRemision.Item,
            .Producto = movRemision.Producto,
            .Bodega = movRemision.Bodega,
            .CantidadPresentacion = movRemision.CantPres,
            .Cantidad = movRemision.Cantidad,
            .CodigoPresentacion = movRemision.CodPres,
            .Presenta = movRemision.Presenta,
            .UnidadPresentacion = movRemision.UnidPres,
            .ProductoDescripcion = movRemision.Descripcion,
            .ValorDescuento = movRemision.Descuento,
            .PorcentajeDescuento = movRemision.PorcDesc,
            .Detalle = movRemision.Comentario,
            .ValUnidadOriginal = movRemision.ValorUnidad,
            .ValorOtroImpuesto = movRemision.ValorImp,
            .ValorIva = movRemision.ValIva,
            .ValorVenta = movRemision.ValorVenta,
            .TablaConsumo = movRemision.TablaImp,
            .TipoIva = movRemision.PorcIva,
            .Remision = movRemision.Remision,
            .FechaVence = movRemision.FechaVence,
            .ItemRemision = movRemision.Item,
            .Facturado = movRemision.Facturado,
            .PreciosConfig = movRemision.PreciosConfig,
            .TextoSeriales = movRemision.TextoSeriales,
            .Lote = movRemision.Lote
            }

        ' PreciosConfig copied from the remission line does not survive recalculation, because
        ' CalcularPrecios replaces it with a freshly looked-up configuration before pricing.
        If CalcularPrecio Then
            movInv = CalcularPrecios(movInv, tipoDoc, Empresa, Tercero, ParametrosInventario, PermisoFacturaFueraRango)
        End If

        Return movInv
    End Function

    ''' <summary>
    ''' Keeps only identity, product, presentation and description. Secuencial goes to Id, and
    ''' CodigoPresentacion, not the Presenta text, goes to the template's Presenta. No warehouse,
    ''' quantity or value is copied.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension>
    Public Function ToPlanDetalle(ByVal movInv As MovimientoInventario) As SuscripcionPlantillaDetalle
        Dim mov As New SuscripcionPlantillaDetalle

        mov = New SuscripcionPlantillaDetalle With {
            .Id = movInv.Secuencial,
            .Item = movInv.Item,
            .Producto = movInv.Producto,
            .CantPresenta = movInv.CantidadPresentacion,
            .Presenta = movInv.CodigoPresentacion,
            .UnidPresenta = movInv.UnidadPresentacion,
            .Descripcion = movInv.ProductoDescripcion
        }

        Return mov
    End Function

    ''' <summary>
    ''' Reverse of ToPlanDetalle, with no price recalculation option. Fields outside these seven,
    ''' including Cantidad, Bodega, DC and every value, keep the MovimientoInventario defaults.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension>
    Public Function ToMovimientoInv(ByVal movOrigen As SuscripcionPlantillaDetalle) As MovimientoInventario
        Dim movInv As New MovimientoInventario

        movInv = New MovimientoInventario With {
            .Secuencial = movOrigen.Id,
            .Item = movOrigen.Item,
            .Producto = movOrigen.Producto,
            .CantidadPresentacion = movOrigen.CantPresenta,
            .CodigoPresentacion = movOrigen.Presenta,
            .UnidadPresentacion = movOrigen.UnidPresenta,
            .ProductoDescripcion = movOrigen.Descripcion
        }

        Return movInv
    End Function

    ''' <summary>
    ''' Same fields as the template mapping, plus the unit value, taken from ValUnidad, and the
    ''' SoloLectura flag.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension>
    Public Function ToSuscripcionDetalle(ByVal movInv As MovimientoInventario) As SuscripcionDetalle
        Dim mov As New SuscripcionDetalle

        mov = New SuscripcionDetalle With {
            .Id = movInv.Secuencial,
            .Item = movInv.Item,
            .Producto = movInv.Producto,
            .CantPresenta = movInv.CantidadPresentacion,
            .Presenta = movInv.CodigoPresentacion,
            .UnidPresenta = movInv.UnidadPresentacion,
            .Descripcion = movInv.ProductoDescripcion,
            .ValUnitario = movInv.ValUnidad,
            .SoloLectura = movInv.SoloLectura
        }

        Return mov
    End Function

    ''' <summary>
    ''' ValUnitario is written to ValUnidadOriginal, the field CrearPrecioParams later uses as the
    ''' default unit price. No recalculation is offered here either.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension>
    Public Function ToMovimientoInv(ByVal movOrigen As SuscripcionDetalle) As MovimientoInventario
        Dim movInv As New MovimientoInventario
        movInv = New MovimientoInventario With {
            .Secuencial = movOrigen.Id,
            .Item = movOrigen.Item,
            .Producto = movOrigen.Producto,
            .CantidadPresentacion = movOrigen.CantPresenta,
            .CodigoPresentacion = movOrigen.Presenta,
            .UnidadPresentacion = movOrigen.UnidPresenta,
            .ProductoDescripcion = movOrigen.Descripcion,
            .ValUnidadOriginal = movOrigen.ValUnitario,
            .SoloLectura = movOrigen.SoloLectura
        }

        Return movInv
    End Function

    ''' <summary>
    ''' Recalculates prices in two stages. First CalcularPrecioImpl computes a price result from the
    ''' product's price configuration and the movement's current values. Then
    ''' ArmarMovimientoInventarioImpl builds a full movement from that result and the looked-up
    ''' product, presentation, warehouse and cost centre. The product code must exist in
    ''' ApiFacturacion.ListaProductos, because ProductoObj.Codigo and ProductoObj.Nombre are read
    ''' without a Nothing check.
    ''' </summary>
    Private Function CalcularPrecios(ByVal MovimientoActual As MovimientoInventario, ByVal TipoDoc As String, ByVal EmpresaIngreso As Empresa, ByVal Tercero As Cliente, ByVal ParametrosInventario As ParametrosGeneralesInv, Optional ByVal PermisoFacturaFueraRango As Boolean = False) As MovimientoInventario
        With MovimientoActual
            Dim ProductoActual = .Presenta

            'Ampliar datos
            Dim tipoDocumento As TipoDocumentoInventario = TipoDocHelper.CastStringToTipoDocumentoInventario(TipoDoc)
            ' The calculation mode is always "TOTAL", converted from its string name. No other
            ' mode can be reached through these extensions.
            Dim TipoCalculo As TipoCalculoPrecio = TipoCalculoPrecioHelper.CastStringToTipoCalculoPrecio("TOTAL")
            ' The movement type is cast from DC: tipoDC for orders, "C" for quotations, and
            ' whatever DC holds for remissions.
            Dim tipoMovimiento As TipoMovimientoInventario = TipoMovimientoHelper.CastStringToTipoMovimiento(MovimientoActual.DC)
            ' The tax list is read from the incoming movement, before it is rebuilt, and is passed
            ' on as listaImpuestoMovimiento.
            Dim ListaImpuestoMovimiento = MovimientoActual.ImpuestosMovimiento
            ' Never changes. Together with the argument slot left empty in the CrearPrecioParams
            ' call, this means both cost-zero flags reach the calculator as False.
            Dim CantidadCostoCero As Boolean = False

            'Actualizar Config Precios
            Dim ProductoObj = ApiFacturacion.ListaProductos.FirstOrDefault(Function(x) x.Codigo = MovimientoActual.Producto)
            ' PreciosConfig is refreshed on the movement itself from product, presentation,
            ' inventory parameters and warehouse. The same object then feeds both the price
            ' parameters and the assembly.
            MovimientoActual.PreciosConfig = HelpersFacturacion.PrecioProductoOffline(ProductoObj.Codigo, MovimientoActual.CodigoPresentacion, ParametrosInventario, MovimientoActual.Bodega)
            Dim precioConfig = MovimientoActual.PreciosConfig

            'Calcular Precio
            Dim CalculadorPrecio As CalcularPrecioImpl = New CalcularPrecioImpl(Nothing, Nothing)
            Dim ConstructorMovimiento As ArmarMovimientoInventarioImpl = New ArmarMovimientoInventarioImpl()

            ' precioConfig and Tercero may be Nothing; CrearPrecioParams then sends DatosProducto
            ' or DatosTercero as Nothing.
            Dim PrecioParams = CrearPrecioParams(ProductoObj, precioConfig, tipoMovimiento, tipoDocumento, TipoCalculo, Tercero, ParametrosInventario, EmpresaIngreso, ListaImpuestoMovimiento, MovimientoActual, , CantidadCostoCero, PermisoFacturaFueraRango)
            Dim PrecioResult = CalculadorPrecio.CalcularPrecio(PrecioParams)

            'Completar el movimiento con los datos calculados
            Dim ObjPresentacion = ApiFacturacion.ListaPresentaciones.FirstOrDefault(Function(x) x.CodigoPresentacion = MovimientoActual.CodigoPresentacion And x.Producto = MovimientoActual.Producto)
            Dim ObjBodega = ApiFacturacion.ListaBodegas.FirstOrDefault(Function(x) x.Codigo = MovimientoActual.Bodega)
            Dim ObjCentroCosto = ApiContabilidad.ListaCentrosCosto.FirstOrDefault(Function(x) x.Codigo = MovimientoActual.CC)
            Dim ImpuestoCondicionado As ImpuestoCondicionado = MovimientoActual.ImpuestoCondicionado
            Dim NumItem As Integer = MovimientoActual.Item
            Dim DetalleItem As String = MovimientoActual.Detalle

            ' ProductoPromocion and both document-movement lists are Nothing, so assembly gets no
            ' promotion or other-line context. The DC-derived type is passed as the default
            ' movement type with UsarTipoMovimientoDefecto set.
            Dim MovimientoParams As New ArmarMovimientoParams With {
                .PrecioResult = PrecioResult,
                .MovimientoActual = MovimientoActual,
                .Producto = ProductoObj,
                .Presentacion = ObjPresentacion,
                .Bodega = ObjBodega,
                .PreciosConfig = precioConfig,
                .CentroCosto = ObjCentroCosto,
                .ImpuestoCondicionado = ImpuestoCondicionado,
                .ProductoPromocion = Nothing,
                .MovimientosEnDocumento = Nothing,
                .MovimientosDocumentoDevolver = Nothing,
                .ValorUnidadOriginal = MovimientoActual.ValUnidadOriginal,
                .NumItem = NumItem,
                .NombreProducto = ProductoObj.Nombre,
                .DetalleItem = DetalleItem,
                .UsarTipoMovimientoDefecto = True,
                .TipoDocumento = tipoDocumento,
                .TipoMovimientoDefecto = tipoMovimiento,
                .ModoInexistente = False
            }

            ' With evaluates its expression once, so the block keeps referring to the original
            ' object. Return below hands back the newly assembled movement.
            MovimientoActual = ConstructorMovimiento.ArmarMovimiento(MovimientoParams)

            Return MovimientoActual
        End With
    End Function

    ''' <summary>
    ''' Fills the four data groups of CalcularPrecioParams: product prices and taxes, company
    ''' settings, defaults taken from the current movement, and the third party's tax flags. empresa
    ''' and parametrosInventario are dereferenced unconditionally, while producto, precioConfig and
    ''' tercero are each checked for Nothing.
    ''' </summary>
    Private Function CrearPrecioParams(ByVal producto As Producto,
                                       ByVal precioConfig As PreciosPresentacion,
                                       ByVal tipoMovimiento As TipoMovimientoInventario,
                                       ByVal tipoDocumento As TipoDocumentoInventario,
                                       ByVal tipoCalculoPrecio As TipoCalculoPrecio,
                                       ByVal tercero As Cliente,
                                       ByVal parametrosInventario As ParametrosGeneralesInv,
                                       ByVal empresa As Empresa,
                                       ByVal impuestoMovimiento As List(Of MovimientoInventarioImpuesto),
                                       ByVal movimientoActual As MovimientoInventario,
                                       Optional CantidadCostoCero As Boolean = False,
                                       Optional EditandoCostoCero As Boolean = False,
                                       Optional PermisoFacturaFueraRango As Boolean = False) As CalcularPrecioParams

        'Precio Params
        Dim datosProductoItem As DatosCalculoProducto = Nothing
        ' Without a price configuration no product data is sent at all, even when producto is
        ' known, because the product's consumption value and tax configuration are only attached
        ' inside this block.
        If precioConfig IsNot Nothing Then
            datosProductoItem = New DatosCalculoProducto With {
            .PrecioMinimo = precioConfig.PrecioMinimo,
            .PrecioMedio = precioConfig.PrecioMedio,
            .PrecioMaximo = precioConfig.PrecioMaximo,
            .UltValCompra = precioConfig.UltValCompra,
            .CostoProducto = precioConfig.CostoProducto,
            .CostodeReferencia = precioConfig.CostodeReferencia,
            .PrecioIncluyeIva = precioConfig.PrecioIncluyeIva,
            .PrecioMinimoConImpuestos = precioConfig.PrecioMinimoConImpuestos
                }

            If producto IsNot Nothing Then
                datosProductoItem.ValorConsumo = producto.VrConsumo
                datosProductoItem.ImpuestoProductoConfig = producto.ConfigImpuestoProducto
            End If

            ' PerfilImpConfig is set only when the configuration carries tax settings; otherwise
            ' it keeps the DatosCalculoProducto default.
            If precioConfig.ImpuestosConfig IsNot Nothing Then
                datosProductoItem.PerfilImpConfig = precioConfig.ImpuestosConfig.PerfilImpConfig
            End If
        End If

        ' MostrarF8 is an integer converted to the price type the calculation uses.
        ' FacturaFueraRango passes the caller's permission flag through unchanged.
        Dim datosEmpresaItem As New DatosCalculoEmpresa With {
            .EmpresaResponsableIva = empresa.ResponsableIVA,
            .EmpresaResponsableImpoconsumo = empresa.ResponsableImpoconsumo,
            .FactorRedondeo = parametrosInventario.RedondearFactura,
            .PorcentajeMaxDescuento = parametrosInventario.PorcentajeMaxDescuento,
            .TipoPrecioUsa = TipoPrecioProductoHelper.CastIntegerToTipoPrecioProducto(parametrosInventario.MostrarF8),
            .FacturaFueraRango = PermisoFacturaFueraRango
        }

        Dim valorIva As Decimal = movimientoActual.ValorIva

        ' The movement's current values become the calculator's defaults. ValUnidadOriginal is the
        ' unit price, Valor the subtotal before taxes, ValorIva alone the tax total,
        ' ValorOtroImpuesto the other-tax base and Fletes the freight. Example: a quotation line
        ' with ValorUnidad 2000 and Descuento 100 arrives here as ValorPrecioUnitarioDefecto 2000
        ' and ValorDescuentoDefecto 100.
        Dim datosDefectoItem As New DatosCalculoDefecto With {
            .ValorPrecioUnitarioDefecto = movimientoActual.ValUnidadOriginal,
            .ValorTotalDefecto = movimientoActual.ValorTotal,
            .ValorDescuentoDefecto = movimientoActual.ValorDescuento,
            .PorcentajeDescuentoDefecto = movimientoActual.PorcentajeDescuento,
            .ValorOtroBaseImpuestoDefecto = movimientoActual.ValorOtroImpuesto,
            .valorNoBaseImpSaludableDefecto = movimientoActual.VrNoBase,
            .ValorSubTotalSinImpuestosDefecto = movimientoActual.Valor,
            .ValorFletesYOtrosBaseImpuestoDefecto = movimientoActual.Fletes,
            .ValorImpuestosDefecto = valorIva,
            .TipoMovimientoDefecto = tipoMovimiento
        }

        'datos tercero / cliente
        Dim datosTerceroItem As DatosCalculoTercero = Nothing
        ' Without a tercero, DatosTercero stays Nothing and no IVA or NoBaseSaludable flags of the
        ' customer reach the calculator.
        If tercero IsNot Nothing Then
            datosTerceroItem = New DatosCalculoTercero With {
                .NoFacturarIVA = tercero.NoFacIVA,
                .ResponsableIVA = tercero.ResponsableIVA,
                .ResponsableNoBaseSaludable = tercero.ResponsableNoBaseSaludable,
                .IncluyeTipoIvaNoBaseSaludable = tercero.IncluyeImpNoBaseSaludable
            }
        End If

        'obtener la cantidad
        Dim cantidadItem As Decimal = movimientoActual.CantidadPresentacion

        ' The quantity priced is CantidadPresentacion, not Cantidad: a movement with
        ' CantidadPresentacion 2 and Cantidad 24 is priced with 2. Fecha is the clock time at the
        ' moment of the call.
        Dim precioParams As New CalcularPrecioParams With {
            .Fecha = Now,
            .ModoInexistente = False,
            .Cantidad = cantidadItem,
            .TipoDocumento = tipoDocumento,
            .TipoCalculo = tipoCalculoPrecio,
            .DatosProducto = datosProductoItem,
            .DatosEmpresa = datosEmpresaItem,
            .DatosDefecto = datosDefectoItem,
            .DatosTercero = datosTerceroItem,
            .CantidadCostoCero = CantidadCostoCero,
            .EditandoCostoCero = EditandoCostoCero,
            .listaImpuestoMovimiento = impuestoMovimiento
        }

        Return precioParams
    End Function
End Module
