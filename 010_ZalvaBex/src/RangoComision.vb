''' <summary>
''' Describes two kinds of commission configuration. In the first, each entry gives a span of days
''' and a percentage. In the second, the sales kind, each entry gives a type, code, percentage and
''' minimum base.
''' </summary>
Public Class RangoComision
    Public Property CodigoConfiguracion As Short
    Public Property NombreConfiguracion As String
    Public Property FormaCalculoDias As Short
    ''' <summary>
    ''' The list is created empty with each object, so entries can be added at once without a null
    ''' check.
    ''' </summary>
    Public Property ListaConfiguraciones As New List(Of RangoComisionConfig)
End Class

Public Class RangoComisionConfig
    Public Property CodConfigRangos As Short
    Public Property CodRango As Short
    Public Property Descripcion As String
    Public Property DiasDesde As Short
    Public Property DiasHasta As Short
    Public Property PorcentajeComision As Decimal
End Class

Public Class RangoComisionVentas
    Public Property CodigoConfiguracion As Short
    Public Property NombreConfiguracion As String
    Public Property LiqIvaIncluido As Boolean
    Public Property Vigente As Boolean
    ''' <summary>
    ''' This list also starts empty, and nothing here checks its entries for duplicate codes.
    ''' </summary>
    Public Property ListaConfiguraciones As New List(Of RangoComisionVentasConfig)
End Class

Public Class RangoComisionVentasConfig
    Public Property CodConfigRango As Short
    Public Property Tipo As String
    Public Property Codigo As String
    Public Property Porcentaje As Decimal
    Public Property BaseMinima As Decimal
    
    '*********** Datos extra
    Public Property DescTipo As String
    Public Property Descripcion As String
End Class
