''' <summary>
''' Holds a single string identifier, IdAuditoria, and no behavior.
''' </summary>
Public Class AuditoriaBase
    Public Property IdAuditoria As String


End Class
