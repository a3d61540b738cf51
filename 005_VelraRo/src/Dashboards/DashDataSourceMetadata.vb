' Describes one dashboard data source: the procedure it calls, its input filters, its output
' parameters and its result fields. The constructor fills every member, so callers can add to the
' lists at once.
Namespace Dashboards
Public Class DashDataSourceMetadata
    Public Sub New()
        Me.DataSource = New DashDataSourceInfo()
        Me.Filters = New List(Of DashParameterMetadata)()
        Me.OutputParameters = New List(Of DashOutputParameterMetadata)()
        Me.Fields = New List(Of DashFieldMetadata)()
    End Sub

    Public Property DataSource As DashDataSourceInfo
    Public Property Filters As List(Of DashParameterMetadata)
    Public Property OutputParameters As List(Of DashOutputParameterMetadata)
    Public Property Fields As List(Of DashFieldMetadata)
End Class
End Namespace
