Public Class PeldenixMenuRecientes
    Inherits PeldenixMenu
    Property CodigoEmpresa As Integer
    Property TituloMenu As String
    Property NombreModulo As String
    ''' <summary>
    ''' Shadows hides the base property; reading through a PeldenixMenu reference gets the base
    ''' value.
    ''' </summary>
    Shadows Property NombreCompilado As String
End Class
