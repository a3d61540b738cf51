Namespace Dashboards
''' <summary>
''' A dashboard category with its dashboards, as GetDashboard.asmx returns it.
''' </summary>
Public Class CategoriaDashboardDto
    Public Property Nombre As String
    Public Property Dashboards As List(Of DashboardDto)
End Class

Public Class DashboardDto
    Public Property Id As Integer
    Public Property Nombre As String
    Public Property Descripcion As String
    ''' <summary>
    ''' JSON of a DashDefinition.
    ''' </summary>
    Public Property DefinitionJson As String
End Class

''' <summary>
''' A column of a data source result: name and type name.
''' </summary>
Public NotInheritable Class DashFieldMetadata
    Public Property Name As String = String.Empty
    Public Property Type As String = String.Empty
End Class

''' <summary>
''' An output parameter of a data source procedure: name and type name.
''' </summary>
Public NotInheritable Class DashOutputParameterMetadata
    Public Property Name As String = String.Empty
    Public Property Type As String = String.Empty
End Class
End Namespace
