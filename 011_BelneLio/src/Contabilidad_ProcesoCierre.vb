''' <summary>
''' Pairs a format version with the format row queried for it.
''' </summary>
Public Class FormatoVersion
    Public Property Version As ExogenaVersionFormato
    Public Property Formato As ExogenaFormatoPorVersionConsulta
End Class

''' <summary>
''' One result row per format, concept code and nid, carrying two separate account and value
''' pairs.
''' </summary>
Public Class ExogenaResultadoCuenta
    Public Property Formato As String
    Public Property CodigoExogena As Integer
    Public Property nid As String
    Public Property Cuenta1 As String
    Public Property Valor1 As Decimal
    Public Property Cuenta2 As String
    Public Property Valor2 As Decimal
    Public Property CuantiaMenor As Boolean
End Class

Public Class ExogenaVersionFormato
    ''' <summary>
    ''' Identificador secuencial
    ''' </summary>
    Public Property Secuencial As Integer
    ''' <summary>
    ''' Descripcion de la version
    ''' </summary>
    Public Property Descripcion As String
    ''' <summary>
    ''' Fecha/Año de la version
    ''' </summary>
    Public Property Año As Date
End Class
