' Wraps the payroll web service as a set of shared functions that each build a request, post it
' through Api.ApiPOST and hand the ApiResponse back. Queries go to GetNomina.asmx and return a
' tuple of the response plus a typed result, decoded with Json.NET from the text of ObjetoRes.
' Writes go to SetNomina.asmx and usually return only the response, while most deletions add a
' message string. The only state touched between calls is Api.TimeoutSegundos, which the
' electronic payroll send and delete raise and then set back around their single post. Callers
' must read Resultado, because most query methods return an empty list or a default object on
' failure rather than Nothing.
Imports Newtonsoft
Imports Newtonsoft.Json
Imports VelraRo

''' <summary>
''' Every member is Shared and the class declares no fields, so it is used without instances. Each
''' function makes exactly one round trip to the service, and the caller owns whatever object comes
''' back.
''' </summary>
Public Class ApiNomina
    ''' <summary>
    ''' Posts an empty JSON object as the body, since the bank list takes no filter. On OK the
    ''' ObjetoRes text is decoded into a list; in every other case the pre-built empty list is
    ''' returned together with the response.
    ''' </summary>
    Public Shared Function GetEntidadesBancarias() As (ApiResponse, List(Of EntidadBancaria))
        Dim res As ApiResponse
        'Datos
        Dim entidades As New List(Of EntidadBancaria)
        'Se ejecuta el llamado
        res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetEntidadesBancarias", "{}", Nothing, False)
        'Se consuman los datos
        If res.Resultado = ApiEstado.OK Then
            ' ObjetoRes is turned back into text and parsed again, so the service must send a JSON
            ' array of bank entries here. A payload of another shape makes Json.NET throw out of
            ' this method instead of returning the tuple.
            Dim jdatos = JsonConvert.DeserializeObject(Of List(Of EntidadBancaria))(res.ObjetoRes.ToString)
            ' Only a non-empty result replaces the default. A failed call and an empty array both
            ' return the same empty list, so res.Resultado is the only way to tell them apart.
            If jdatos.Count > 0 Then
                entidades = jdatos
            End If
        End If
        'Retorno
        Return (res, entidades)
    End Function

    ''' <summary>
    ''' Both filters are always posted, even when omitted: Identificacion as 0, and Vigentes as
    ''' Nothing because it is a nullable Boolean. The anonymous request names that member Vigente,
    ''' singular, so a change on either side must keep that name.
    ''' </summary>
    Public Shared Function GetEmpleados(Optional Identificacion As Long = 0,
                                        Optional Vigentes As Boolean? = Nothing) As (ApiResponse, List(Of NominaEmpleado))
        Dim res As ApiResponse
        'Datos
        Dim empleados As New List(Of NominaEmpleado)
        Dim req = New With {.Identificacion = Identificacion, .Vigente = Vigentes}
        'Se ejecuta el llamado
        res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetEmpleados", req, Nothing, False)
        'Se consuman los datos
        If res.Resultado = ApiEstado.OK Then
            ' Same decode-and-replace pattern as GetEntidadesBancarias, here for employees.
            Dim jdatos = JsonConvert.DeserializeObject(Of List(Of NominaEmpleado))(res.ObjetoRes.ToString)
            If jdatos.Count > 0 Then
                empleados = jdatos
            End If
        End If
        'Retorno
        Return (res, empleados)
    End Function

    ''' <summary>
    ''' In VB an Optional Integer = Nothing is 0, so an omitted year or month is posted as 0, not
    ''' left out. For example, GetPeriodo(mes:=3) posts Año=0 and Mes=3.
    ''' </summary>
    Public Shared Function GetPeriodo(Optional año As Integer = Nothing,
                                      Optional mes As Integer = Nothing) As (ApiResponse, List(Of NominaPeriodo))
        Dim res As ApiResponse
        'Datos
        Dim periodos As New List(Of NominaPeriodo)
        Dim req = New With {.Año = año, .Mes = mes}
        'Se ejecuta el llamado
        res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetPeriodo", req, Nothing, False)
        'Se consuman los datos
        If res.Resultado = ApiEstado.OK Then
            ' The periods list is replaced only when the decoded array has at least one entry.
            Dim jdatos = JsonConvert.DeserializeObject(Of List(Of NominaPeriodo))(res.ObjetoRes.ToString)
            If jdatos.Count > 0 Then
                periodos = jdatos
            End If
        End If
        'Retorno
        Return (res, periodos)
    End Function
    ''' <summary>
    ''' Returns a single period object instead of a list. Codigo is 0 and IncluirInactivos is False
    ''' when omitted.
    ''' </summary>
    Public Shared Function GetPeriodoConEmpleados(Optional codigo As Integer = 0, Optional incluirInactivos As Boolean = False) As (ApiResponse, NominaPeriodo)
        Dim res As ApiResponse
        'Datos
        Dim periodo As New NominaPeriodo
        Dim req = New With {.Codigo = codigo, .IncluirInactivos = incluirInactivos}
        'Se ejecuta el llamado
        res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetPeriodoConEmpleados", req, Nothing, False)
        'Se consuman los datos
        If res.Resultado = ApiEstado.OK Then
            ' A non-null decode replaces the fresh NominaPeriodo. A failed call therefore still
            ' hands back an instance with default values, which looks the same as an empty period
            ' unless Resultado is checked.
            Dim jdatos = JsonConvert.DeserializeObject(Of NominaPeriodo)(res.ObjetoRes.ToString)
            If Not IsNothing(jdatos) Then
                periodo = jdatos
            End If
        End If
        'Retorno
        Return (res, periodo)
    End Function
    ''' <summary>
    ''' The year is required here, and a single parameters object comes back under the same rules as
    ''' GetPeriodoConEmpleados: decoded on OK, otherwise a new NominaParametros with default values.
    ''' </summary>
    Public Shared Function GetParametros(año As Integer) As (ApiResponse, NominaParametros)
        Dim res As ApiResponse
        'Datos
        Dim parametros As New NominaParametros
        Dim req = New With {.Año = año}
        'Se ejecuta el llamado
        res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetParametros", req, Nothing, False)
        'Se consuman los datos
        If res.Resultado = ApiEstado.OK Then
            Dim jdatos = JsonConvert.DeserializeObject(Of NominaParametros)(res.ObjetoRes.ToString)
            If Not IsNothing(jdatos) Then
                parametros = jdatos
            End If
        End If
        'Retorno
        Return (res, parametros)
    End Function

    ''' <summary>
    ''' All three filters default to 0 and are always sent, so GetLiquidacion() posts Periodo=0,
    ''' Empleado=0 and Año=0.
    ''' </summary>
    Public Shared Function GetLiquidacion(Optional periodo As Integer = Nothing,
                                          Optional empleado As Integer = Nothing,
                                          Optional año As Integer = Nothing) As (ApiResponse, List(Of NominaLiquidacion))
        Dim res As ApiResponse
        'Datos
        Dim liquidaciones As New List(Of NominaLiquidacion)
        Dim req = New With {.Periodo = periodo, .Empleado = empleado, .Año = año}
        'Se ejecuta el llamado
        res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetLiquidacion", req, Nothing, False)
        'Se consuman los datos
        If res.Resultado = ApiEstado.OK Then
            Dim jdatos = JsonConvert.DeserializeObject(Of List(Of NominaLiquidacion))(res.ObjetoRes.ToString)
            If jdatos.Count > 0 Then
                liquidaciones = jdatos
            End If
        End If
        'Retorno
        Return (res, liquidaciones)
    End Function
    ''' <summary>
    ''' tipoHora is a String left as Nothing when omitted, while liquidacion falls back to 0. Both
    ''' are posted together in one request.
    ''' </summary>
    Public Shared Function GetHoraExtra(Optional liquidacion As Integer = Nothing,
                                        Optional tipoHora As String = Nothing) As (ApiResponse, List(Of NominaHoraExtra))
        Dim res As ApiResponse
        'Datos
        Dim horasExtra As New List(Of NominaHoraExtra)
        Dim req = New With {.Liquidacion = liquidacion, .TipoHora = tipoHora}
        'Se ejecuta el llamado
        res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetHoraExtra", req, Nothing, False)
        'Se consuman los datos
        If res.Resultado = ApiEstado.OK Then
            Dim jdatos = JsonConvert.DeserializeObject(Of List(Of NominaHoraExtra))(res.ObjetoRes.ToString)
            If jdatos.Count > 0 Then
                horasExtra = jdatos
            End If
        End If
        'Retorno
        Return (res, horasExtra)
    End Function
    ''' <summary>
    ''' Same list pattern, filtered only by the settlement number, which is 0 when omitted.
    ''' </summary>
    Public Shared Function GetVacacion(Optional liquidacion As Integer = Nothing) As (ApiResponse, List(Of NominaVacacion))
        Dim res As ApiResponse
        'Datos
        Dim vacaciones As New List(Of NominaVacacion)
        Dim req = New With {.Liquidacion = liquidacion}
        'Se ejecuta el llamado
        res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetVacacion", req, Nothing, False)
        'Se consuman los datos
        If res.Resultado = ApiEstado.OK Then
            Dim jdatos = JsonConvert.DeserializeObject(Of List(Of NominaVacacion))(res.ObjetoRes.ToString)
            If jdatos.Count > 0 Then
                vacaciones = jdatos
            End If
        End If
        'Retorno
        Return (res, vacaciones)
    End Function
    ''' <summary>
    ''' Licences follow the GetVacacion pattern, keyed by Liquidacion in the request.
    ''' </summary>
    Public Shared Function GetLicencia(Optional liquidacion As Integer = Nothing) As (ApiResponse, List(Of NominaLicencia))
        Dim res As ApiResponse
        'Datos
        Dim licencias As New List(Of NominaLicencia)
        Dim req = New With {.Liquidacion = liquidacion}
        'Se ejecuta el llamado
        res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetLicencia", req, Nothing, False)
        'Se consuman los datos
        If res.Resultado = ApiEstado.OK Then
            Dim jdatos = JsonConvert.DeserializeObject(Of List(Of NominaLicencia))(res.ObjetoRes.ToString)
            If jdatos.Count > 0 Then
                licencias = jdatos
            End If
        End If
        'Retorno
        Return (res, licencias)
    End Function
    ''' <summary>
    ''' Incapacity records follow the same pattern, and an empty or failed answer leaves the empty
    ''' list.
    ''' </summary>
    Public Shared Function GetIncapacidad(Optional liquidacion As Integer = Nothing) As (ApiResponse, List(Of NominaIncapacidad))
        Dim res As ApiResponse
        'Datos
        Dim incapacidades As New List(Of NominaIncapacidad)
        Dim req = New With {.Liquidacion = liquidacion}
        'Se ejecuta el llamado
        res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetIncapacidad", req, Nothing, False)
        'Se consuman los datos
        If res.Resultado = ApiEstado.OK Then
            Dim jdatos = JsonConvert.DeserializeObject(Of List(Of NominaIncapacidad))(res.ObjetoRes.ToString)
            If jdatos.Count > 0 Then
                incapacidades = jdatos
            End If
        End If
        'Retorno
        Return (res, incapacidades)
    End Function
    ''' <summary>
    ''' Returns every bonus record for the settlement as a list. GetPrimaPorLiquidacion returns one
    ''' object and treats a missing payload differently.
    ''' </summary>
    Public Shared Function GetPrima(Optional liquidacion As Integer = Nothing) As (ApiResponse, List(Of NominaPrima))
        Dim res As ApiResponse
        'Datos
        Dim primas As New List(Of NominaPrima)
        Dim req = New With {.Liquidacion = liquidacion}
        'Se ejecuta el llamado
        res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetPrima", req, Nothing, False)
        'Se consuman los datos
        If res.Resultado = ApiEstado.OK Then
            Dim jdatos = JsonConvert.DeserializeObject(Of List(Of NominaPrima))(res.ObjetoRes.ToString)
            If jdatos.Count > 0 Then
                primas = jdatos
            End If
        End If
        'Retorno
        Return (res, primas)
    End Function

    ''' <summary>
    ''' The employee object itself is the request body. The outcome can only be read from the
    ''' returned response; nothing is decoded.
    ''' </summary>
    Public Shared Function SetEmpleado(empleado As NominaEmpleado) As ApiResponse
        Return Api.ApiPOST("/Nomina/SetNomina.asmx/SetEmpleado", empleado, Nothing, False)
    End Function

    ''' <summary>
    ''' Posts the settlement as given. Any values computed by the service are not read back into
    ''' liquidacionActual.
    ''' </summary>
    Public Shared Function SetLiquidacion(liquidacionActual As NominaLiquidacion) As ApiResponse
        Return Api.ApiPOST("/Nomina/SetNomina.asmx/SetLiquidacion", liquidacionActual, Nothing, False)
    End Function

    ''' <summary>
    ''' Deletes by id only, wrapped as Id. On OK the message is fixed text built here; on any other
    ''' result it is the server's DetalleTexto, so the string's source depends on Resultado.
    ''' </summary>
    Public Shared Function EliminarLiquidacion(idLiquidacion As Integer) As (ApiResponse, String)
        Dim res As ApiResponse
        Dim mensaje As String = ""
        Dim req = New With {.Id = idLiquidacion}
        res = Api.ApiPOST("/Nomina/SetNomina.asmx/EliminarLiquidacion", req, Nothing, False)
        If res.Resultado = ApiEstado.OK Then
            mensaje = "Tramo eliminado correctamente"
        Else
            mensaje = res.DetalleTexto
        End If
        Return (res, mensaje)
    End Function
    ''' <summary>
    ''' Saves one overtime entry per call. For several entries GuardarHorasExtraLote sends them in a
    ''' single post.
    ''' </summary>
    Public Shared Function GuardarHoraExtra(horaExtra As NominaHoraExtra) As ApiResponse
        Return Api.ApiPOST("/Nomina/SetNomina.asmx/SetHoraExtra", horaExtra, Nothing, False)
    End Function
    ''' <summary>
    ''' The list is wrapped under HorasExtra, so the whole batch travels in one request and shares
    ''' one response.
    ''' </summary>
    Public Shared Function GuardarHorasExtraLote(horasExtra As List(Of NominaHoraExtra)) As ApiResponse
        Dim req = New With {.HorasExtra = horasExtra}
        Return Api.ApiPOST("/Nomina/SetNomina.asmx/SetHorasExtraLote", req, Nothing, False)
    End Function
    ''' <summary>
    ''' Unlike EliminarLiquidacion, this posts the whole overtime object rather than just an id, so
    ''' the service receives every field the caller filled in.
    ''' </summary>
    Public Shared Function EliminarHoraExtra(HoraExtra As NominaHoraExtra) As (ApiResponse, String)
        Dim res As ApiResponse
        Dim mensaje As String = ""
        res = Api.ApiPOST("/Nomina/SetNomina.asmx/EliminarHoraExtra", HoraExtra, Nothing, False)
        If res.Resultado = ApiEstado.OK Then
            mensaje = "Hora Extra eliminada correctamente"
        Else
            mensaje = res.DetalleTexto
        End If
        Return (res, mensaje)
    End Function
    ''' <summary>
    ''' Posts the vacation record as the body and returns the response unchanged.
    ''' </summary>
    Public Shared Function GuardarVacacion(vacacion As NominaVacacion) As ApiResponse
        Return Api.ApiPOST("/Nomina/SetNomina.asmx/SetVacacion", vacacion, Nothing, False)
    End Function
    ''' <summary>
    ''' Posts the licence record as the body and returns the response unchanged.
    ''' </summary>
    Public Shared Function GuardarLicencia(licencia As NominaLicencia) As ApiResponse
        Return Api.ApiPOST("/Nomina/SetNomina.asmx/SetLicencia", licencia, Nothing, False)
    End Function
    ''' <summary>
    ''' Saves a severance record. Reading and deleting go through GetCesantia and
    ''' EliminarNominaCesantia.
    ''' </summary>
    Public Shared Function GuardarCesantia(cesantia As NominaCesantias) As ApiResponse
        Return Api.ApiPOST("/Nomina/SetNomina.asmx/SetCesantia", cesantia, Nothing, False)
    End Function
    ''' <summary>
    ''' Only the year is sent. The periods are built on the service side, and nothing but the
    ''' response comes back.
    ''' </summary>
    Public Shared Function GenerarPeriodosAño(año As Integer) As ApiResponse
        Dim req = New With {.Año = año}
        Return Api.ApiPOST("/Nomina/SetNomina.asmx/GenerarPeriodosAño", req, Nothing, False)
    End Function
    ''' <summary>
    ''' Same list pattern as the other per-settlement getters; liquidacion is 0 when omitted.
    ''' </summary>
    Public Shared Function GetCesantia(Optional liquidacion As Integer = Nothing) As (ApiResponse, List(Of NominaCesantias))
        Dim res As ApiResponse
        'Datos
        Dim cesantias As New List(Of NominaCesantias)
        Dim req = New With {.Liquidacion = liquidacion}
        'Se ejecuta el llamado
        res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetCesantia", req, Nothing, False)
        'Se consuman los datos
        If res.Resultado = ApiEstado.OK Then
            ' Decoded as a list of NominaCesantias, the same type that GuardarCesantia posts.
            Dim jdatos = JsonConvert.DeserializeObject(Of List(Of NominaCesantias))(res.ObjetoRes.ToString)
            If jdatos.Count > 0 Then
                cesantias = jdatos
            End If
        End If
        'Retorno
        Return (res, cesantias)
    End Function

    ''' <summary>
    ''' A Nothing response or a Nothing ObjetoRes skips decoding entirely. Any non-null decode
    ''' replaces the list, including an empty one. empleado is posted as 0 when omitted.
    ''' </summary>
    Public Shared Function GetCertificados220(año As Integer, Optional empleado As Long = 0) As (ApiResponse, List(Of NominaCertificado220))
        Dim req = New With {.Año = año, .Empleado = empleado}
        Dim res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetCertificado220", req, Nothing, False)
        Dim lista As New List(Of NominaCertificado220)
        ' AndAlso short-circuits, so Resultado and ObjetoRes are read only after res is known to
        ' exist.
        If Not IsNothing(res) AndAlso res.Resultado = ApiEstado.OK AndAlso Not IsNothing(res.ObjetoRes) Then
            Dim data = JsonConvert.DeserializeObject(Of List(Of NominaCertificado220))(res.ObjetoRes.ToString())
            If Not IsNothing(data) Then lista = data
        End If
        Return (res, lista)
    End Function

    ''' <summary>
    ''' The certificates go out wrapped as Lista. ObjetoRes is decoded as a list of Long values
    ''' whether or not Resultado is OK, so pair the returned list with res.Resultado before using
    ''' it.
    ''' </summary>
    Public Shared Function GuardarCertificados220(lista As List(Of NominaCertificado220)) As (ApiResponse, List(Of Long))
        Dim req = New With {.Lista = lista}
        Dim res = Api.ApiPOST("/Nomina/SetNomina.asmx/SetCertificados220", req, Nothing, False)
        Dim nuevos As New List(Of Long)
        If Not IsNothing(res) AndAlso Not IsNothing(res.ObjetoRes) Then
            ' The empty Catch means a payload that is not a JSON array of numbers, such as a text
            ' error, leaves nuevos empty instead of throwing out of the method.
            Try
                Dim data = JsonConvert.DeserializeObject(Of List(Of Long))(res.ObjetoRes.ToString())
                If Not IsNothing(data) Then nuevos = data
            Catch
            End Try
        End If
        Return (res, nuevos)
    End Function

    ''' <summary>
    ''' Takes the same year and optional employee filter as GetCertificados220, and empleado is
    ''' posted as 0 when omitted.
    ''' </summary>
    Public Shared Function EliminarCertificados220(año As Integer, Optional empleado As Long = 0) As ApiResponse
        Dim req = New With {.Año = año, .Empleado = empleado}
        Return Api.ApiPOST("/Nomina/SetNomina.asmx/EliminarCertificados220", req, Nothing, False)
    End Function
    ''' <summary>
    ''' Posts the whole parameters object; GetParametros reads it back by year.
    ''' </summary>
    Public Shared Function GuardarParametros(parametros As NominaParametros) As ApiResponse
        Return Api.ApiPOST("/Nomina/SetNomina.asmx/SetParametros", parametros, Nothing, False)
    End Function
    ''' <summary>
    ''' incluirSubObjetos is a plain Boolean, so Nothing means False. id and oficina are posted as 0
    ''' when omitted.
    ''' </summary>
    Public Shared Function GetNomina(Optional id As Integer = Nothing, Optional oficina As Integer = Nothing, Optional incluirSubObjetos As Boolean = Nothing) As (ApiResponse, List(Of NominaNomina))
        Dim res As ApiResponse
        'Datos
        Dim nominas As New List(Of NominaNomina)
        Dim req = New With {.Id = id, .Oficina = oficina, .incluirSubObjetos = incluirSubObjetos}
        'Se ejecuta el llamado
        res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetNomina", req, Nothing, False)
        'Se consuman los datos
        If res.Resultado = ApiEstado.OK Then
            ' The payroll list is replaced only when at least one entry was decoded.
            Dim jdatos = JsonConvert.DeserializeObject(Of List(Of NominaNomina))(res.ObjetoRes.ToString)
            If jdatos.Count > 0 Then
                nominas = jdatos
            End If
        End If
        'Retorno
        Return (res, nominas)
    End Function
    ''' <summary>
    ''' Posts the payroll header object to SetNomina and returns only the response.
    ''' </summary>
    Public Shared Function GuardarNomina(nomina As NominaNomina) As ApiResponse
        Return Api.ApiPOST("/Nomina/SetNomina.asmx/SetNomina", nomina, Nothing, False)
    End Function
    ''' <summary>
    ''' The account list is filtered by a single payroll number, which is 0 when omitted.
    ''' </summary>
    Public Shared Function GetCuentaConcepto(Optional nomina As Integer = Nothing) As (ApiResponse, List(Of NominaCuenta))
        Dim res As ApiResponse
        'Datos
        Dim cuentas As New List(Of NominaCuenta)
        Dim req = New With {.Nomina = nomina}
        'Se ejecuta el llamado
        res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetCuentaConcepto", req, Nothing, False)
        'Se consuman los datos
        If res.Resultado = ApiEstado.OK Then
            Dim jdatos = JsonConvert.DeserializeObject(Of List(Of NominaCuenta))(res.ObjetoRes.ToString)
            If jdatos.Count > 0 Then
                cuentas = jdatos
            End If
        End If
        'Retorno
        Return (res, cuentas)
    End Function

    ''' <summary>
    ''' The employee identification is required and travels as a Long, while the year falls back to
    ''' 0. Decoding follows the same Count rule as GetLiquidacion.
    ''' </summary>
    Public Shared Function GetLiquidacionesPorEmpleado(Identificacion As Long, Optional año As Integer = Nothing) As (ApiResponse, List(Of NominaLiquidacion))
        Dim res As ApiResponse
        'Datos
        Dim liquidaciones As New List(Of NominaLiquidacion)
        Dim req = New With {.Identificacion = Identificacion, .Año = año}
        'Se ejecuta el llamado
        res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetLiquidacionesPorEmpleado", req, Nothing, False)
        'Se consuman los datos
        If res.Resultado = ApiEstado.OK Then
            Dim jdatos = JsonConvert.DeserializeObject(Of List(Of NominaLiquidacion))(res.ObjetoRes.ToString)
            If jdatos.Count > 0 Then
                liquidaciones = jdatos
            End If
        End If
        'Retorno
        Return (res, liquidaciones)
    End Function

    ''' <summary>
    ''' The endpoint is CalcularLiquidacion even though the method is named CalcularNomina, so
    ''' callers search for the endpoint by its own name. Only the response is returned; the passed
    ''' object is not updated here.
    ''' </summary>
    Public Shared Function CalcularNomina(liquidacion As NominaLiquidacion) As ApiResponse
        Return Api.ApiPOST("/Nomina/SetNomina.asmx/CalcularLiquidacion", liquidacion, Nothing, False)
    End Function

    ''' <summary>
    ''' There are three possible outcomes. A call that is not OK returns a new empty NominaPrima. An
    ''' OK call with a Nothing ObjetoRes returns Nothing. An OK call with data returns the decoded
    ''' object. Callers must handle the Nothing case, which the list getters never produce this way.
    ''' </summary>
    Public Shared Function GetPrimaPorLiquidacion(liquidacion As Integer) As (ApiResponse, NominaPrima)
        Dim res As ApiResponse
        Dim Prima As New NominaPrima
        Dim req = New With {.Liquidacion = liquidacion}
        'Se ejecuta el llamado
        res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetPrimaPorLiquidacion", req, Nothing, False)
        'Se consuman los datos
        If res.Resultado = ApiEstado.OK Then
            If Not IsNothing(res.ObjetoRes) Then
                ' No null check follows the decode, so whatever Json.NET yields for the payload is
                ' returned as is.
                Prima = JsonConvert.DeserializeObject(Of NominaPrima)(res.ObjetoRes.ToString)
            Else
                Prima = Nothing
            End If
        End If
        'Retorno
        Return (res, Prima)
    End Function
    ''' <summary>
    ''' Saves one bonus record; EliminarPrima removes one by posting the whole object back.
    ''' </summary>
    Public Shared Function GuardarPrima(prima As NominaPrima) As ApiResponse
        Return Api.ApiPOST("/Nomina/SetNomina.asmx/SetPrima", prima, Nothing, False)
    End Function
    ''' <summary>
    ''' Posts the full bonus object to the EliminarNominaPrima endpoint. The message is fixed text
    ''' on OK and the server's DetalleTexto otherwise.
    ''' </summary>
    Public Shared Function EliminarPrima(primaActual As NominaPrima) As (ApiResponse, String)
        Dim res As ApiResponse
        Dim mensaje As String = ""
        res = Api.ApiPOST("/Nomina/SetNomina.asmx/EliminarNominaPrima", primaActual, Nothing, False)
        If res.Resultado = ApiEstado.OK Then
            mensaje = "Prima eliminada correctamente"
        Else
            mensaje = res.DetalleTexto
        End If
        Return (res, mensaje)
    End Function
    ''' <summary>
    ''' Posts the incapacity record to SetIncapacidad and returns the response.
    ''' </summary>
    Public Shared Function GuardarNominaIncapacidad(incapacidadActual As NominaIncapacidad) As ApiResponse
        Return Api.ApiPOST("/Nomina/SetNomina.asmx/SetIncapacidad", incapacidadActual, Nothing, False)
    End Function
    ''' <summary>
    ''' Deletion sends the whole incapacity object, and the message follows the same OK or
    ''' DetalleTexto rule as the other delete helpers.
    ''' </summary>
    Public Shared Function EliminarNominaIncapacidad(incapacidadActual As NominaIncapacidad) As (ApiResponse, String)
        Dim res As ApiResponse
        Dim mensaje As String = ""
        res = Api.ApiPOST("/Nomina/SetNomina.asmx/EliminarNominaIncapacidad", incapacidadActual, Nothing, False)
        If res.Resultado = ApiEstado.OK Then
            mensaje = "Incapacidad eliminada correctamente"
        Else
            mensaje = res.DetalleTexto
        End If
        Return (res, mensaje)
    End Function
    ''' <summary>
    ''' Sends the whole vacation object for deletion and returns the response with a message string.
    ''' </summary>
    Public Shared Function EliminarNominaVacacion(vacacionActual As NominaVacacion) As (ApiResponse, String)
        Dim res As ApiResponse
        Dim mensaje As String = ""
        res = Api.ApiPOST("/Nomina/SetNomina.asmx/EliminarNominaVacacion", vacacionActual, Nothing, False)
        If res.Resultado = ApiEstado.OK Then
            mensaje = "Vacacion eliminada correctamente"
        Else
            mensaje = res.DetalleTexto
        End If
        Return (res, mensaje)
    End Function
    ''' <summary>
    ''' Sends the whole licence object to EliminarNominaLicencia. The message comes from this method
    ''' on OK and from DetalleTexto otherwise.
    ''' </summary>
    Public Shared Function EliminarNominaLicencia(licenciaActual As NominaLicencia) As (ApiResponse, String)
        Dim res As ApiResponse
        Dim mensaje As String = ""
        res = Api.ApiPOST("/Nomina/SetNomina.asmx/EliminarNominaLicencia", licenciaActual, Nothing, False)
        If res.Resultado = ApiEstado.OK Then
            mensaje = "Vacacion eliminada correctamente"
        Else
            mensaje = res.DetalleTexto
        End If
        Return (res, mensaje)
    End Function
    ''' <summary>
    ''' Unlike most list getters, the decoded value replaces the default directly with no Count
    ''' check, so an empty JSON array arrives as a new empty list built by Json.NET.
    ''' </summary>
    Public Shared Function GetAnticipos(Optional liquidacion As Integer = Nothing) As (ApiResponse, List(Of NominaAnticipo))
        Dim res As ApiResponse
        'Datos
        Dim anticipos As New List(Of NominaAnticipo)
        Dim req = New With {.Liquidacion = liquidacion}
        'Se ejecuta el llamado
        res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetAnticipos", req, Nothing, False)
        'Se consuman los datos
        If res.Resultado = ApiEstado.OK Then
            anticipos = JsonConvert.DeserializeObject(Of List(Of NominaAnticipo))(res.ObjetoRes.ToString)
        End If
        'Retorno
        Return (res, anticipos)
    End Function
    ''' <summary>
    ''' Posts one advance record and returns the response.
    ''' </summary>
    Public Shared Function GuardarNominaAnticipo(anticipoActual As NominaAnticipo) As ApiResponse
        Return Api.ApiPOST("/Nomina/SetNomina.asmx/SetAnticipo", anticipoActual, Nothing, False)
    End Function
    ''' <summary>
    ''' Deletes an advance by id, wrapped as Id. The success text is built here, and failures carry
    ''' the server's DetalleTexto.
    ''' </summary>
    Public Shared Function EliminarAnticipo(IdAnticipo As Integer) As (ApiResponse, String)
        Dim res As ApiResponse
        Dim mensaje As String = ""
        Dim req = New With {.Id = IdAnticipo}
        res = Api.ApiPOST("/Nomina/SetNomina.asmx/EliminarAnticipo", req, Nothing, False)
        If res.Resultado = ApiEstado.OK Then
            mensaje = "Anticipo eliminado correctamente"
        Else
            mensaje = res.DetalleTexto
        End If
        Return (res, mensaje)
    End Function

    ''' <summary>
    ''' Same direct replacement as GetAnticipos: the decoded list is returned without checking
    ''' Count.
    ''' </summary>
    Public Shared Function GetLibranzas(Optional liquidacion As Integer = Nothing) As (ApiResponse, List(Of NominaLibranza))
        Dim res As ApiResponse
        'Datos
        Dim libranzas As New List(Of NominaLibranza)
        Dim req = New With {.Liquidacion = liquidacion}
        'Se ejecuta el llamado
        res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetLibranzas", req, Nothing, False)
        'Se consuman los datos
        If res.Resultado = ApiEstado.OK Then
            libranzas = JsonConvert.DeserializeObject(Of List(Of NominaLibranza))(res.ObjetoRes.ToString)
        End If
        'Retorno
        Return (res, libranzas)
    End Function
    ''' <summary>
    ''' Posts one payroll deduction record to SetLibranza.
    ''' </summary>
    Public Shared Function GuardarNominaLibranza(libranzaActual As NominaLibranza) As ApiResponse
        Return Api.ApiPOST("/Nomina/SetNomina.asmx/SetLibranza", libranzaActual, Nothing, False)
    End Function
    ''' <summary>
    ''' Deletes by id, wrapped as Id, with the same message rule as EliminarAnticipo.
    ''' </summary>
    Public Shared Function EliminarLibranza(IdLibranza As Integer) As (ApiResponse, String)
        Dim res As ApiResponse
        Dim mensaje As String = ""
        Dim req = New With {.Id = IdLibranza}
        res = Api.ApiPOST("/Nomina/SetNomina.asmx/EliminarLibranza", req, Nothing, False)
        If res.Resultado = ApiEstado.OK Then
            mensaje = "Libranza eliminado correctamente"
        Else
            mensaje = res.DetalleTexto
        End If
        Return (res, mensaje)
    End Function

    ''' <summary>
    ''' The settlement code goes out under the key SecuencialLiquidacion. TimeoutSegundos is set
    ''' through the Api type, so every later call sees the same value. It is raised only around this
    ''' one post and set back to 0 right after.
    ''' </summary>
    Public Shared Function EnviarNominaElectronica(codigoLiquidacion As Integer) As ApiResponse
        Dim req = New With {.SecuencialLiquidacion = codigoLiquidacion}
        ' Must stay before the post, since ApiPOST runs with whatever timeout is current when it
        ' is called.
        Api.TimeoutSegundos = 10000
        Dim res = Api.ApiPOST("/Nomina/SetNomina.asmx/EnviarNominaElectronica", req, Nothing, False)
        ' Sets the shared timeout back so later requests do not keep the long value raised for
        ' this call.
        Api.TimeoutSegundos = 0
        Return res
    End Function

    ''' <summary>
    ''' maximoFilas defaults to 50 and is posted with the prefix. There is no default object here: a
    ''' missing response returns (Nothing, Nothing), and a failed call or an absent payload leaves
    ''' numeracion as Nothing.
    ''' </summary>
    Public Shared Function GetNumeracionNominaDian(prefijo As String, Optional maximoFilas As Integer = 50) As (ApiResponse, NumeracionDian)
        Dim req = New With {.Prefijo = prefijo, .MaximoFilas = maximoFilas}
        Dim res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetNumeracionNominaDian", req, Nothing, False)
        Dim numeracion As NumeracionDian = Nothing
        ' Returning before Resultado is read avoids dereferencing a Nothing response.
        If IsNothing(res) Then Return (Nothing, Nothing)
        If res.Resultado = ApiEstado.OK AndAlso Not IsNothing(res.ObjetoRes) Then
            numeracion = Newtonsoft.Json.JsonConvert.DeserializeObject(Of NumeracionDian)(res.ObjetoRes.ToString())
        End If
        Return (res, numeracion)
    End Function

    ''' <summary>
    ''' Prefix, next consecutive number and reason are posted together in one request. Only the
    ''' response comes back, and GetNumeracionNominaDian reads the resulting state.
    ''' </summary>
    Public Shared Function AjustarNumeracionNominaDian(prefijo As String, proximoConsecutivo As Integer, motivo As String) As ApiResponse
        Dim req = New With {.Prefijo = prefijo, .ProximoConsecutivo = proximoConsecutivo, .Motivo = motivo}
        Return Api.ApiPOST("/Nomina/SetNomina.asmx/AjustarNumeracionNominaDian", req, Nothing, False)
    End Function

    ''' <summary>
    ''' Uses the same raise-then-restore handling of Api.TimeoutSegundos as EnviarNominaElectronica,
    ''' with the same SecuencialLiquidacion key.
    ''' </summary>
    Public Shared Function EliminarNominaElectronica(codigoLiquidacion As Integer) As ApiResponse
        Dim req = New With {.SecuencialLiquidacion = codigoLiquidacion}
        Api.TimeoutSegundos = 10000
        Dim res = Api.ApiPOST("/Nomina/SetNomina.asmx/EliminarNominaElectronica", req, Nothing, False)
        Api.TimeoutSegundos = 0
        Return res
    End Function
    ''' <summary>
    ''' The period is required. On OK the decoded list replaces the default directly, so whatever
    ''' the payload decodes to is returned.
    ''' </summary>
    Public Shared Function GetNominaBasicoConsulta(periodo As Integer) As (ApiResponse, List(Of NominaBasicoConsulta))
        Dim res As ApiResponse
        Dim respuesta As New List(Of NominaBasicoConsulta)
        Dim req = New With {.Periodo = periodo}
        'Se ejecuta el llamado
        res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetNominaBasicoConsulta", req, Nothing, False)
        'Se consuman los datos
        If res.Resultado = ApiEstado.OK Then
            respuesta = JsonConvert.DeserializeObject(Of List(Of NominaBasicoConsulta))(res.ObjetoRes.ToString)
        End If
        'Retorno
        Return (res, respuesta)
    End Function
    ''' <summary>
    ''' Follows the same three outcomes as GetPrimaPorLiquidacion: a new empty object on failure,
    ''' Nothing when OK without payload, and the decoded bonus otherwise.
    ''' </summary>
    Public Shared Function GetBonificacionPorLiquidacion(Optional liquidacion As Integer = Nothing) As (ApiResponse, NominaBonificacion)
        Dim res As ApiResponse
        Dim bonificacion As New NominaBonificacion
        Dim req = New With {.Liquidacion = liquidacion}
        'Se ejecuta el llamado
        res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetBonificacionPorLiquidacion", req, Nothing, False)
        'Se consuman los datos
        If res.Resultado = ApiEstado.OK Then
            If Not IsNothing(res.ObjetoRes) Then
                bonificacion = JsonConvert.DeserializeObject(Of NominaBonificacion)(res.ObjetoRes.ToString)
            Else
                bonificacion = Nothing
            End If
        End If
        'Retorno
        Return (res, bonificacion)
    End Function
    ''' <summary>
    ''' The id travels under the key IdBonificacion, not Id as in EliminarAnticipo and
    ''' EliminarLibranza.
    ''' </summary>
    Public Shared Function EliminarNominaBonificacion(IdBonificacion As Integer) As (ApiResponse, String)
        Dim res As ApiResponse
        Dim mensaje As String = ""
        Dim req = New With {.IdBonificacion = IdBonificacion}
        res = Api.ApiPOST("/Nomina/SetNomina.asmx/EliminarNominaBonificacion", req, Nothing, False)
        If res.Resultado = ApiEstado.OK Then
            mensaje = "Bonificacion eliminada correctamente"
        Else
            mensaje = res.DetalleTexto
        End If
        Return (res, mensaje)
    End Function
    ''' <summary>
    ''' Posts one bonus record to SetBonificacion and returns the response.
    ''' </summary>
    Public Shared Function GuardarBonificacion(bonificacion As NominaBonificacion) As ApiResponse
        Return Api.ApiPOST("/Nomina/SetNomina.asmx/SetBonificacion", bonificacion, Nothing, False)
    End Function
    ''' <summary>
    ''' Sends the whole severance object for deletion. The message is fixed text on OK and
    ''' DetalleTexto otherwise.
    ''' </summary>
    Public Shared Function EliminarNominaCesantia(cesantia As NominaCesantias) As (ApiResponse, String)
        Dim res As ApiResponse
        Dim mensaje As String = ""
        res = Api.ApiPOST("/Nomina/SetNomina.asmx/EliminarNominaCesantia", cesantia, Nothing, False)
        If res.Resultado = ApiEstado.OK Then
            mensaje = "Cesantia eliminada correctamente"
        Else
            mensaje = res.DetalleTexto
        End If
        Return (res, mensaje)
    End Function
    ''' <summary>
    ''' All three filters may be left unset: the two nullable Booleans stay Nothing and codigoDian
    ''' stays Nothing. This lets a filter be absent, which a plain Boolean could not express.
    ''' </summary>
    Public Shared Function GetConceptoPersonalizado(Optional activo As Boolean? = Nothing,
                                                    Optional aumentaDisminuye As Boolean? = Nothing,
                                                    Optional codigoDian As String = Nothing) As (ApiResponse, List(Of NominaConceptoPersonalizado))
        Dim res As ApiResponse
        'Datos
        Dim conceptos As New List(Of NominaConceptoPersonalizado)
        Dim req = New With {.Activo = activo, .AumentaDisminuye = aumentaDisminuye, .CodigoDian = codigoDian}
        'Se ejecuta el llamado
        res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetConceptoPersonalizado", req, Nothing, False)
        'Se consuman los datos
        If res.Resultado = ApiEstado.OK Then
            Dim jdatos = JsonConvert.DeserializeObject(Of List(Of NominaConceptoPersonalizado))(res.ObjetoRes.ToString)
            If jdatos.Count > 0 Then
                conceptos = jdatos
            End If
        End If
        'Retorno
        Return (res, conceptos)
    End Function
    ''' <summary>
    ''' Parameter names differ from the request keys: liquidacion is sent as IdLiquidacion and
    ''' idConcepto as IdConceptoPersonalizado. Both fall back to 0 when omitted.
    ''' </summary>
    Public Shared Function GetConceptoLiquidacion(Optional liquidacion As Integer = Nothing, Optional idConcepto As Integer = Nothing) As (ApiResponse, List(Of NominaConceptoLiquidacion))
        Dim res As ApiResponse
        'Datos
        Dim conceptos As New List(Of NominaConceptoLiquidacion)
        Dim req = New With {.IdLiquidacion = liquidacion, .IdConceptoPersonalizado = idConcepto}
        'Se ejecuta el llamado
        res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetConceptoLiquidacion", req, Nothing, False)
        'Se consuman los datos
        If res.Resultado = ApiEstado.OK Then
            Dim jdatos = JsonConvert.DeserializeObject(Of List(Of NominaConceptoLiquidacion))(res.ObjetoRes.ToString)
            If jdatos.Count > 0 Then
                conceptos = jdatos
            End If
        End If
        'Retorno
        Return (res, conceptos)
    End Function
    ''' <summary>
    ''' Posts the custom concept to SetConceptoPersonalizado.
    ''' </summary>
    Public Shared Function GuardarConceptoPersonalizado(concepto As NominaConceptoPersonalizado) As ApiResponse
        Return Api.ApiPOST("/Nomina/SetNomina.asmx/SetConceptoPersonalizado", concepto, Nothing, False)
    End Function

    ''' <summary>
    ''' incluirDefaults defaults to True, unlike the other Boolean flags in this class, which
    ''' default to False. A non-null, non-empty decode replaces the empty list.
    ''' </summary>
    Public Shared Function GetConceptoBases(Optional incluirDefaults As Boolean = True,
                                            Optional codigoDian As String = Nothing) As (ApiResponse, List(Of ConceptoBasesVista))
        Dim req = New With {.CodigoDian = codigoDian, .IncluirDefaults = incluirDefaults}
        Dim res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetConceptoBases", req, Nothing, False)
        Dim conceptos As New List(Of ConceptoBasesVista)
        If res.Resultado = ApiEstado.OK Then
            Dim data = JsonConvert.DeserializeObject(Of List(Of ConceptoBasesVista))(res.ObjetoRes.ToString())
            If Not IsNothing(data) AndAlso data.Count > 0 Then conceptos = data
        End If
        Return (res, conceptos)
    End Function

    ''' <summary>
    ''' Saves a NominaConceptoBases, while GetConceptoBases reads ConceptoBasesVista, so the read
    ''' and write shapes differ.
    ''' </summary>
    Public Shared Function GuardarConceptoBases(concepto As NominaConceptoBases) As ApiResponse
        Return Api.ApiPOST("/Nomina/SetNomina.asmx/SetConceptoBases", concepto, Nothing, False)
    End Function

    ''' <summary>
    ''' Returns the server's DetalleTexto as the message directly, with no text of its own for
    ''' either outcome.
    ''' </summary>
    Public Shared Function EliminarConceptoBases(idConceptoBases As Integer) As (ApiResponse, String)
        Dim req = New With {.IdConceptoBases = idConceptoBases}
        Dim res = Api.ApiPOST("/Nomina/SetNomina.asmx/EliminarNominaConceptoBases", req, Nothing, False)
        Return (res, res.DetalleTexto)
    End Function

    ''' <summary>
    ''' Posts one concept-to-settlement link to SetConceptoLiquidacion.
    ''' </summary>
    Public Shared Function GuardarConceptoLiquidacion(concepto As NominaConceptoLiquidacion) As ApiResponse
        Return Api.ApiPOST("/Nomina/SetNomina.asmx/SetConceptoLiquidacion", concepto, Nothing, False)
    End Function
    ''' <summary>
    ''' Both branches use DetalleTexto, so the message always comes from the server; Resultado is
    ''' the only signal of success.
    ''' </summary>
    Public Shared Function EliminarConceptoPersonalizado(idConcepto As Integer) As (ApiResponse, String)
        Dim res As ApiResponse
        Dim mensaje As String = ""

        Dim req = New With {.IdConceptoPersonalizado = idConcepto}
        res = Api.ApiPOST("/Nomina/SetNomina.asmx/EliminarNominaConceptoPersonalizado", req, Nothing, False)
        If res.Resultado = ApiEstado.OK Then
            mensaje = res.DetalleTexto
        Else
            mensaje = res.DetalleTexto
        End If
        Return (res, mensaje)
    End Function
    ''' <summary>
    ''' The id is sent as IdConceptoLiquidacion, and the message is DetalleTexto whatever the
    ''' outcome.
    ''' </summary>
    Public Shared Function EliminarConceptoLiquidacion(idConcepto As Integer) As (ApiResponse, String)
        Dim res As ApiResponse
        Dim mensaje As String = ""
        Dim req = New With {.IdConceptoLiquidacion = idConcepto}
        res = Api.ApiPOST("/Nomina/SetNomina.asmx/EliminarNominaConceptoLiquidacion", req, Nothing, False)
        If res.Resultado = ApiEstado.OK Then
            mensaje = res.DetalleTexto
        Else
            mensaje = res.DetalleTexto
        End If
        Return (res, mensaje)
    End Function
    ''' <summary>
    ''' Same filter shape as GetConceptoPersonalizado but a different endpoint and result type; all
    ''' three filters may be left unset.
    ''' </summary>
    Public Shared Function GetConceptosNomina(Optional activo As Boolean? = Nothing,
                                              Optional aumentaDisminuye As Boolean? = Nothing,
                                              Optional codigoDian As String = Nothing) As (ApiResponse, List(Of Nominaconceptos))
        Dim res As ApiResponse
        'Datos
        Dim conceptos As New List(Of Nominaconceptos)
        Dim req = New With {.Activo = activo, .AumentaDisminuye = aumentaDisminuye, .CodigoDian = codigoDian}
        'Se ejecuta el llamado
        res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetConceptosNomina", req, Nothing, False)
        'Se consuman los datos
        If res.Resultado = ApiEstado.OK Then
            Dim jdatos = JsonConvert.DeserializeObject(Of List(Of Nominaconceptos))(res.ObjetoRes.ToString)
            If jdatos.Count > 0 Then
                conceptos = jdatos
            End If
        End If
        'Retorno
        Return (res, conceptos)
    End Function
    ''' <summary>
    ''' Posts to SetConceptosNomina, plural, even though a single concept is sent.
    ''' </summary>
    Public Shared Function GuardarConceptoNomina(concepto As Nominaconceptos) As ApiResponse
        Return Api.ApiPOST("/Nomina/SetNomina.asmx/SetConceptosNomina", concepto, Nothing, False)
    End Function

    ''' <summary>
    ''' The id is sent as IdConcepto. As with the other concept deletions, the message is the
    ''' server's DetalleTexto in both cases.
    ''' </summary>
    Public Shared Function EliminarConceptoNomina(idConcepto As Integer) As (ApiResponse, String)
        Dim res As ApiResponse
        Dim mensaje As String = ""
        Dim req = New With {.IdConcepto = idConcepto}
        res = Api.ApiPOST("/Nomina/SetNomina.asmx/EliminarNominaConcepto", req, Nothing, False)
        If res.Resultado = ApiEstado.OK Then
            mensaje = res.DetalleTexto
        Else
            mensaje = res.DetalleTexto
        End If
        Return (res, mensaje)
    End Function

    ''' <summary>
    ''' Posts the employee fund record and returns only the response.
    ''' </summary>
    Public Shared Function GuardarFondoEmpleado(fondoEmpleado As NominaFondoEmpleado) As ApiResponse
        Return Api.ApiPOST("/Nomina/SetNomina.asmx/SetFondoEmpleado", fondoEmpleado, Nothing, False)
    End Function
    ''' <summary>
    ''' Every accounting argument is posted. TipoComprobante goes out under the key TipoComp, and
    ''' all other arguments keep their own names. Empleado is 0 when omitted.
    ''' </summary>
    Public Shared Function GetContabilizacionNomina(IdPeriodo As Integer, Oficina As Integer, CentroCosto As Integer, TipoComprobante As String, IdComprobante As Integer, Detalle As String, Cuenta As String, CuentaCredito As String, Optional Empleado As Long = 0) As (ApiResponse, List(Of MovimientoImportacionNomina))
        Dim res As ApiResponse
        'Datos
        Dim movimientos As New List(Of MovimientoImportacionNomina)
        Dim req = New With {.IdPeriodo = IdPeriodo, .Oficina = Oficina,
                                 .CentroCosto = CentroCosto, .TipoComp = TipoComprobante,
                                 .IdComprobante = IdComprobante, .Detalle = Detalle,
                                 .Cuenta = Cuenta, .CuentaCredito = CuentaCredito, .Empleado = Empleado}
        'Se ejecuta el llamado
        res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetContabilizacionNomina", req, Nothing, False)
        'Se consuman los datos
        If res.Resultado = ApiEstado.OK AndAlso Not IsNothing(res.ObjetoRes) Then
            ' Decoding runs only when ObjetoRes exists, so an OK answer without payload keeps the
            ' empty list.
            movimientos = JsonConvert.DeserializeObject(Of List(Of MovimientoImportacionNomina))(res.ObjetoRes.ToString)
        End If
        'Retorno
        Return (res, movimientos)
    End Function
    ''' <summary>
    ''' Posts to GetNominaBasicoPersonalizado, not to the endpoint the method name suggests.
    ''' empleado is a Long, so Nothing is posted as 0, the same as the omitted liquidacion.
    ''' </summary>
    Public Shared Function GetNominaBasicoConsultaPersonalizado(periodo As Integer, Optional liquidacion As Integer = Nothing, Optional empleado As Long = Nothing) As (ApiResponse, List(Of NominaBasicoConsulta))
        Dim res As ApiResponse
        'Datos
        Dim documentos As New List(Of NominaBasicoConsulta)
        Dim req = New With {.Liquidacion = liquidacion, .Empleado = empleado, .Periodo = periodo}
        'Se ejecuta el llamado
        res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetNominaBasicoPersonalizado", req, Nothing, False)
        'Se consuman los datos
        If res.Resultado = ApiEstado.OK Then
            ' A deserialization error leaves the empty list and turns res into an error, so
            ' unreadable data does not look like a completed call with no rows.
            Try
                documentos = JsonConvert.DeserializeObject(Of List(Of NominaBasicoConsulta))(res.ObjetoRes.ToString)
            Catch ex As Exception
                res = ApiResponse.CreateErrorResponse(ex.Message)
            End Try
        End If
        'Retorno
        Return (res, documentos)
    End Function

    ''' <summary>
    ''' Año and Mes are Strings here, unlike the Integer years used elsewhere in this class.
    ''' incluirCesantiasNoSumadas is a plain Boolean that falls back to False.
    ''' </summary>
    Public Shared Function GetNominaDetallado(Optional periodo As Integer = Nothing, Optional liquidacion As Integer = Nothing, Optional empleado As Long = Nothing, Optional Año As String = "", Optional Mes As String = "", Optional oficina As Integer = Nothing, Optional incluirCesantiasNoSumadas As Boolean = Nothing) As (ApiResponse, List(Of ConsultaNominaDetallado))
        Dim res As ApiResponse
        'Datos
        Dim documentos As New List(Of ConsultaNominaDetallado)
        ' All seven filters are posted on every call, and omitted ones take their declared
        ' defaults.
        Dim req = New With {
            .Liquidacion = liquidacion,
            .Empleado = empleado,
            .Periodo = periodo,
            .Año = Año,
            .Mes = Mes,
            .Oficina = oficina,
            .IncluirCesantiasNoSumadas = incluirCesantiasNoSumadas
        }
        'Se ejecuta el llamado
        res = Api.ApiPOST("/Nomina/GetNomina.asmx/GetNominaDetallado", req, Nothing, False)
        'Se consuman los datos
        If res.Resultado = ApiEstado.OK Then
            ' As above, a deserialization error leaves the empty list with an error res.
            Try
                documentos = JsonConvert.DeserializeObject(Of List(Of ConsultaNominaDetallado))(res.ObjetoRes.ToString)
            Catch ex As Exception
                res = ApiResponse.CreateErrorResponse(ex.Message)
            End Try
        End If
        'Retorno
        Return (res, documentos)
    End Function
End Class
