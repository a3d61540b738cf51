''' <summary>
''' Carries one overtime entry's raw import values, all kept as strings.
''' </summary>
Public Class HoraExtraImportacion
    Public Property Identificacion As String
    Public Property Fecha As String
    Public Property TipoHora As String
    Public Property Cantidad As String
    Public Property HoraInicio As String
End Class
