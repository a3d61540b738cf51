' Describes one input filter of a dashboard data source: its name, label, type and control kind,
' whether it is required or shown, and an optional default and lookup source.
Namespace Dashboards
Public NotInheritable Class DashParameterMetadata
    Public Property Name As String = String.Empty
    Public Property Label As String = String.Empty
    Public Property Type As String = String.Empty
    Public Property ControlType As String = String.Empty
    Public Property Required As Boolean
    Public Property Visible As Boolean
    Public Property Description As String
    Public Property DefaultValue As String
    Public Property LookupDataSource As String
End Class
End Namespace
