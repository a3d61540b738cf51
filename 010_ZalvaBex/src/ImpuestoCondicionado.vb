''' <summary>
''' One conditional tax rule. Codigo is a String while CodIva is an Integer, so the two codes are
''' not interchangeable.
''' </summary>
Public Class ImpuestoCondicionado
    ''' <summary>
    ''' Corresponde al número de secuencial que identifica univocamente la condicionada
    ''' </summary>
    Public Property SecCond As Integer

    ''' <summary>
    ''' Contiene la descripcion del impuesto condicionado
    ''' </summary>
    Public Property Descripcion As String

    ''' <summary>
    ''' contiene la cantidad mínima a partir de la cual aplica el impuesto condicionado
    ''' </summary>
    Public Property CantMin As Decimal

    ''' <summary>
    ''' contiene la cantidad máxima  a la cual aplica el impuesto condicionado
    ''' </summary>
    Public Property CantMax As Decimal

    ''' <summary>
    ''' si esta valor ='S', se condiciona por cantidad
    ''' </summary>
    Public Property PorCantidad As Boolean

    ''' <summary>
    ''' Contiene el código de impuesto de iva que se usara en las condicionadas
    ''' </summary>
    Public Property CodIva As Integer

    ''' <summary>
    ''' Contiene el código del impuesto, en el cual se identificara cuando se debe generar con condicionada y cuando no
    ''' </summary>
    Public Property Codigo As String

    ''' <summary>
    ''' Contiene la información de la forma de presentación en la cual aplica el impuesto condicionado
    ''' </summary>
    Public Property Presenta As Integer

    ''' <summary>
    ''' Contiene el tipo de producto al cual se le debe aplicar la condicionada
    ''' </summary>
    Public Property TipoProd As String

    ''' <summary>
    ''' Contiene cual es el porcentaje para la condicionada que apliaca para ventas
    ''' </summary>
    Public Property PorceVentas As Decimal

    ''' <summary>
    ''' Contiene cual es el porcentaje que aplica para compras
    ''' </summary>
    Public Property PorceCompras As Decimal

    ''' <summary>
    ''' Contiene la fecha desde la cual rige la condicionada
    ''' </summary>
    Public Property FechaDesde As Date

    ''' <summary>
    ''' Contiene la fecha hasta la cual rige la condicionada y deja de aplicar
    ''' </summary>
    Public Property FechaHasta As Date

    ''' <summary>
    ''' Contiene la formea en la cual aplica el impuesto 1=Al finalizar la cantidad, 2=cuando llegue a la cantidad y 3=cuando supere la cantidad 
    ''' </summary>
    Public Property FormaAplica As Integer

    ''' <summary>
    ''' Contiene la clase de impuesto
    ''' </summary>
    Public Property Claseimp As Integer

    ''' <summary>
    ''' Indica la prioridad de la regla
    ''' </summary>
    Public Property Prioridad As Integer

    ''' <summary>
    ''' En factura electronica se tomara con el iva y la condicionada se tomara en especie
    ''' </summary>
    Public Property SoloFactElect As Boolean
End Class
