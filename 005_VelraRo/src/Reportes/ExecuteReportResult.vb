' Rows and output parameter values returned from one stored procedure run.
Imports System.Data

Namespace Reportes
Public Class ExecuteReportResult
    Public Property Data As DataTable
    Public Property OutputParameters As New Dictionary(Of String, Object)
End Class
End Namespace
