''' <summary>
''' Mutable record with no logic of its own. It holds integer identifiers, an event type and name,
''' and a DateTime timestamp. It also stores a Long identification, descriptive strings, and user
''' and terminal text.
''' </summary>
Public Class EventoRadian
    Public Property Id As Integer
    Public Property DocumentoRadian As Integer
    Public Property TipoEvento As String
    Public Property NombreEvento As String
    Public Property Fecha As DateTime
    Public Property TipoDocumento As Integer
    Public Property Identificacion As Long
    Public Property NombreTercero As String
    Public Property Cargo As String
    Public Property Area As String
    Public Property DoceId As String
    Public Property DoceConsecutivo As String
    Public Property Usuario As String
    Public Property Terminal As String
End Class
