Imports Newtonsoft.Json.Linq

''' <summary>
''' Resultado de una operación de almacén.
''' </summary>
Public Class OperacionAlmacenResultado
    Public Property Exitoso As Boolean
    Public Property Estado As String
    Public Property Codigo As Integer
    Public Property Mensaje As String
    Public Property Detalle As String
    ''' <summary>
    ''' Nullable; check HasValue before reading Value.
    ''' </summary>
    Public Property Id As Guid?
    ''' <summary>
    ''' No initializer, so this may be Nothing.
    ''' </summary>
    Public Property Data As JToken

End Class
