' Client-side wrappers for the treasury remote calls: each shared method builds a request body,
' sends it through Api.ApiPOST to a GetTesoreria or SetTesoreria path, and returns the resulting
' ApiResponse. Read methods pair that response with objects deserialized by Newtonsoft.Json. The
' list-returning methods start from an empty list, so a reply whose Resultado is not ApiEstado.OK
' gives back an empty collection rather than Nothing. The payload comes in two shapes: some
' methods read ObjetoRes as a bare JSON array, while others parse it as an object and take its
' Data member. The class holds no fields, so the methods can be called in any order.
Imports VelraRo
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports GarroRa
Imports BelneLio
Imports System.Resources

Public Class ApiTesoreria
    ''' <summary>
    ''' Every member that does work is Shared, so instances created through this constructor carry
    ''' no data.
    ''' </summary>
    Public Sub New()
    End Sub

    'Traer las cuentas bancarias específicas
    Public Shared Function GetCuentasBancariasEspecificas() As (ApiResponse, List(Of CuentaBancariaDTO))
        Dim res As New ApiResponse
        Dim CuentasBancarias As New List(Of CuentaBancariaDTO)

        ' Reads that take no filters send the literal string "{}" as the body rather than an
        ' object.
        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetCuentaBancariaEspecifico", "{}")

        ' If Resultado is not OK, the list created above is returned unchanged, so a failed call
        ' yields (res, empty list) and callers never receive a Nothing list from this path.
        If res.Resultado = ApiEstado.OK Then
            ' This is the direct pattern, and ObjetoRes must render as a JSON array. For example,
            ' "[{...},{...}]" gives two items and "[]" gives an empty list. ToString is called
            ' without a check, so an OK reply must carry a payload.
            CuentasBancarias = JsonConvert.DeserializeObject(Of List(Of CuentaBancariaDTO))(res.ObjetoRes.ToString())
        End If

        Return (res, CuentasBancarias)
    End Function

    'traer la lista de clientes específicos
    Public Shared Function GetClientesEspecificos() As (ApiResponse, List(Of Cliente))
        Dim res As New ApiResponse
        Dim Clientes As New List(Of Cliente)

        ' This call has the same shape as GetCuentasBancariasEspecificas, but the array elements
        ' are deserialized as Cliente.
        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetClientesEspecificos", "{}")

        If res.Resultado = ApiEstado.OK Then
            Clientes = JsonConvert.DeserializeObject(Of List(Of Cliente))(res.ObjetoRes.ToString())
        End If

        Return (res, Clientes)
    End Function

    'Traer la lista de bancos
    Public Shared Function GetBancos() As (ApiResponse, List(Of Banco))
        Dim res As New ApiResponse
        Dim Bancos As New List(Of Banco)

        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetBancos", "{}")

        If res.Resultado = ApiEstado.OK Then
            ' The direct pattern reads the payload as a bare array of Banco. An object-shaped
            ' payload with a Data member would not deserialize here.
            Bancos = JsonConvert.DeserializeObject(Of List(Of Banco))(res.ObjetoRes.ToString())
        End If

        Return (res, Bancos)
    End Function

    'Guardar Chequera
    Public Shared Function SetChequeras(chequera As Chequera) As ApiResponse
        Dim res As New ApiResponse
        ' New With {chequera} takes its member name from the parameter, so the body has one member
        ' called chequera that holds the object. Renaming the parameter renames that member.
        Dim body = New With {chequera}
        res = Api.ApiPOST("/Tesoreria/SetTesoreria.asmx/SetChequeras", body)
        ' Estado is set as a text flag next to Resultado, so callers that test Estado after this
        ' method see "OK" or "ERROR".
        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If
        Return res
    End Function

    'Traer la chequera específica
    Public Shared Function GetChequeraEspecifica() As (ApiResponse, List(Of ChequeraDTO))
        Dim res As New ApiResponse
        Dim Chequeras As New List(Of ChequeraDTO)


        ' The path ends in GetChequeraEspecifico and the elements are ChequeraDTO, the same
        ' element type that GetChequeraPorCuenta returns.
        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetChequeraEspecifico", "{}")

        If res.Resultado = ApiEstado.OK Then
            Chequeras = JsonConvert.DeserializeObject(Of List(Of ChequeraDTO))(res.ObjetoRes.ToString())
        End If

        Return (res, Chequeras)
    End Function

    ''' <summary>
    ''' Unlike SetChequeras, this method posts the Banco itself as the body with no wrapper member.
    ''' It turns the outcome into a message: a fixed success text on OK, otherwise the text from
    ''' DetalleTexto. Estado is not changed here.
    ''' </summary>
    Public Shared Function GuardarBanco(BancoActual As Banco) As (ApiResponse, String)
        Dim res As New ApiResponse
        Dim msg As String = ""

        'Se ejecuta el api y se guarda en res
        res = Api.ApiPOST("/Tesoreria/SetTesoreria.asmx/SetBanco", BancoActual)

        'Segun la respuesta se arma mensaje
        If res.Resultado = ApiEstado.OK Then
            msg = "Banco guardado correctamente"
        Else
            msg = res.DetalleTexto()
        End If

        Return (res, msg)

    End Function

    ''' <summary>
    ''' Follows the same flow as GuardarBanco. The CuentaBancaria is posted unwrapped, and the
    ''' returned string is either the success text or the text from DetalleTexto.
    ''' </summary>
    Public Shared Function GuardarCuentaBancaria(CuentaBancariaActual As CuentaBancaria) As (ApiResponse, String)
        Dim res As New ApiResponse
        Dim msg As String = ""

        'Se ejecuta el api y se guarda en res
        res = Api.ApiPOST("/Tesoreria/SetTesoreria.asmx/SetCuentaBancaria", CuentaBancariaActual)

        'Segun la respuesta se arma mensaje
        If res.Resultado = ApiEstado.OK Then
            msg = "Cuenta bancaria guardada correctamente"
        Else
            msg = res.DetalleTexto()
        End If

        Return (res, msg)

    End Function

    ''' <summary>
    ''' Reads PlanDeCuentas from a bare array, whereas GetCuentasContables reads the same element
    ''' type from a Data member. The two calls therefore expect differently shaped payloads.
    ''' </summary>
    Public Shared Function GetCuentasContablesEspecificas() As (ApiResponse, List(Of PlanDeCuentas))
        Dim res As New ApiResponse
        Dim CuentasContables As New List(Of PlanDeCuentas)

        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetCuentasContablesEspecificas", "{}")

        If res.Resultado = ApiEstado.OK Then
            CuentasContables = JsonConvert.DeserializeObject(Of List(Of PlanDeCuentas))(res.ObjetoRes.ToString())
        End If

        Return (res, CuentasContables)
    End Function

    Public Shared Function GetCuentaBancariaVista() As (ApiResponse, List(Of CuentaBancariaVista))
        Dim res As New ApiResponse
        Dim Cuentas As New List(Of CuentaBancariaVista)


        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetCuentaBancariaVista", "{}")

        If res.Resultado = ApiEstado.OK Then
            ' The raw JSON is kept in a local so it can be written to standard output before it is
            ' deserialized.
            Dim respuestaJson = res.ObjetoRes.ToString()
            Console.WriteLine(respuestaJson)
            Cuentas = JsonConvert.DeserializeObject(Of List(Of CuentaBancariaVista))(respuestaJson)
        End If

        Return (res, Cuentas)
    End Function

    Public Shared Function GetChequeras() As (ApiResponse, List(Of Chequera))
        Dim res As New ApiResponse
        Dim Chequeras As New List(Of Chequera)

        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetChequeras", "{}")

        If res.Resultado = ApiEstado.OK Then
            Chequeras = JsonConvert.DeserializeObject(Of List(Of Chequera))(res.ObjetoRes.ToString())
        End If

        Return (res, Chequeras)
    End Function

    ''' <summary>
    ''' Returns ChequeraCuentas items for one account number, while GetChequeras returns every
    ''' Chequera without a filter.
    ''' </summary>
    Public Shared Function GetChequerasCuentas(Optional numCuenta As String = "") As (ApiResponse, List(Of ChequeraCuentas))
        ' numCuenta defaults to an empty string, and the body carries a numCuenta member even when
        ' it is empty. That member name is inferred from the parameter.
        Dim bodyDTO = New With {numCuenta}
        Dim res As ApiResponse = New ApiResponse()
        Dim Chequeras As New List(Of ChequeraCuentas)

        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetChequerasCuentas", bodyDTO)

        If res.Resultado = ApiEstado.OK Then
            Dim JsonRes = res.ObjetoRes.ToString()
            Console.WriteLine(JsonRes)
            Chequeras = JsonConvert.DeserializeObject(Of List(Of ChequeraCuentas))(JsonRes)
        End If

        Return (res, Chequeras)
    End Function

    Public Shared Function GetChequeraPorCuenta(Optional numCuenta As String = "") As (ApiResponse, List(Of ChequeraDTO))
        ' Writes the account number to standard output on entry, before any request is made.
        Console.WriteLine(">>> Entró a ApiTesoreria.GetChequeraPorCuenta con cuenta: " & numCuenta)
        Dim bodyDTO = New With {numCuenta}
        Dim res As ApiResponse = New ApiResponse()
        Dim Chequeras As New List(Of ChequeraDTO)

        ' The body shape matches GetChequerasCuentas, a single numCuenta member, but this path
        ' returns ChequeraDTO elements.
        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetChequerasPorCuenta", bodyDTO)

        If res.Resultado = ApiEstado.OK Then
            Dim JsonRes = res.ObjetoRes.ToString()
            Console.WriteLine(JsonRes)
            Chequeras = JsonConvert.DeserializeObject(Of List(Of ChequeraDTO))(JsonRes)
        End If

        Return (res, Chequeras)
    End Function

    Public Shared Function EliminarBanco(numBanco As Integer) As (ApiResponse, String)
        ' The member name is given explicitly as NumBanco, so the body key does not follow the
        ' parameter name. EliminarChequera and EliminarCuentaBancaria instead infer lowercase
        ' names from their parameters.
        Dim bodyDTO = New With {.NumBanco = numBanco}
        ' msg is left unassigned here because both branches below assign it before the return.
        Dim msg As String
        'Se ejecuta el api y se guarda en res
        Dim res = Api.ApiPOST("/Tesoreria/SetTesoreria.asmx/EliminarBanco", bodyDTO)

        'Segun la respuesta se arma mensaje
        If res.Resultado = ApiEstado.OK Then
            msg = "Banco eliminado correctamente"
        Else
            msg = res.DetalleTexto()
        End If

        Return (res, msg)
    End Function

    Public Shared Function EliminarChequera(codChequera As Short) As (ApiResponse, String)
        ' codChequera is a Short, and the inferred member name is codChequera.
        Dim bodyDTO = New With {codChequera}
        Dim msg As String

        ' Se ejecuta el endpoint con el cuerpo encapsulado y se guarda en res
        Dim res = Api.ApiPOST("/Tesoreria/SetTesoreria.asmx/EliminarChequera", bodyDTO)

        ' Segun la respuesta se arma mensaje
        If res.Resultado = ApiEstado.OK Then
            msg = "Chequera eliminada correctamente"
        Else
            msg = res.DetalleTexto()
        End If

        Return (res, msg)
    End Function

    Public Shared Function EliminarCuentaBancaria(numCuenta As String) As (ApiResponse, String)
        ' The account is identified by its number as a string. The wrapper member is numCuenta,
        ' the same name the chequera reads send.
        Dim bodyDTO = New With {numCuenta}
        Dim msg As String

        ' Se ejecuta el endpoint con el cuerpo encapsulado y se guarda en res
        Dim res = Api.ApiPOST("/Tesoreria/SetTesoreria.asmx/EliminarCuentaBancaria", bodyDTO)

        ' Segun la respuesta se arma mensaje
        If res.Resultado = ApiEstado.OK Then
            msg = "Cuenta Bancaria eliminada correctamente"
        Else
            msg = res.DetalleTexto()
        End If

        Return (res, msg)
    End Function

    ''' <summary>
    ''' concepto is sent unchanged as the body, so the caller must supply the complete JSON text the
    ''' endpoint expects. This method adds no wrapper.
    ''' </summary>
    Public Shared Function SetInsertarConcepto(concepto As String) As ApiResponse
        Dim res As New ApiResponse
        res = Api.ApiPOST("/Tesoreria/SetTesoreria.asmx/GuardarConceptoTesoreria", concepto)

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return res
    End Function

    ''' <summary>
    ''' Uses the direct array pattern and also stamps Estado. That combination differs from the
    ''' other direct readers, which leave Estado untouched.
    ''' </summary>
    Public Shared Function CargarEmpresas() As (ApiResponse, List(Of Empresa))
        Dim res As New ApiResponse
        Dim Empresas As New List(Of Empresa)

        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetEmpresas", "{}")

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
            Empresas = JsonConvert.DeserializeObject(Of List(Of Empresa))(res.ObjetoRes.ToString())
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return (res, Empresas)
    End Function

    Public Shared Function CargarOficinas() As (ApiResponse, List(Of Oficina))
        Dim res As New ApiResponse
        Dim Oficinas As New List(Of Oficina)


        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetOficinas", "{}")

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
            ' This is the Data pattern. ObjetoRes must render as a JSON object whose Data member
            ' is an array. For example, {"Data":[{...},{...}]} gives two Oficina items. A bare
            ' array makes JObject.Parse throw, and without a Data member ToObject has nothing to
            ' convert.
            Oficinas = JObject.Parse(res.ObjetoRes.ToString())("Data").ToObject(Of List(Of Oficina))()
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return (res, Oficinas)
    End Function

    Public Shared Function CargarTiposComprobante() As (ApiResponse, List(Of ComprobanteTipo))
        Dim res As New ApiResponse
        Dim ComprobanteTipos As New List(Of ComprobanteTipo)


        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetTiposComprobante", "{}")

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
            ' The same Data pattern yields ComprobanteTipo items.
            ComprobanteTipos = JObject.Parse(res.ObjetoRes.ToString())("Data").ToObject(Of List(Of ComprobanteTipo))()
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return (res, ComprobanteTipos)
    End Function

    Public Shared Function SetActualizarConcepto(concepto As String) As ApiResponse
        Dim res As New ApiResponse
        ' Like SetInsertarConcepto, this method passes the caller's JSON string through unchanged,
        ' but sends it to the update endpoint.
        res = Api.ApiPOST("/Tesoreria/SetTesoreria.asmx/ActualizarConceptoTesoreria", concepto)

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return res
    End Function

    Public Shared Function CargarConsecutivos() As (ApiResponse, List(Of Consecutivos))
        Dim res As New ApiResponse
        Dim Consecutivos As New List(Of Consecutivos)


        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetConsecutivos", "{}")

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
            Consecutivos = JObject.Parse(res.ObjetoRes.ToString())("Data").ToObject(Of List(Of Consecutivos))()
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return (res, Consecutivos)
    End Function

    Public Shared Function SetEliminarConcepto(json As String) As ApiResponse
        Dim res As New ApiResponse
        ' The caller builds the JSON for the deletion. Nothing here checks which concept it names.
        res = Api.ApiPOST("/Tesoreria/SetTesoreria.asmx/EliminarConceptoTesoreria", json)
        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return res
    End Function

    Public Shared Function GuardarConfigTipoDoc(ConTipoDoc As ConfigTipoDoc) As ApiResponse
        Dim res As New ApiResponse
        ' The wrapper member is named explicitly as ConfigTipoDoc. ActualizarConfigTipoDoc builds
        ' the identical shape, so inserts and updates send the same structure to different paths.
        Dim Obj = New With {.ConfigTipoDoc = ConTipoDoc}
        res = Api.ApiPOST("/Tesoreria/SetTesoreria.asmx/SetConfigTipoDoc", Obj)

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return res
    End Function

    Public Shared Function GetConceptos() As (ApiResponse, List(Of ConceptoTesoreria))

        Dim res As ApiResponse = New ApiResponse()
        Dim ConceptTesor As New List(Of ConceptoTesoreria)

        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetConceptos", "{}")

        ' AndAlso short-circuits, so Resultado is never read on a Nothing res. An OK reply with no
        ' payload still returns the empty list instead of failing on ToString.
        If res IsNot Nothing AndAlso res.Resultado = ApiEstado.OK AndAlso res.ObjetoRes IsNot Nothing Then
            ConceptTesor = JsonConvert.DeserializeObject(Of List(Of ConceptoTesoreria))(res.ObjetoRes.ToString())
        End If

        Return (res, ConceptTesor)
    End Function

    Public Shared Function GetConfigsTipoDoc() As (ApiResponse, List(Of ConfigTipoDoc))
        Dim res As New ApiResponse
        Dim ConfigTipoDoc As New List(Of ConfigTipoDoc)


        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetConfigTipoDoc", "{}")

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
            ConfigTipoDoc = JObject.Parse(res.ObjetoRes.ToString())("Data").ToObject(Of List(Of ConfigTipoDoc))()
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return (res, ConfigTipoDoc)
    End Function

    ''' <summary>
    ''' Reads the Data member into ConfigTipoDoc items, the same element type that GetConfigsTipoDoc
    ''' returns, from the GetConsultaCartera path.
    ''' </summary>
    Public Shared Function GetConsultaCartera() As (ApiResponse, List(Of ConfigTipoDoc))
        Dim res As New ApiResponse
        Dim ConfigTipoDoc As New List(Of ConfigTipoDoc)


        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetConsultaCartera", "{}")

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
            ConfigTipoDoc = JObject.Parse(res.ObjetoRes.ToString())("Data").ToObject(Of List(Of ConfigTipoDoc))()
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return (res, ConfigTipoDoc)
    End Function

    Public Shared Function SetInsertarFormaPago(formaPago As String) As ApiResponse
        Dim res As New ApiResponse
        res = Api.ApiPOST("/Tesoreria/SetTesoreria.asmx/GuardarFormaPagoTesoreria", formaPago)

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return res
    End Function

    Public Shared Function ActualizarConfigTipoDoc(ConTipoDoc As ConfigTipoDoc) As ApiResponse
        Dim res As New ApiResponse
        Dim Obj = New With {.ConfigTipoDoc = ConTipoDoc}
        res = Api.ApiPOST("/Tesoreria/SetTesoreria.asmx/ActualizarConfigTipoDoc", Obj)
        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return res
    End Function

    Public Shared Function GetConfigTipoDocOficina(body As String) As (ApiResponse, List(Of ConfigTipoDocOficina))
        Dim res As New ApiResponse
        Dim ConfigTipoDoc As New List(Of ConfigTipoDocOficina)


        ' body is a caller-built JSON string that is sent unchanged. Any filter it holds is
        ' defined by the caller.
        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetConfigTipoDocumentoOficina", body)

        If res.Resultado = ApiEstado.OK Then

            ' An OK reply with no payload is mapped to a fresh empty list rather than calling
            ' ToString on Nothing. A non-OK reply returns the initial empty list.
            If res.ObjetoRes Is Nothing Then
                ConfigTipoDoc = New List(Of ConfigTipoDocOficina)()
            Else
                ConfigTipoDoc = JsonConvert.DeserializeObject(Of List(Of ConfigTipoDocOficina))(res.ObjetoRes.ToString())
            End If
        End If

        Return (res, ConfigTipoDoc)

    End Function

    ''' <summary>
    ''' Searches treasury documents. The body is a ready-made JSON string of filters built by the
    ''' caller; an OK reply without payload gives an empty list.
    ''' </summary>
    Public Shared Function ConsultarDocTesoreria(body As String) As (ApiResponse, List(Of DocumentoTesoreria))
        Dim documentos As New List(Of DocumentoTesoreria)

        Dim res As ApiResponse = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/ConsultarDocTesoreria", body)

        If res.Resultado = ApiEstado.OK AndAlso res.ObjetoRes IsNot Nothing Then
            documentos = JsonConvert.DeserializeObject(Of List(Of DocumentoTesoreria))(res.ObjetoRes.ToString())
        End If

        Return (res, documentos)
    End Function

    Public Shared Function GetFormasPagoTesoreria() As (ApiResponse, List(Of FormasPagoTesoreria))

        Dim res As ApiResponse = New ApiResponse()
        Dim ConceptTesor As New List(Of FormasPagoTesoreria)

        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetFormasPagoTesoreria", "{}")

        ' Guards exactly as GetConceptos does: a Nothing response, a non-OK result or a missing
        ' payload each leave the list empty.
        If res IsNot Nothing AndAlso res.Resultado = ApiEstado.OK AndAlso res.ObjetoRes IsNot Nothing Then
            ConceptTesor = JsonConvert.DeserializeObject(Of List(Of FormasPagoTesoreria))(res.ObjetoRes.ToString())
        End If

        Return (res, ConceptTesor)
    End Function

    Public Shared Function GetCuentasContables() As (ApiResponse, List(Of PlanDeCuentas))
        Dim res As New ApiResponse
        Dim PlanDeCuentas As New List(Of PlanDeCuentas)


        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetCuentasContables", "{}")

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
            ' The Data pattern is used here, unlike GetCuentasContablesEspecificas, so this
            ' endpoint's payload must be an object with a Data array.
            PlanDeCuentas = JObject.Parse(res.ObjetoRes.ToString())("Data").ToObject(Of List(Of PlanDeCuentas))()
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return (res, PlanDeCuentas)
    End Function

    Public Shared Function SetActualizarFormaPago(formaPago As String) As ApiResponse
        Dim res As New ApiResponse
        ' The form of payment arrives as a ready JSON string. Insert, update and delete each use a
        ' separate path with the same pass-through body.
        res = Api.ApiPOST("/Tesoreria/SetTesoreria.asmx/ActualizarFormaPagoTesoreria", formaPago)

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return res
    End Function

    Public Shared Function GuardarCuentasBancarias(CtaBancaria As CuentasBancarias) As ApiResponse
        Dim res As New ApiResponse
        ' The wrapper member is named explicitly as CuentaBancaria. ActualizarCuentasBancarias
        ' wraps the same way, so both paths receive an identical structure.
        Dim body = New With {.CuentaBancaria = CtaBancaria}
        res = Api.ApiPOST("/Tesoreria/SetTesoreria.asmx/SetCuentasBancarias", body)

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return res
    End Function

    Public Shared Function SetEliminarFormaPago(json As String) As ApiResponse
        Dim res As New ApiResponse
        res = Api.ApiPOST("/Tesoreria/SetTesoreria.asmx/EliminarFormaPagoTesoreria", json)
        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return res
    End Function

    Public Shared Function ActualizarCuentasBancarias(CtaBancaria As CuentasBancarias) As ApiResponse
        Dim res As New ApiResponse
        Dim bodyCuentas = New With {.CuentaBancaria = CtaBancaria}
        res = Api.ApiPOST("/Tesoreria/SetTesoreria.asmx/ActualizarCuentasBancarias", bodyCuentas)

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return res
    End Function

    Public Shared Function CargarTiposComprobantePresupuestales() As (ApiResponse, List(Of TipoDocumentoPresupuesto))
        Dim res As New ApiResponse
        Dim TiposComprobante As New List(Of TipoDocumentoPresupuesto)

        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetTiposComprobantePresupuesto", "{}")

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
            ' Data pattern with TipoDocumentoPresupuesto elements, read from the
            ' GetTiposComprobantePresupuesto path.
            TiposComprobante = JObject.Parse(res.ObjetoRes.ToString())("Data").ToObject(Of List(Of TipoDocumentoPresupuesto))()
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return (res, TiposComprobante)
    End Function

    Public Shared Function CargarTiposDocumento() As (ApiResponse, List(Of TipoDocumento))
        Dim res As New ApiResponse
        Dim TiposDocumento As New List(Of TipoDocumento)


        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetTiposDocumento", "{}")

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
            TiposDocumento = JObject.Parse(res.ObjetoRes.ToString())("Data").ToObject(Of List(Of TipoDocumento))()
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return (res, TiposDocumento)
    End Function

    Public Shared Function EliminarConfigTipoDoc(ConTipoDoc As ConfigTipoDoc) As ApiResponse
        Dim res As New ApiResponse
        ' Only the identifier is sent. ConTipoDoc must not be Nothing, because its IdConfigTipoDoc
        ' is read before the call is made.
        Dim Obj = New With {.IdConfigTipoDoc = ConTipoDoc.IdConfigTipoDoc}
        res = Api.ApiPOST("/Tesoreria/SetTesoreria.asmx/EliminarConfigTipoDoc", Obj)

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return res
    End Function
    Public Shared Function SetInsertarDocumentoTesoreria(documento As List(Of DocumentoTesoreria)) As ApiResponse
        Dim res As New ApiResponse
        ' The whole list goes under one member named documentos, so any number of documents is
        ' sent in a single call. An empty list still results in a request.
        Dim Obj = New With {.documentos = documento}


        res = Api.ApiPOST("/Tesoreria/SetTesoreria.asmx/GuardarDocumentoTesoreria", Obj)

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return res
    End Function

    Public Shared Function CargarTiposObligacion() As (ApiResponse, List(Of TipoObligacion))
        Dim res As New ApiResponse
        Dim TiposObligacion As New List(Of TipoObligacion)


        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetTiposObligacion", "{}")

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
            ' Data pattern with TipoObligacion elements.
            TiposObligacion = JObject.Parse(res.ObjetoRes.ToString())("Data").ToObject(Of List(Of TipoObligacion))()
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return (res, TiposObligacion)
    End Function

    Public Shared Function CargarEstadosObligacion() As (ApiResponse, List(Of EstadoObligacion))
        Dim res As New ApiResponse
        Dim EstadosObligacion As New List(Of EstadoObligacion)


        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetEstadosObligacion", "{}")

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
            EstadosObligacion = JObject.Parse(res.ObjetoRes.ToString())("Data").ToObject(Of List(Of EstadoObligacion))()
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return (res, EstadosObligacion)
    End Function

    Public Shared Function CargarObligacionesExtrajudiciales() As (ApiResponse, List(Of ObligacionExtrajudicial))
        Dim res As New ApiResponse
        Dim Obligaciones As New List(Of ObligacionExtrajudicial)

        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetObligacionExrajudicial", "{}")

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
            ' Data pattern that reads the list of ObligacionExtrajudicial that
            ' GuardarObligacionExt and ActualizarObligacionExt write.
            Obligaciones = JObject.Parse(res.ObjetoRes.ToString())("Data").ToObject(Of List(Of ObligacionExtrajudicial))()
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return (res, Obligaciones)
    End Function

    Public Shared Function GuardarObligacionExt(Obligaciones As List(Of ObligacionExtrajudicial)) As ApiResponse
        Dim res As New ApiResponse
        ' The inferred member Obligaciones carries a list. The update in ActualizarObligacionExt
        ' sends a single item under Obligacion instead.
        Dim Obj = New With {Obligaciones}
        res = Api.ApiPOST("/Tesoreria/SetTesoreria.asmx/SetObligacionExrajudicial", Obj)

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return res
    End Function

    Public Shared Function GetComprobanteSec(secComprobante As Integer) As (ApiResponse, Comprobante)
        Dim res As New ApiResponse
        ' The sequence number travels in an inferred member named secComprobante, on a
        ' SetTesoreria path even though this call reads data.
        Dim Obj = New With {secComprobante}
        Dim nomina As Comprobante

        res = Api.ApiPOST("/Tesoreria/SetTesoreria.asmx/GetComprobantePorSec", Obj)

        If res.Resultado = ApiEstado.OK Then
            ' On OK the payload is deserialized as a single Comprobante object, not as a list.
            nomina = JsonConvert.DeserializeObject(Of Comprobante)(res.ObjetoRes.ToString())
        Else
            nomina = res.ObjetoRes
        End If

        Return (res, nomina)
    End Function

    Public Shared Function CargarEstadosCuota() As (ApiResponse, List(Of EstadoObligacion))
        Dim res As New ApiResponse
        Dim EstadosObligacion As New List(Of EstadoObligacion)


        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetEstadosCuota", "{}")

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
            ' Data pattern whose elements are typed as EstadoObligacion, the same type that
            ' CargarEstadosObligacion uses, but read from the GetEstadosCuota path.
            EstadosObligacion = JObject.Parse(res.ObjetoRes.ToString())("Data").ToObject(Of List(Of EstadoObligacion))()
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return (res, EstadosObligacion)
    End Function

    Public Shared Function GuardarDocAdjunto(DocAdjunto As DocumentoAdjunto, IdObligacionExt As String, concepto As String, valorSugerido As Decimal) As ApiResponse
        Dim res As New ApiResponse
        ' Member names mix the two forms. DocAdjunto and IdObligacionExt are inferred from their
        ' parameters, while CodConcepto and ValorSugerido are fixed names that do not follow the
        ' lowercase parameters.
        Dim Obj = New With {DocAdjunto, IdObligacionExt, .CodConcepto = concepto, .ValorSugerido = valorSugerido}
        res = Api.ApiPOST("/Tesoreria/SetTesoreria.asmx/SetDocumentoAdjunto", Obj)

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return res
    End Function

    Public Shared Function GuardarObligacionPago(ObligacionPago As ObligacionPagos) As ApiResponse
        Dim res As New ApiResponse
        ' The single ObligacionPagos is wrapped under the inferred name ObligacionPago.
        Dim Obj = New With {ObligacionPago}
        res = Api.ApiPOST("/Tesoreria/SetTesoreria.asmx/SetObligacionPago", Obj)

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return res
    End Function

    Public Shared Function CargarHistorialPagosObligacion(IdObligacionExt As String) As (ApiResponse, List(Of ObligacionConPagosReporte))
        Dim res As New ApiResponse
        ' The obligation id is sent as a string under IdObligacionExt, the same name
        ' GuardarDocAdjunto uses. The reply's Data array is read as ObligacionConPagosReporte
        ' rows.
        Dim Obj = New With {IdObligacionExt}
        Dim Obligaciones As New List(Of ObligacionConPagosReporte)

        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetHistorialPagosObligacion", Obj)

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
            Obligaciones = JObject.Parse(res.ObjetoRes.ToString())("Data").ToObject(Of List(Of ObligacionConPagosReporte))()
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return (res, Obligaciones)
    End Function

    Public Shared Function ActualizarObligacionExt(ObligacionExt As ObligacionExtrajudicial) As ApiResponse
        Dim res As New ApiResponse
        ' The member is named explicitly as Obligacion and holds one obligation, unlike the list
        ' sent by GuardarObligacionExt.
        Dim Obj = New With {.Obligacion = ObligacionExt}
        res = Api.ApiPOST("/Tesoreria/SetTesoreria.asmx/ActualizarObligacionExrajudicial", Obj)

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return res
    End Function

    Public Shared Function CargarPagosPorTercero(Tercero As String) As (ApiResponse, List(Of PagosPorTerceroReporte))
        Dim res As New ApiResponse
        ' The third party is sent under the inferred member Tercero, and the Data array of the
        ' reply becomes PagosPorTerceroReporte rows.
        Dim Obj = New With {Tercero}
        Dim Pagos As New List(Of PagosPorTerceroReporte)

        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetPagosPorTercero", Obj)

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
            Pagos = JObject.Parse(res.ObjetoRes.ToString())("Data").ToObject(Of List(Of PagosPorTerceroReporte))()
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return (res, Pagos)
    End Function

    Public Shared Function CargarObligacionesAVencer() As (ApiResponse, List(Of ObligacionesVencerReporte))
        Dim res As New ApiResponse
        Dim Obligaciones As New List(Of ObligacionesVencerReporte)


        res = Api.ApiPOST("/Tesoreria/GetTesoreria.asmx/GetObligacionesVencer", "{}")

        If res.Resultado = ApiEstado.OK Then
            res.Estado = "OK"
            ' Data pattern with no filter in the request. The list is limited to whatever the
            ' endpoint returns for GetObligacionesVencer.
            Obligaciones = JObject.Parse(res.ObjetoRes.ToString())("Data").ToObject(Of List(Of ObligacionesVencerReporte))()
        Else
            res.Estado = "ERROR"
            res.DetalleTexto()
        End If

        Return (res, Obligaciones)
    End Function

End Class
