' Input for running a report procedure; MaxRows is sent as maxRows and defaults to 1000.
Namespace Reportes
Public Class ExecuteReportRequest
    Public Property SchemaName As String
    Public Property ProcedureName As String
    Public Property Parameters As Dictionary(Of String, Object)
    Public Property MaxRows As Integer = 1000
End Class
End Namespace
