''' <summary>
''' Modelo para almacenar los datos de un registro individualizado
''' </summary>
Public Class IndividualizadoDatos
    Public Property CodigoIndividualizado As Integer
    Public Property CodigoConfiguracion As Integer
    ''' <summary>
    ''' Created with each instance, so the list is never Nothing on a new object and values can be
    ''' added directly.
    ''' </summary>
    Public Property ListaDatos As New List(Of IndividualizadoCampoDato)
End Class

''' <summary>
''' Modelo para almacenar un dato/valor de un campo de una configuración
''' </summary>
Public Class IndividualizadoCampoDato
    Public Property CodigoCampo As Short
    Public Property NombreCampo As String
    Public Property Valor As String
End Class
