''' <summary>
''' Flat record of one email sending: type, sending module, third party, delivery form, address,
''' subject, body, plus system date, user and terminal.
''' </summary>
Public Class EmailEnviados
    Public Property Id As Long
    Public Property Tipo As Short
    Public Property ModuloEnvia As Integer
    Public Property Tercero As String
    Public Property Descripcion As String
    Public Property FormaEnvio As String
    Public Property Email As String
    Public Property Asunto As String
    Public Property Mensaje As String
    Public Property FechaSys As Date
    Public Property Usuario As String
    Public Property Terminal As String
End Class
