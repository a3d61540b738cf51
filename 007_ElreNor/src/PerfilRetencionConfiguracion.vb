''' <summary>
''' Links a retention profile to one retention type, with a sequence and type name.
''' </summary>
Public Class PerfilRetencionConfiguracion

    Property Secuencia As Integer
    Property PerfilRetencion As Integer
    Property TipoRetencion As Integer
    Property NombreTipo As String

End Class
