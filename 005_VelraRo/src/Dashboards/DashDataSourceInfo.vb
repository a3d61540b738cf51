' Names one stored procedure by schema and procedure name, with display text for it.
Namespace Dashboards
Public NotInheritable Class DashDataSourceInfo
    Public Property Schema As String = String.Empty
    Public Property Procedure As String = String.Empty
    Public Property DisplayName As String = String.Empty
    Public Property Description As String
End Class
End Namespace
