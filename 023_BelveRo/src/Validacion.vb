' A license code and hardware details from this machine are posted as JSON to the license service,
' and the reply becomes a Licencia that can then be stored as JSON under LicenceData. A separate
' GET looks up license data by code alone. Both requests build on BaseUrl.
Imports Newtonsoft

Public Class Validacion
    ''' <summary>
    ''' This value is read once, when the type is first initialized, so later changes to
    ''' WebQuery.urlServidor do not reach these URLs.
    ''' </summary>
    Private Shared ReadOnly BaseUrl As String = CStr(WebQuery.urlServidor)

    ''' <summary>
    ''' Any non-OK status yields an INACTIVO Licencia whose EstadoRazon holds the service's Detalle.
    ''' On OK, the result is deserialized from ObjetoRes as it comes.
    ''' </summary>
    Public Shared Function ValidarLicenciaServidor(codLicencia As String, server As String, Optional empresa As Integer = 0) As Licencia
        Dim url = BaseUrl & "/Licencia/SetServidorLicencia.ashx"
        Dim addServer = GetServidorMaquina(codLicencia, server, empresa)
        Dim body = Json.JsonConvert.SerializeObject(addServer)
        Dim res = WebQuery.PostQuery(url, body)
        If res.Estado = "OK" Then
            Dim licencia = Json.JsonConvert.DeserializeObject(Of Licencia)(res.ObjetoRes.ToString())
            Return licencia
        Else
            Dim licencia = New Licencia With {.Estado = "INACTIVO", .EstadoRazon = res.Detalle}
            Return licencia
        End If
    End Function

    ''' <summary>
    ''' An OK reply gives the first match, or Nothing if the list is empty. Any other status gives
    ''' an INACTIVO ConsultaLicencia, so callers meet three cases.
    ''' </summary>
    Public Shared Function GetDatosLicenciaConsulta(codLicencia As String) As ConsultaLicencia
        Dim url = BaseUrl & "/GetData.asmx/GetConsultaLicencia?CodLicencia=" & codLicencia
        Dim res = WebQuery.GetQuery(url)
        If res.Estado = "OK" Then
            Dim licencias = Json.JsonConvert.DeserializeObject(Of List(Of ConsultaLicencia))(res.ObjetoRes.ToString())
            Dim licencia As ConsultaLicencia = Nothing
            If licencias.Count > 0 Then
                licencia = licencias.First()
            End If

            Return licencia
        Else
            Dim licencia = New ConsultaLicencia With {.Estado = "INACTIVO"}
            Return licencia
        End If
    End Function

    ''' <summary>
    ''' The save happens only for a non-null Licencia whose Estado has visible text. Otherwise
    ''' nothing is written.
    ''' </summary>
    Public Shared Sub GuardarLicenciaLocal(Licencia As Licencia)
        If Not IsNothing(Licencia) Then
            If Not String.IsNullOrWhiteSpace(Licencia.Estado) Then
                RegistrySource.SetValue("LicenceData", Json.JsonConvert.SerializeObject(Licencia))
            End If
        End If
    End Sub

    ''' <summary>
    ''' DatosServidor, Guid, Estado, ModeloBoard and the copy fields keep their defaults.
    ''' </summary>
    Private Shared Function GetServidorMaquina(codLicencia As String, server As String, empresaCode As Integer) As Servidor
        Dim servidor = New Servidor With {
                .SerialDisco = BelveRo.MachineInfo.GetHddSerial(),
                .SerialBoard = BelveRo.MachineInfo.GetBoardSerial(),
                .CantRam = BelveRo.MachineInfo.GetRamCant(),
                .ModeloProcesador = BelveRo.MachineInfo.GetProcesadorModelo(),
                .SistemaOperativo = BelveRo.MachineInfo.GetSistemaOperativo(),
                .UsuarioWindows = BelveRo.MachineInfo.GetUsuarioWindows(),
                .CodigoLicencia = codLicencia,
                .NombreInstancia = server,
                .EmpresaRegistrar = empresaCode
            }

        Return servidor
    End Function
End Class
