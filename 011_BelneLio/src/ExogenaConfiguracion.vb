''' <summary>
''' Configuración para proceso de formatos de información exogena
''' </summary>
Public Class ExogenaConfiguracion
    ''' <summary>
    ''' Identificador secuencial de la configuracion
    ''' </summary>
    Public Property CodigoConfiguracion As Integer
    ''' <summary>
    ''' Identificador secuencial de la columna
    ''' </summary>
    Public Property SecuencialColumna As Integer
    ''' <summary>
    ''' Identificador secuencial del concepto
    ''' </summary>
    Public Property Concepto As Integer
    ''' <summary>
    ''' Cuenta desde
    ''' </summary>
    Public Property CuentaDesde As String
    ''' <summary>
    ''' Cuenta hasta
    ''' </summary>
    Public Property CuentaHasta As String
    ''' <summary>
    ''' Forma de calculo
    ''' </summary>
    Public Property FormaCalculo As Byte
    ''' <summary>
    ''' Un solo nit
    ''' </summary>
    Public Property UnSoloNit As Boolean
    ''' <summary>
    ''' Nit unico
    ''' </summary>
    Public Property NitUnico As String
    ''' <summary>
    ''' incluye
    ''' </summary>
    Public Property Incluye As String
    ''' <summary>
    ''' excluye
    ''' </summary>
    Public Property Excluye As String
End Class
