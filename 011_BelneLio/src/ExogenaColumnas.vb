''' <summary>
''' Columnas de un formato de informacion exogena 
''' </summary>
Public Class ExogenaColumnas
    ''' <summary>
    ''' Identificador secuencial de la tabla
    ''' </summary>
    Public Property Secuencial As Integer
    ''' <summary>
    ''' Numero de columna
    ''' </summary>
    Public Property Numero As Int16
    ''' <summary>
    ''' Nombre de la columna
    ''' </summary>
    Public Property Nombre As String
    ''' <summary>
    ''' Descripcion de la columna
    ''' </summary>
    Public Property Descripcion As String
    ''' <summary>
    ''' Tipo de Dato de la columna
    ''' </summary>
    Public Property Tipo As Byte
    ''' <summary>
    ''' Formato de valor de tipo fecha o numerico
    ''' </summary>
    Public Property Formato As String
    ''' <summary>
    ''' Codigo de Formato de Informacion Exogena
    ''' </summary>
    Public Property CodigoFormato As Integer
End Class
