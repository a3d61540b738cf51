Imports Newtonsoft.Json
Imports VelraRo

''' <summary>
''' API client of the document audit (/Auditoria/GetAuditoria.asmx): what the shell needs to show
''' the pending-audit button.
''' </summary>
Public Class ApiAuditoria

    ''' <summary>
    ''' Audit observations of the session's company waiting for the user: to answer (as responsible)
    ''' and to close (as auditor).
    ''' </summary>
    Public Shared Function GetPendientesAuditoria() As (ApiResponse, PendientesAuditoria)
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Auditoria/GetAuditoria.asmx/GetPendientesAuditoria", "{}")
        Dim pendientes As New PendientesAuditoria
        If Api_Resp.Resultado = ApiEstado.OK AndAlso Not IsNothing(Api_Resp.ObjetoRes) Then
            pendientes = JsonConvert.DeserializeObject(Of PendientesAuditoria)(Api_Resp.ObjetoRes.ToString)
        End If
        Return (Api_Resp, pendientes)
    End Function
End Class

''' <summary>Counts of pending audit observations.</summary>
Public Class PendientesAuditoria
    Public Property PorResponder As Integer
    Public Property PorCerrar As Integer
End Class
