''' <summary>
''' Holds three string fields for the people tied to a request, with no logic.
''' </summary>
Public Class SolicitudResponsablesDto
    Public Property LiderSolicitante As String
    Public Property LiderBeneficiario As String
    Public Property InterventorSupervisorSugerido As String

End Class
