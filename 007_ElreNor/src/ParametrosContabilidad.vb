''' <summary>
''' Bundles Usuario and LoginUsuario with the MensajeEstadoCXC and MensajeEstadoCXP strings.
''' </summary>
Public Class ParametrosContabilidad
    Public Property Usuario As Integer
    Public Property LoginUsuario As String
    Public Property MensajeEstadoCXC As String
    Public Property MensajeEstadoCXP As String
End Class
