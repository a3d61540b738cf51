''' <summary>
''' Carries all inputs of one CalcularPrecio call; CalcularPrecio may set DatosProducto to an empty
''' object when it is Nothing.
''' </summary>
Public Class CalcularPrecioParams
    Public Property TipoCalculo As TipoCalculoPrecio = TipoCalculoPrecio.Ninguno
    Public Property Fecha As Date?
    Public Property TipoDocumento As TipoDocumentoInventario
    Public Property ModoInexistente As Boolean = False
    ''' <summary>
    ''' CalcularPrecio turns the default 0 into 1 unless CantidadCostoCero is set.
    ''' </summary>
    Public Property Cantidad As Decimal = 0
    Public Property CantidadPresentacion As Decimal = 0
    Public Property CambioCantidad As Boolean


    Public Property CantidadCostoCero As Boolean
    Public Property EditandoCostoCero As Boolean
    Public Property EditandoItem As Boolean = False

    Public Property CambioValorImpuesto As Boolean
    Public Property DatosProducto As DatosCalculoProducto
    Public Property DatosEmpresa As DatosCalculoEmpresa
    Public Property DatosDefecto As DatosCalculoDefecto
    Public Property DatosTercero As DatosCalculoTercero
    ''' <summary>
    ''' Starts empty and is passed unchanged to the tax parameters.
    ''' </summary>
    Public Property listaImpuestoMovimiento As List(Of MovimientoInventarioImpuesto) = New List(Of MovimientoInventarioImpuesto)
End Class
