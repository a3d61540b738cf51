Imports DevExpress.DataAccess.ObjectBinding
Imports DevExpress.XtraReports.UI

''' <summary>
''' Error list of an API response (ReportController.GetReporteErrores). Plain form of its layout,
''' which is not in the repository: one row per ReporteError (object and message); the rows are
''' handed to ObjectDataSource1, the report's data source.
''' </summary>
Public Class rptErrores
    Inherits XtraReport

    Public ReadOnly lbTitulo As XRLabel = Etiqueta("lbTitulo", "Errores")
    Private ReadOnly components As New System.ComponentModel.Container
    Public ReadOnly ObjectDataSource1 As New ObjectDataSource(components) With {.Name = "ObjectDataSource1", .DataSource = GetType(VelraRo.ReporteError)}

    Public Sub New()
        Armar(Me, {lbTitulo}, {"Objeto", "TextoError"}, {})
        DataSource = ObjectDataSource1
    End Sub

End Class
