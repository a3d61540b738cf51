Imports DevExpress.XtraReports.UI
Imports MelnoLia
Imports VelraRo

''' <summary>
''' Session data for the builders and readers of what a built report holds: its controls by name.
''' </summary>
Friend Module Apoyo

    Friend Function Sesion() As ReportSesionInfo
        Return New ReportSesionInfo With {
            .Empresa = New Empresa With {.Codigo = 1, .Nombre = "Empresa Demo", .Nit = 900123456, .NombreMoneda = "PESOS"},
            .Oficina = New Oficina With {.Codigo = 2, .Nombre = "Centro", .Ciudad = "Cali"},
            .Usuario = New Usuario With {.Login = "ana", .Nombre = "Ana", .Terminal = "PC1"},
            .FechaTrabajo = New Date(2025, 3, 31)}
    End Function

    Friend Function Control(Of T As XRControl)(reporte As XtraReport, nombre As String) As T
        Return DirectCast(reporte.FindControl(nombre, True), T)
    End Function

    ''' <summary>The texts of the header subreport: company, office, title and parameters.</summary>
    Friend Function Cabecera(subreporte As XRSubreport) As String
        Dim c = DirectCast(subreporte.ReportSource, rptCabecera)
        Return String.Join("|", c.lbNombreEmpresa.Text, c.lbNombreOficina.Text, c.lbNombreInforme.Text, c.lbParametrosInforme.Text)
    End Function

End Module
