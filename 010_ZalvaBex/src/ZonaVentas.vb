''' <summary>
''' A sales zone. Pais, Departamento and Municipio hold codes; the Nombre* properties are the names
''' the service returns for display.
''' </summary>
Public Class ZonaVentas
    Public Property Codigo As Integer
    Public Property Nombre As String
    Public Property Pais As String
    Public Property Departamento As String
    Public Property Municipio As String
    Public Property Comentario As String
    Public Property Estado As String
    Public Property NombrePais As String
    Public Property NombreDepartamento As String
    Public Property NombreMunicipio As String
End Class
