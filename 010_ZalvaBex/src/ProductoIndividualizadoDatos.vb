''' <summary>
''' Valor is a String whatever the field, so numeric or date values must be parsed by callers.
''' </summary>
Public Class ProductoIndividualizadoDatos
    ''' <summary>
    ''' Se usa como identificador unico de un dato individualizado
    ''' </summary>
    Public Property Secuencial As Long
    Public Property Configuracion As Integer
    Public Property CodigoCampo As Integer
    Public Property Valor As String
    Public Property NombreCampo As String
End Class
