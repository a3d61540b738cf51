' Wraps accounting web-service endpoints as shared functions of a partial class. Most build a
' request, either an anonymous object or the literal "{}", post it through Api.ApiPOST to a
' GetContabilidad or SetContabilidad .asmx path, and return the ApiResponse, usually in a tuple
' with the payload that Newtonsoft.Json deserializes from ObjetoRes. Most read functions start
' with an empty list or a blank object and replace it only when Resultado is OK and a payload is
' present, so a caller must check the response to tell an empty result from a failure. Save
' functions return the response unchanged, and delete functions pair it with a message text. The
' functions share no state and need no call order; GetCuentaPorCodigoLocal is the one that relies
' on another method, GetPlanDeCuentas, instead of posting itself.
Imports VelraRo
Imports BelneLio

Partial Public Class ApiContabilidad

    ''' <summary>
    ''' Posts the whole GestionCartera as the request body and reads the saved record back from the
    ''' response payload.
    ''' </summary>
    Public Shared Function GuardarGestionCartera(GestionActual As GestionCartera) As (ApiResponse, GestionCartera)
        Dim response As ApiResponse = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetGestioCartera", GestionActual)
        ' Starts as a blank instance, so on a non-OK result the caller gets an empty
        ' GestionCartera next to the response rather than Nothing.
        Dim GC As New GestionCartera
        If response.Resultado = ApiEstado.OK Then
            GC = Newtonsoft.Json.JsonConvert.DeserializeObject(Of GestionCartera)(response.ObjetoRes.ToString)
        End If
        Return (response, GC)
    End Function

    ''' <summary>
    ''' Both the movement count and the balance default to zero when the call fails or returns no
    ''' payload, so a zero count alone does not separate an unused account from an error.
    ''' </summary>
    Public Shared Function CantidadMovimientosSaldosCuenta(CodigoCuenta As String) As (response As ApiResponse, CantidadMov As Long, SaldosCuenta As Decimal)
        Dim request = New With {.Cuenta = CodigoCuenta}
        ' This anonymous object holds the defaults and also serves as the shape template for
        ' DeserializeAnonymousType. The literal 0 types CantidadMov as Integer and 0D types
        ' SaldosCuenta as Decimal, and the Integer is widened to Long only in the returned tuple.
        ' Its members are not declared Key, so they stay writable for the copies below.
        Dim resData = New With {.CantidadMov = 0, .SaldosCuenta = 0D}
        Dim response As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/CantidadMovimientosSaldosCuenta", request)
        If response.Resultado = ApiEstado.OK Then
            If Not IsNothing(response.ObjetoRes) Then
                ' Parses into a new anonymous instance of the same shape. For example, a payload
                ' {"CantidadMov":12,"SaldosCuenta":150.5} gives 12 and 150.5, which are then
                ' copied into resData.
                Dim res = Newtonsoft.Json.JsonConvert.DeserializeAnonymousType(response.ObjetoRes.ToString(), resData)
                resData.CantidadMov = res.CantidadMov
                resData.SaldosCuenta = res.SaldosCuenta
            End If
        End If
        Return (response, resData.CantidadMov, resData.SaldosCuenta)
    End Function

    Public Shared Function GetCuentasContablesBase() As (response As ApiResponse, PlanCuentas As List(Of PlanCuentasBase))
        ' With no filter to send, the body is the literal "{}". The other parameterless endpoints
        ' in this class follow the same pattern.
        Dim response As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetCuentaBase", "{}")
        Dim plan As New List(Of PlanCuentasBase)
        If response.Resultado = ApiEstado.OK Then
            plan = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of PlanCuentasBase))(response.ObjetoRes.ToString())
        End If
        Return (response, plan)
    End Function

    Public Shared Function GetCuentaPorCodigoLocal(codigoCuenta As String) As (response As ApiResponse, PlanCuenta As PlanDeCuentas)
        Dim PlanCuenta As PlanDeCuentas = Nothing
        ' Looks the account up through GetPlanDeCuentas, passing only the code and leaving every
        ' other filter as Nothing or 0. The result tuple is read by position: Item1 is the
        ' response and Item2 is the list.
        Dim resp = ApiContabilidad.GetPlanDeCuentas(codigoCuenta, Nothing, Nothing, Nothing, Nothing, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing)
        If resp.Item1.Resultado = ApiEstado.OK Then
            ' FirstOrDefault takes the first match, or Nothing when the list is empty. A missing
            ' account and a failed call therefore both give a Nothing PlanCuenta, and only
            ' response.Resultado tells them apart.
            PlanCuenta = resp.Item2.FirstOrDefault()
        End If

        Return (resp.Item1, PlanCuenta)
    End Function

    ''' <summary>
    ''' The optional filters are sent exactly as given: Mes and Estado default to 0 and Cuentas to
    ''' Nothing, and the service decides what those defaults select.
    ''' </summary>
    Public Shared Function GetNotasEstadosFinancieros(Optional Cuentas As String = Nothing, Optional Mes As Integer = 0, Optional Estado As Integer = 0) _
                    As (response As ApiResponse, NotasEstadosFinancieros As List(Of NotasEstadosFinancieros))
        Dim request = New With {.Mes = Mes, .Estado = Estado, .Cuentas = Cuentas}
        Dim notas As New List(Of NotasEstadosFinancieros)
        Dim response As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetNotasEstadosFinancierosPorCuentas", request)
        If response.Resultado = ApiEstado.OK Then
            If Not IsNothing(response.ObjetoRes) Then notas = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of NotasEstadosFinancieros))(response.ObjetoRes.ToString())
        End If
        Return (response, notas)
    End Function

    ''' <summary>
    ''' Returns only the count and drops the ApiResponse, so a caller cannot see whether the call
    ''' failed.
    ''' </summary>
    Public Shared Function GetCantidadAdjuntos(documento As Integer) As Integer
        Dim request As Object = New With {
            .Documento = documento
        }

        Dim result = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetCantidadAdjuntos", request)

        Dim cantidadAdjuntos As Integer
        ' Resultado is not checked; whatever ObjetoRes holds goes to Integer.TryParse. A Nothing
        ' result, a missing payload or non-numeric text all leave the count at 0, so "3" gives 3
        ' while "tres" gives 0.
        If result IsNot Nothing Then Integer.TryParse(result.ObjetoRes, cantidadAdjuntos)

        Return cantidadAdjuntos
    End Function

    Public Shared Function RepararSecuencialesComprobantes() As ApiResponse
        ' Starts the repair with an empty "{}" body and hands back the service's response
        ' unchanged.
        Return Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/RepararSecuencialesComprobantes", "{}")
    End Function

    Public Shared Function GetTransaccionesDocumentoContable(Optional secuencial As Integer = 0, Optional tipoComp As String = Nothing, Optional idComp As Integer = 0, Optional numComp As Integer = 0, Optional fechaDesde As Date? = Nothing, Optional fechaHasta As Date? = Nothing, Optional fechaSistema As Boolean? = Nothing) As (response As ApiResponse, transacciones As List(Of DocumentoContabilidadTran))
        ' Every filter is sent, including the defaults: 0 for the integers and Nothing for the
        ' text, the dates and the nullable FechaSistema flag.
        Dim request As Object = New With {
            .Secuencial = secuencial,
            .TipoComprobante = tipoComp,
            .IdComprobante = idComp,
            .NumeroComprobante = numComp,
            .FechaDesde = fechaDesde,
            .FechaHasta = fechaHasta,
            .FechaSistema = fechaSistema
        }

        Dim res As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetTransaccionesDocumentoContable", request)
        Dim data As New List(Of DocumentoContabilidadTran)
        ' The Nothing check comes before Resultado is read, so a missing response gives an empty
        ' list with a Nothing response instead of failing on the member access.
        If Not IsNothing(res) Then
            If res.Resultado = ApiEstado.OK Then
                data = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of DocumentoContabilidadTran))(res.ObjetoRes.ToString())
            End If
        End If

        Return (res, data)
    End Function

    Public Shared Function GetInterfazVentasSiec() As (response As ApiResponse, IntVentasSiec As List(Of InterfazVentas))
        Dim resp As ApiResponse
        resp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetVentasSiec", "{}")

        Dim Vntas As New List(Of InterfazVentas)

        ' The list is replaced only when the result is OK and ObjetoRes is present; otherwise the
        ' caller keeps the empty list created above.
        If resp.Resultado = ApiEstado.OK Then
            If Not IsNothing(resp.ObjetoRes) Then
                Vntas = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of InterfazVentas))(resp.ObjetoRes.ToString())
            End If
        End If
        Return (resp, Vntas)
    End Function

    Public Shared Function GetInterfazRecaudosSiec() As (response As ApiResponse, IntRecaudosSiec As List(Of InterfazRecaudos))
        Dim resp As ApiResponse
        resp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetRecaudosSiec", "{}")

        Dim Recauds As New List(Of InterfazRecaudos)

        ' Same guard as the sales call above: any non-OK result or missing payload leaves Recauds
        ' as an empty list.
        If resp.Resultado = ApiEstado.OK Then
            If Not IsNothing(resp.ObjetoRes) Then
                Recauds = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of InterfazRecaudos))(resp.ObjetoRes.ToString())
            End If
        End If
        Return (resp, Recauds)
    End Function

    Public Shared Function ImportarImpuestosMunicipio(JsonImpuestoMunicipio As String) As (response As ApiResponse, ImpuestosMunicipio As List(Of ImpuestoMunicipio))
        Dim ImpuestoMunicipioRecibidos As New List(Of ImpuestoMunicipio)
        ' The caller supplies the import data as raw JSON text, which travels as a single string
        ' property for the service to parse.
        Dim request = New With {.JsonImpuestoMunicipio = JsonImpuestoMunicipio}
        Dim response As ApiResponse = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/ImportarImpuestosMunicipio", request)
        ' Unlike the Get functions, this does not check Resultado. Any payload that comes back is
        ' deserialized, so the returned list holds whatever rows the service sent, whatever the
        ' status.
        If Not IsNothing(response) Then
            If Not IsNothing(response.ObjetoRes) Then
                ImpuestoMunicipioRecibidos = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of ImpuestoMunicipio))(response.ObjetoRes.ToString)
            End If
        End If
        Return (response, ImpuestoMunicipioRecibidos)
    End Function

    Public Shared Function GuardarImpuestoMunicipio(ImpuestoMunicipio As ImpuestoMunicipio) As ApiResponse
        Dim ListaImpuesto As New List(Of ImpuestoMunicipio)

        ' Wraps the single record under an ImpuestoMunicipio property, the name the request body
        ' is built with.
        Dim request As Object = New With {
            .ImpuestoMunicipio = ImpuestoMunicipio
        }

        Return Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/GuardarImpuestoMunicipio", request)

    End Function

    Public Shared Function GetImpuestosMunicipio(Optional CodMunicipio As String = Nothing) As (response As ApiResponse, ImpuestosMunicipios As List(Of ImpuestoMunicipio))

        ' A CodMunicipio of Nothing is still sent as a property, and the service decides whether
        ' that means no filter.
        Dim request = New With {.CodMunicipio = CodMunicipio}

        Dim ListaImpuestoMunicpio As New List(Of ImpuestoMunicipio)

        Dim response As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetImpuestosMunicipio", request)
        If response.Resultado = ApiEstado.OK Then
            If Not IsNothing(response.ObjetoRes) Then
                ListaImpuestoMunicpio = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of ImpuestoMunicipio))(response.ObjetoRes.ToString)
            End If
        End If

        Return (response, ListaImpuestoMunicpio)
    End Function

    Public Shared Function GetPerfilRetencion(Optional Secuencial As Integer = 0, Optional Vigente As Boolean? = Nothing) As (response As ApiResponse, perfilRetencion As List(Of PerfilRetencion))

        ' Vigente is a nullable Boolean, so the request can carry True, False or no value.
        ' Secuencial defaults to 0.
        Dim request = New With {.Secuencial = Secuencial, .Vigente = Vigente}

        Dim ListaPerfilRet As New List(Of PerfilRetencion)

        Dim response As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetPerfilRetencion", request)
        If response.Resultado = ApiEstado.OK Then
            If Not IsNothing(response.ObjetoRes) Then
                ListaPerfilRet = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of PerfilRetencion))(response.ObjetoRes.ToString)
            End If
        End If

        Return (response, ListaPerfilRet)
    End Function

    Public Shared Function GetPerfilRetencionConfig(Optional PerfilRetencion As Integer = 0) As (response As ApiResponse, perfilRetencionConfig As List(Of PerfilRetencionConfiguracion))

        ' PerfilRetencion defaults to 0 and is sent as is to select the configuration rows.
        Dim request = New With {.PerfilRetencion = PerfilRetencion}

        Dim ListaPerfilRetConfig As New List(Of PerfilRetencionConfiguracion)

        Dim response As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetPerfilRetencionConfig", request)
        If response.Resultado = ApiEstado.OK Then
            If Not IsNothing(response.ObjetoRes) Then
                ListaPerfilRetConfig = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of PerfilRetencionConfiguracion))(response.ObjetoRes.ToString)
            End If
        End If

        Return (response, ListaPerfilRetConfig)
    End Function

    Public Shared Function GuardarPerfilRetencion(perfilRetencion As PerfilRetencion) As ApiResponse
        ' The profile is wrapped under a PerfilRetencion property, and the service's response is
        ' returned unchanged to the caller.
        Dim request = New With {.PerfilRetencion = perfilRetencion}
        Return Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/GuardarPerfilRetencion", request)
    End Function


    Public Shared Function GuardarPerfilRetencionConfig(perfilRetencionConfig As PerfilRetencionConfiguracion) As ApiResponse
        ' The configuration is wrapped under a PerfilRetencionConfig property, which differs from
        ' the parameter's type name.
        Dim request = New With {.PerfilRetencionConfig = perfilRetencionConfig}
        Return Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/GuardarPerfilRetencionConfig", request)
    End Function

    Public Shared Function EliminarPerfilRetencion(codPerfilRetencion As Integer) As (response As ApiResponse, msgRes As String)
        Dim request = New With {.CodPerfilRetencion = codPerfilRetencion}
        Dim res = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/EliminarPerfilRetencion", request)
        Dim msg As String = ""
        ' Builds a message for display: a fixed confirmation text on OK, or otherwise the
        ' service's DetalleTexto. EliminarMatrizRetencion and EliminarPerfilRetencionConfig use
        ' the same pattern.
        If res.Resultado = ApiEstado.OK Then
            msg = "Perfil de retencion eliminado correctamente"
        Else
            msg = res.DetalleTexto
        End If
        Return (res, msg)
    End Function

    Public Shared Function GetMatrizRetencion(Optional TipoRetencion As Integer = 0) As (response As ApiResponse, matrizRetencion As List(Of MatrizRetencion))
        ' TipoRetencion defaults to 0 and is sent unchanged as the only filter for the matrix
        ' rules.
        Dim request = New With {.TipoRetencion = TipoRetencion}
        Dim ListaMatrizRet As New List(Of MatrizRetencion)

        Dim response As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetMatrizRetencion", request)
        If response.Resultado = ApiEstado.OK Then
            If Not IsNothing(response.ObjetoRes) Then
                ListaMatrizRet = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of MatrizRetencion))(response.ObjetoRes.ToString)
            End If
        End If

        Return (response, ListaMatrizRet)
    End Function

    Public Shared Function GuardarMatrizRetencion(matrizRetencion As MatrizRetencion) As ApiResponse
        ' Wraps one matrix rule under a MatrizRetencion property; the response is returned as is.
        Dim request = New With {.MatrizRetencion = matrizRetencion}
        Return Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/GuardarMatrizRetencion", request)
    End Function

    Public Shared Function EliminarMatrizRetencion(codMatrizRetencion As Integer) As (response As ApiResponse, msgRes As String)
        Dim request = New With {.CodMatrizRetencion = codMatrizRetencion}
        Dim res = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/EliminarMatrizRetencion", request)
        Dim msg As String = ""
        If res.Resultado = ApiEstado.OK Then
            msg = "Regla de la matriz de retenciones eliminada correctamente"
        Else
            msg = res.DetalleTexto
        End If
        Return (res, msg)
    End Function

    ''' <summary>
    ''' Removes a rule of the withholding matrix, recording the reason given.
    ''' </summary>
    Public Shared Function QuitarMatrizRetencion(cod As Integer, motivo As String) As (response As ApiResponse, msgRes As String)
        ' Sends the motivo together with the rule code in one body.
        Dim request = New With {.CodMatrizRetencion = cod, .Motivo = motivo}
        Dim res = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/QuitarMatrizRetencion", request)
        ' Unlike the Eliminar functions, this returns DetalleTexto as the message whatever the
        ' result, so on success the text is whatever the service supplies.
        Return (res, res.DetalleTexto)
    End Function

    Public Shared Function EliminarPerfilRetencionConfig(codPerfilRetencionConfig As Integer) As (response As ApiResponse, msgRes As String)
        Dim request = New With {.CodPerfilRetencionConfig = codPerfilRetencionConfig}
        Dim res = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/EliminarPerfilRetencionConfig", request)
        Dim msg As String = ""
        If res.Resultado = ApiEstado.OK Then
            msg = "Configuracion del perfil eliminada correctamente"
        Else
            msg = res.DetalleTexto
        End If
        Return (res, msg)
    End Function

    Public Shared Function ImportarImpuestosOtros(JsonImpuestoOtros As String) As (response As ApiResponse, DatosImportar As List(Of DatosImportarImpuestoOtros))
        Dim ImpuestoOtrosRecibidos As New List(Of DatosImportarImpuestoOtros)
        ' Follows the same flow as ImportarImpuestosMunicipio: the JSON text goes in and a
        ' DatosImportarImpuestoOtros list comes back.
        Dim request = New With {.JsonImpuestoOtros = JsonImpuestoOtros}
        Dim response As ApiResponse = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/ImportarImpuestosOtros", request)
        ' Resultado is not checked here either: any payload present is deserialized, whatever the
        ' status.
        If Not IsNothing(response) Then
            If Not IsNothing(response.ObjetoRes) Then
                ImpuestoOtrosRecibidos = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of DatosImportarImpuestoOtros))(response.ObjetoRes.ToString)
            End If
        End If
        Return (response, ImpuestoOtrosRecibidos)
    End Function

    Public Shared Function GuardarImpuestoOtros(ImpuestoOtros As ImpuestoOtros) As ApiResponse

        ' Wraps the record under an ImpuestoOtros property and returns the response without
        ' further checks.
        Dim request As Object = New With {
            .ImpuestoOtros = ImpuestoOtros
        }

        Return Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/GuardarImpuestoOtros", request)

    End Function


    Public Shared Function GetImpuestosOtros(Optional Tabla As String = Nothing) As (response As ApiResponse, ImpuestosOtros As List(Of ImpuestoOtros))
        ' Tabla defaults to Nothing and is always sent as the only filter.
        Dim request = New With {.Tabla = Tabla}
        Dim ListaImpuestoOtros As New List(Of ImpuestoOtros)
        Dim response As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetImpuestosOtros", request)
        If response.Resultado = ApiEstado.OK Then
            If Not IsNothing(response.ObjetoRes) Then
                ListaImpuestoOtros = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of ImpuestoOtros))(response.ObjetoRes.ToString)
            End If
        End If
        Return (response, ListaImpuestoOtros)
    End Function

    Public Shared Function GuardarDeterioroParametros(deterioroConfig As DeterioroConfig) As ApiResponse
        Dim request As Object = New With {
            .DeterioroConfig = deterioroConfig
        }

        ' The configuration is wrapped under a DeterioroConfig property for the
        ' GuardarDeterioConfig endpoint.
        Return Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/GuardarDeterioConfig", request)
    End Function

    Public Shared Function GuardarDeterioroRango(deterioroRango As DeterioroRangos) As ApiResponse
        ' The range is wrapped under a DeterioroRango property and the response is passed straight
        ' back.
        Dim request As Object = New With {
            .DeterioroRango = deterioroRango
        }

        Return Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/GuardarDeterioroRango", request)
    End Function

    Public Shared Function GetConfiguracionDeterioro() As (response As ApiResponse, DeterioroConfig As List(Of DeterioroConfig))
        Dim Config As New List(Of DeterioroConfig)

        ' Posts "{}" and returns an empty list unless the result is OK with a payload; the range
        ' and summary readers below follow the same pattern.
        Dim Response As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetConfiguracionDeterioro", "{}")
        If Response.Resultado = ApiEstado.OK Then
            If Not IsNothing(Response.ObjetoRes) Then Config = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of DeterioroConfig))(Response.ObjetoRes.ToString)
        End If
        Return (Response, Config)
    End Function

    Public Shared Function GetDeterioroRangos() As (response As ApiResponse, DeterioroRango As List(Of DeterioroRangos))
        Dim rango As New List(Of DeterioroRangos)

        Dim Response As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetDeterioroRango", "{}")
        If Response.Resultado = ApiEstado.OK Then
            If Not IsNothing(Response.ObjetoRes) Then rango = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of DeterioroRangos))(Response.ObjetoRes.ToString)
        End If
        Return (Response, rango)
    End Function


    Public Shared Function GetDeterioroCarteraResumen() As (response As ApiResponse, ResuDeterioCartera As List(Of DeterioroCarteraResumen))
        Dim resuDeterioCartera = New List(Of DeterioroCarteraResumen)
        ' Calls GetResumenDeterioroPorCuentaRango. The summary rows share their type with the
        ' result of ContabilizarDeterioroCartera, so both can feed the same display.
        Dim Response As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetResumenDeterioroPorCuentaRango", "{}")
        If Response.Resultado = ApiEstado.OK Then
            If Not IsNothing(Response.ObjetoRes) Then resuDeterioCartera = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of DeterioroCarteraResumen))(Response.ObjetoRes.ToString)
        End If
        Return (Response, resuDeterioCartera)
    End Function

    Public Shared Function ContabilizarDeterioroCartera(FechaCorte As Date, TipoComp As String, IdComp As Integer, Oficina As Integer, Usuario As String, SoloSimular As Boolean) As (response As ApiResponse, ResuDeterioCartera As List(Of DeterioroCarteraResumen))
        ' All six values are required and sent together. SoloSimular is passed through as a plain
        ' flag, and the service alone decides what a simulation returns.
        Dim request As Object = New With {
             .FechaCorte = FechaCorte,
             .TipoComp = TipoComp,
             .IdComp = IdComp,
             .Oficina = Oficina,
             .Usuario = Usuario,
             .SoloSimular = SoloSimular
         }

        Dim res As ApiResponse = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/ContabilizarDeterioroCartera", request)
        Dim data As New List(Of DeterioroCarteraResumen)
        ' On OK with a payload, the summary list replaces the empty one; any other outcome returns
        ' an empty list with the response.
        If res.Resultado = ApiEstado.OK Then
            If Not IsNothing(res.ObjetoRes) Then data = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of DeterioroCarteraResumen))(res.ObjetoRes.ToString)
        End If

        Return (res, data)
    End Function

    Public Shared Function GetReporteDeterioroPorConfiguracion(Sucursal As Integer, Configuracion As Integer, FechaCorte As Date) As (response As ApiResponse, DTDeterio As DataTable)
        Dim request As Object = New With {.Sucursal = Sucursal, .Configuracion = Configuracion, .FechaCorte = FechaCorte}
        Dim dt As New DataTable

        Dim result = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetReporteDeterioroPorConfiguracion", request)
        If result.Resultado = ApiEstado.OK Then
            If Not IsNothing(result.ObjetoRes) Then
                ' Deserializes straight into a DataTable. Newtonsoft's DataTable converter builds
                ' the columns from the JSON array's rows, so the columns depend entirely on the
                ' payload. On failure the caller gets an empty DataTable with no columns.
                dt = Newtonsoft.Json.JsonConvert.DeserializeObject(Of DataTable)(result.ObjetoRes.ToString)
            End If
        End If
        Return (result, dt)
    End Function

End Class
