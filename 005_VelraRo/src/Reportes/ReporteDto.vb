' One stored report: its identity, descriptive text, file bytes, status and category, audit
' fields, and JSON text for its definition and parameters.
Namespace Reportes
Public Class ReporteDto
    Public Property Id As Integer
    Public Property Nombre As String
    Public Property Descripcion As String
    Public Property Archivo As Byte()
    Public Property Estado As String
    Public Property CategoriaId As Integer
    Public Property FechaCreacion As Date?
    Public Property FechaModificacion As Date?
    Public Property UsuarioModificacion As String
    Public Property DefinitionJson As String
    Public Property ParametrosJson As String
End Class
End Namespace
