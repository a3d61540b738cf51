''' <summary>
''' Carries a named database version number, its command text and an error message.
''' </summary>
Public Class DatabaseVersion
    Public Property Nombre As String
    Public Property Version As Int32
    Public Property Comando As String
    Public Property MensajeError As String
End Class
