Imports ApiServidor
Imports Xunit

' Rules under the screens: the DIAN check digit, the 360-day count, the shortcuts file, and the audit call of the shell's pending-audit button.
<Collection("ApiServidor")>
Public Class HelpersTests

    <Fact>
    Public Sub DigitoVerificacionDelNit()
        Assert.Equal(4, AlbeNor.Helpers.CalculoDigitoVerificacion(800197268))
        Assert.Equal(8, AlbeNor.Helpers.CalculoDigitoVerificacion(900123456))
    End Sub

    <Fact> ' Helpers.Dias360: day 31 counts as day 30
    Public Sub Dias360CuentaElDia31ComoTreinta()
        ' Same day two months apart gives 2 × 30 = 60, whatever February's length; in the next
        ' case the 31st is taken as the 30th, so 30 Jan to 1 Feb is 1 day.
        Assert.Equal(60L, AlbeNor.Helpers.Dias360(#1/15/2025#, #3/15/2025#))
        Assert.Equal(1L, AlbeNor.Helpers.Dias360(#1/31/2025#, #2/1/2025#))
    End Sub

    <Fact> ' AccesosDirectosUsuario: a file that does not read is not overwritten
    Public Sub RestablecerConservaUnArchivoDeAccesosIlegible()
        Dim archivo = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AccesosDirectos.json")
        ' Truncated JSON that cannot be parsed, written beside the test binaries where Restablecer
        ' is expected to look; Finally removes it so no later test sees it.
        IO.File.WriteAllText(archivo, "[{""CodigoEmpresa"":2,")
        Try
            Assert.False(AlbeNor.AccesosDirectosUsuario.Restablecer(1))
            Assert.True(IO.File.Exists(archivo))
        Finally
            IO.File.Delete(archivo)
        End Try
    End Sub

    <Fact>
    Public Sub PendientesAuditoriaLeeLosConteosYSuError()
        Const Ruta = "/Auditoria/GetAuditoria.asmx/GetPendientesAuditoria"
        Using srv As New Servidor()
            VelraRo.Api.InicializarApi(srv.Url)
            srv.FijarRespuestaOk(Ruta, New With {.PorResponder = 2, .PorCerrar = 4})
            Dim r = AlbeNor.ApiAuditoria.GetPendientesAuditoria()
            Assert.Equal(VelraRo.ApiEstado.OK, r.Item1.Resultado)
            Assert.Equal(2, r.Item2.PorResponder)
            Assert.Equal(4, r.Item2.PorCerrar)
            Assert.Equal("POST", srv.UltimaPeticion(Ruta).Metodo)

            ' An error envelope: the result must carry ERROR, and the counts must add to zero, so
            ' nothing from the first reply carries over.
            srv.FijarRespuesta(Ruta, "{""Resultado"":1,""Estado"":""ERROR"",""Detalle"":[""sin acceso""]}")
            r = AlbeNor.ApiAuditoria.GetPendientesAuditoria()
            Assert.Equal(VelraRo.ApiEstado.ERROR, r.Item1.Resultado)
            Assert.Equal(0, r.Item2.PorResponder + r.Item2.PorCerrar)
        End Using
    End Sub
End Class
