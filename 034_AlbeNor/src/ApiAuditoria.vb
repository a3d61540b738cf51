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

    ''' <summary>
    ''' Inventory and accounting documents of the period with their review state (022 frmAuditoriaDocumentos):
    ''' origin, office, state, third party, user, minimum value and pending mode filter on the server.
    ''' </summary>
    Public Shared Function GetDocumentosAuditoria(fechaDesde As Date, fechaHasta As Date, origen As String, oficina As Integer, estado As Integer,
                                                  tercero As Long, usuario As String, valorDesde As Decimal, pendientes As String) As (ApiResponse, List(Of BelneLio.DocumentoAuditoria))
        Dim consulta = New With {.FechaDesde = fechaDesde, .FechaHasta = fechaHasta, .Origen = origen, .Oficina = oficina, .Estado = estado,
                                 .Tercero = tercero, .Usuario = usuario, .ValorDesde = valorDesde, .Pendientes = pendientes}
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Auditoria/GetAuditoria.asmx/GetDocumentosAuditoria", consulta)
        Dim documentos As New List(Of BelneLio.DocumentoAuditoria)
        If Api_Resp.Resultado = ApiEstado.OK AndAlso Not IsNothing(Api_Resp.ObjetoRes) Then
            documentos = JsonConvert.DeserializeObject(Of List(Of BelneLio.DocumentoAuditoria))(Api_Resp.ObjetoRes.ToString)
        End If
        Return (Api_Resp, documentos)
    End Function

    ''' <summary>Review of one document with its comments; Nothing when the call fails or the document was never reviewed.</summary>
    Public Shared Function GetRevisionDocumento(origen As String, documento As Integer) As (ApiResponse, BelneLio.RevisionDocumento)
        Dim Api_Resp As ApiResponse = Api.ApiPOST("/Auditoria/GetAuditoria.asmx/GetRevisionDocumento", New With {.Origen = origen, .Documento = documento})
        Dim revision As BelneLio.RevisionDocumento = Nothing
        If Api_Resp.Resultado = ApiEstado.OK AndAlso Not IsNothing(Api_Resp.ObjetoRes) Then
            revision = JsonConvert.DeserializeObject(Of BelneLio.RevisionDocumento)(Api_Resp.ObjetoRes.ToString)
        End If
        Return (Api_Resp, revision)
    End Function

    Public Shared Function MarcarDocumentoConforme(origen As String, documento As Integer, comentario As String) As ApiResponse
        Return Api.ApiPOST("/Auditoria/SetAuditoria.asmx/MarcarDocumentoConforme", New With {.Origen = origen, .Documento = documento, .Comentario = comentario})
    End Function

    Public Shared Function ObservarDocumento(origen As String, documento As Integer, comentario As String) As ApiResponse
        Return Api.ApiPOST("/Auditoria/SetAuditoria.asmx/ObservarDocumento", New With {.Origen = origen, .Documento = documento, .Comentario = comentario})
    End Function

    Public Shared Function ResponderObservacionDocumento(origen As String, documento As Integer, comentario As String) As ApiResponse
        Return Api.ApiPOST("/Auditoria/SetAuditoria.asmx/ResponderObservacionDocumento", New With {.Origen = origen, .Documento = documento, .Comentario = comentario})
    End Function

    Public Shared Function CerrarObservacionDocumento(origen As String, documento As Integer, comentario As String) As ApiResponse
        Return Api.ApiPOST("/Auditoria/SetAuditoria.asmx/CerrarObservacionDocumento", New With {.Origen = origen, .Documento = documento, .Comentario = comentario})
    End Function
End Class

''' <summary>Counts of pending audit observations.</summary>
Public Class PendientesAuditoria
    Public Property PorResponder As Integer
    Public Property PorCerrar As Integer
End Class
