' A named dashboard with its data sets; DataSets starts as Nothing until assigned.
Namespace Dashboards
Public Class DashDefinition
    Public Property Name As String
    Public Property DataSets As List(Of DashDataSourceMetadata)
End Class
End Namespace
