Imports System.Net
Imports System.Net.Sockets
Imports Newtonsoft.Json
Imports Xunit

' The licence DTOs as VelraRo reads them from the API, and the old licence client's local rules.
' MachineInfo is not tested: it needs Windows WMI. No test calls the licence service.
Public Class LicenciaTests

    ''' <summary>
    ''' ParseJson is given a JsonResponse whose ParametroFacturacion already holds JSON text, and
    ''' that whole object is serialised again, so the inner configuration arrives as an escaped
    ''' string. Reaching EmpresaNombre and the first billing parameter proves both layers are
    ''' decoded.
    ''' </summary>
    <Fact>
    Public Sub ParseJson_LeeLaConfiguracionDobleCodificada()
        Dim interno = "{""EmpresaNombre"":""ACME"",""ParametrosFacturacion"":[{""NombreFacturador"":""FacturaLatam"",""UtilizaFacturador"":true}]}"
        Dim cfg = JsonResponse.ParseJson(JsonConvert.SerializeObject(New JsonResponse With {.ParametroFacturacion = interno}))
        Assert.Equal("ACME", cfg.EmpresaNombre)
        Assert.True(cfg.ParametrosFacturacion(0).UtilizaFacturador)
        Assert.Equal("FacturaLatam", cfg.ParametrosFacturacion(0).NombreFacturador)
    End Sub

    ''' <summary>
    ''' The state match is exact and case-sensitive. Only "ACTIVO" maps to EstadosLicencia.ACTIVO,
    ''' while lower-case "activo" and an Estado never set both fall to INACTIVO.
    ''' </summary>
    <Fact>
    Public Sub Licencia_SoloActivoEsActiva()
        Assert.Equal(EstadosLicencia.ACTIVO, (New Licencia With {.Estado = "ACTIVO"}).EstadoLicencia)
        Assert.Equal(EstadosLicencia.INACTIVO, (New Licencia With {.Estado = "activo"}).EstadoLicencia)
        Assert.Equal(EstadosLicencia.INACTIVO, (New Licencia).EstadoLicencia)
    End Sub

    ''' <summary>
    ''' A listener started on port 0 and stopped at once leaves a loopback port with nobody
    ''' listening, so the connection is refused. PostQuery must turn that into Estado "ERROR" with
    ''' an "INTERNO: " detail rather than throw, and GetQueryJson must give back an empty JSON
    ''' array.
    ''' </summary>
    <Fact>
    Public Sub WebQuery_SinServidorDevuelveErrorInterno()
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim url = $"http://127.0.0.1:{CType(l.LocalEndpoint, IPEndPoint).Port}/GetData.asmx/X"
        l.Stop()
        Dim r = WebQuery.PostQuery(url, "{}")
        Assert.Equal("ERROR", r.Estado)
        Assert.StartsWith("INTERNO: ", r.Detalle)
        Assert.Equal("[]", WebQuery.GetQueryJson(url))
    End Sub

    ''' <summary>
    ''' The round trip includes a non-ASCII letter. The last check shows that two instances
    ''' differing only in saltValue give different ciphertexts for the same text.
    ''' </summary>
    <Fact>
    Public Sub SecureData_DescifraLoQueCifra()
        Dim s As New SecureData With {.saltValue = "sal"}
        Dim cifrado = s.Encrypt("clave ñ 123")
        Assert.NotEqual("clave ñ 123", cifrado)
        Assert.Equal("clave ñ 123", s.Decrypt(cifrado))
        Assert.NotEqual(cifrado, New SecureData With {.saltValue = "otra"}.Encrypt("clave ñ 123"))
    End Sub

    ''' <summary>
    ''' Each plan must start one past the previous plan's CantHasta, so no document count falls
    ''' between two plans. The last plan is identified only by its description text.
    ''' </summary>
    <Fact>
    Public Sub PlanesDocumento_SonContiguosYElUltimoEsAbierto()
        Dim planes = New PlanDocumentoElectronico().ListaPlanes
        For i = 1 To planes.Count - 1
            Assert.Equal(planes(i - 1).CantHasta + 1, planes(i).CantDesde)
        Next
        Assert.Equal("Cantidad de documentos mayor a 6400 $60 X Documento", planes.Last().Descripcion)
    End Sub
End Class
