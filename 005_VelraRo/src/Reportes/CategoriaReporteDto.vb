Namespace Reportes
''' <summary>
''' A report category with its reports, as GetApiReportes.asmx returns it.
''' </summary>
Public Class CategoriaReporteDto
    Public Property Nombre As String
    Public Property Reportes As List(Of ReporteDto)
End Class
End Namespace
