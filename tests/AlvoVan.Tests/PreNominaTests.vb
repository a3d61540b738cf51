Imports Xunit

''' <summary>
''' The per-employee totals row of the pre-payroll review (the only payroll rule of AlvoVan outside the screens).
''' </summary>
Public Class PreNominaTests
    <Fact>
    Public Sub ResumenEmpleado_PeriodoYNeto()
        Dim r As New EmpleadoResumenPreNomina With {.Mes = 3, .Año = 2024, .TotalDevengado = 1000D, .TotalDeducido = 1200D}
        Assert.Equal("Marzo 2024", r.PeriodoNombre)
        Assert.Equal(-200D, r.NetoPagar)
        r.Mes = 13
        Assert.Equal("13/2024", r.PeriodoNombre)
    End Sub
End Class
