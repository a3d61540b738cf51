' Client-side wrappers for the accounting web service. Each shared function either packs its
' arguments into an anonymous object or passes an entity as it is. It posts that to a
' GetContabilidad.asmx (read) or SetContabilidad.asmx (write) endpoint through Api.ApiPOST, then
' turns the response's ObjetoRes into a typed value with Json.NET. Every function returns a tuple
' whose first item is the raw ApiResponse, so callers check Resultado before using the second
' item. The functions share no state and need no call order, since each makes exactly one request.
' What the second item holds on failure or on an empty reply differs between functions, as noted
' on each.
Imports VelraRo
Imports Newtonsoft.Json

Partial Public Class ApiContabilidad


    ''' <summary>
    ''' Fetches one cost centre by its numeric code. The second item can be in one of three states:
    ''' a deserialized CentroCosto on an OK reply with a payload, Nothing on an OK reply whose
    ''' ObjetoRes is Nothing, or a blank new CentroCosto when Resultado is not OK.
    ''' </summary>
    Public Shared Function GetCentroCostoPorCodigo(codigoCc As Integer) As (ApiResponse, CentroCosto)
        Dim apiOp As ApiResponse
        ' The anonymous type's property names are the field names the request carries, so renaming
        ' Codigo changes what the service receives. The same holds for every anonymous object in
        ' this file.
        Dim objeto = New With {.Codigo = codigoCc}
        apiOp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetCentroCostoPorCodigo", objeto)

        Dim cc As New CentroCosto
        If apiOp.Resultado = ApiEstado.OK Then
            If Not IsNothing(apiOp.ObjetoRes) Then
                ' ObjetoRes is turned into text with ToString and parsed again, so on success it
                ' must hold the JSON of a single CentroCosto rather than a list.
                cc = JsonConvert.DeserializeObject(Of CentroCosto)(apiOp.ObjetoRes.ToString())
            Else
                cc = Nothing
            End If


        End If

        Return (apiOp, cc)

    End Function

    ''' <summary>
    ''' Sends the whole CentroCosto, not just its code, to the delete endpoint. The returned string
    ''' is a fixed success text when Resultado is OK and the server's DetalleTexto otherwise, so it
    ''' can be shown to the user in either case.
    ''' </summary>
    Public Shared Function EliminarCentroCosto(CentroCostoActual As CentroCosto) As (ApiResponse, String)
        Dim apiOp As ApiResponse
        apiOp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/EliminarCentroCosto", CentroCostoActual)
        Dim Msj As String = ""
        If apiOp.Resultado = ApiEstado.OK Then
            Msj = "Centro costo eliminado correctamente"
        Else
            Msj = apiOp.DetalleTexto
        End If
        Return (apiOp, Msj)
    End Function
    ''' <summary>
    ''' Searches accounting documents. Every filter is optional and is sent as given: unset nullable
    ''' dates and numbers go out as null, while the Integer and Long filters go out as 0.
    ''' </summary>
    Public Shared Function GetDocumentosBusqueda(Optional codOficina As String = Nothing, Optional feDesde As Date? = Nothing, Optional feHasta As Date? = Nothing, Optional numeroDesde As Long? = Nothing,
                                                Optional numeroHasta As Long? = Nothing, Optional tipoComp As String = Nothing, Optional idTipoComp As Integer = 0, Optional movCuenta As String = Nothing,
                                                Optional movCentroCosto As Integer = 0, Optional movTercero As Long = 0, Optional movDetalle As String = Nothing,
                                                Optional incluirMovimientos As Boolean? = False, Optional terceroDocumento As Long = 0) As (ApiResponse, List(Of Documento))

        Dim apiOp As ApiResponse
        Dim objeto = New With {.CodigoOficina = codOficina, .FechaDesde = feDesde, .FechaHasta = feHasta, .NumeroDesde = numeroDesde, .NumeroHasta = numeroHasta, .TipoComp = tipoComp, .IdTipoComp = idTipoComp, .MovCuenta = movCuenta,
                                .MovCentroCosto = movCentroCosto, .MovTercero = movTercero, .MovDetalle = movDetalle, .IncluirMovimientos = incluirMovimientos, .TerceroDocumento = terceroDocumento}
        apiOp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetDocumentosBusqueda", objeto)
        Dim listaDoc As New List(Of Documento)
        If apiOp.Resultado = ApiEstado.OK Then
            ' On OK the list is parsed from ObjetoRes. On any other result the caller gets the
            ' empty list created above.
            listaDoc = JsonConvert.DeserializeObject(Of List(Of Documento))(apiOp.ObjetoRes.ToString())

        End If

        Return (apiOp, listaDoc)
    End Function


    ''' <summary>
    ''' Balance sheet rows for a month, office and account level. An OK reply with zero rows yields
    ''' Nothing, while a failed call yields an empty list, so callers have to test for both.
    ''' </summary>
    Public Shared Function GetBalanceGeneral(NumMes As Integer, NumOficina As Integer, NumNivel As Integer) As (ApiResponse, List(Of BalanceGeneral))
        Dim apiOp As ApiResponse
        Dim objeto = New With {.Mes = NumMes, .Oficina = NumOficina, .Nivel = NumNivel}
        apiOp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetBalanceGeneral", objeto)
        Dim listaBal As New List(Of BalanceGeneral)
        If apiOp.Resultado = ApiEstado.OK Then
            Dim lista As List(Of BalanceGeneral) = JsonConvert.DeserializeObject(Of List(Of BalanceGeneral))(apiOp.ObjetoRes.ToString())
            ' For example, a reply of [] deserializes to a list with Count 0, so listaBal becomes
            ' Nothing. A reply with 12 rows is returned unchanged.
            If lista.Count > 0 Then
                listaBal = lista
            Else
                listaBal = Nothing
            End If
        End If

        Return (apiOp, listaBal)
    End Function

    ''' <summary>
    ''' Uses the same Mes/Oficina/Nivel request and the same rule as GetBalanceGeneral: Nothing for
    ''' an OK reply with no rows, an empty list on failure. Only the endpoint differs.
    ''' </summary>
    Public Shared Function GetBalanceGeneralNiveles(NumMes As Integer, NumOficina As Integer, NumNivel As Integer) As (ApiResponse, List(Of BalanceGeneral))
        Dim apiOp As ApiResponse
        Dim objeto = New With {.Mes = NumMes, .Oficina = NumOficina, .Nivel = NumNivel}

        apiOp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetBalanceGeneralNiveles", objeto)
        Dim listaBal As New List(Of BalanceGeneral)
        If apiOp.Resultado = ApiEstado.OK Then
            Dim lista As List(Of BalanceGeneral) = JsonConvert.DeserializeObject(Of List(Of BalanceGeneral))(apiOp.ObjetoRes.ToString())
            If lista.Count > 0 Then
                listaBal = lista
            Else
                listaBal = Nothing
            End If
        End If

        Return (apiOp, listaBal)
    End Function


    'Traslados tipo
    Public Shared Function GetTrasladosTipoBusqueda() As (ApiResponse, List(Of TrasladosTipoBusqueda))
        Dim apiOp As ApiResponse

        ' Lists transfer types for searching. There are no filters, so the string "{}" is passed
        ' as the body instead of an object.
        apiOp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetTrasladosTipoBusqueda", "{}")

        Dim resultado As New List(Of TrasladosTipoBusqueda)
        If apiOp.Resultado = ApiEstado.OK Then
            Dim lista As List(Of TrasladosTipoBusqueda) = JsonConvert.DeserializeObject(Of List(Of TrasladosTipoBusqueda))(apiOp.ObjetoRes.ToString())
            ' As with the balance queries, zero rows on an OK reply turn the result into Nothing,
            ' while a failed call leaves the empty list.
            If lista.Count > 0 Then
                resultado = lista
            Else
                resultado = Nothing
            End If

        End If

        Return (apiOp, resultado)
    End Function

    ''' <summary>
    ''' Saves a transfer type through the SetTrasladoTipo endpoint and returns the object parsed
    ''' from the reply. On failure the second item is a blank new TrasladosTipo, not Nothing.
    ''' </summary>
    Public Shared Function GuardarTrasladoTipo(trasladoTipoActual As TrasladosTipo) As (ApiResponse, TrasladosTipo)
        Dim apiOp As ApiResponse
        apiOp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetTrasladoTipo", trasladoTipoActual)

        Dim resultado As New TrasladosTipo
        If apiOp.Resultado = ApiEstado.OK Then
            resultado = JsonConvert.DeserializeObject(Of TrasladosTipo)(apiOp.ObjetoRes.ToString())
        End If
        Return (apiOp, resultado)
    End Function
    ''' <summary>
    ''' Deletes by code only, unlike EliminarCentroCosto, which sends the whole entity. The message
    ''' follows the same rule: success text on OK, DetalleTexto otherwise.
    ''' </summary>
    Public Shared Function EliminarTrasladoTipo(codTipo As Integer) As (ApiResponse, String)
        Dim apiOp As ApiResponse
        Dim objeto = New With {.CodigoTipo = codTipo}
        apiOp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/EliminarTrasladoTipo", objeto)
        Dim Msj As String = ""
        If apiOp.Resultado = ApiEstado.OK Then
            Msj = "Tipo de traslado eliminado correctamente"
        Else
            Msj = apiOp.DetalleTexto
        End If
        Return (apiOp, Msj)
    End Function
    ''' <summary>
    ''' Lists transfer types filtered by code and state, both sent as given, with 0 and the empty
    ''' string as defaults. Unlike GetTrasladosTipoBusqueda, an OK reply with zero rows keeps the
    ''' empty list created above.
    ''' </summary>
    Public Shared Function GetTrasladoTipo(Optional codTipo As Integer = 0, Optional estadoTrasladoTipo As String = "") As (ApiResponse, List(Of TrasladosTipo))
        Dim apiOp As ApiResponse
        Dim objeto = New With {.CodigoTipo = codTipo, .Estado = estadoTrasladoTipo}
        apiOp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetTrasladoTipo", objeto)

        Dim resultado As New List(Of TrasladosTipo)
        If apiOp.Resultado = ApiEstado.OK Then
            Dim lista As List(Of TrasladosTipo) = JsonConvert.DeserializeObject(Of List(Of TrasladosTipo))(apiOp.ObjetoRes.ToString())
            If lista.Count > 0 Then
                resultado = lista
            End If
        End If
        Return (apiOp, resultado)
    End Function

    'Traslados
    Public Shared Function GetTrasladosBusqueda(Optional codTipoTraslado As Integer = 0, Optional codOficinaOrigen As Integer = 0, Optional codOficinaDestino As Integer = 0,
                                              Optional feDesde As Date? = Nothing, Optional feHasta As Date? = Nothing, Optional estado As String = Nothing, Optional EsTrasladoInventario As Boolean = False) As (ApiResponse, List(Of TrasladosBusqueda))

        ' Searches transfers by type, origin and destination office, date range and state, with
        ' EsTrasladoInventario forwarded as a request field. An OK reply with zero rows keeps the
        ' empty list rather than becoming Nothing.
        Dim apiOp As ApiResponse
        Dim objeto = New With {.CodigoTipo = codTipoTraslado, .CodigoOfiOrigen = codOficinaOrigen, .CodigoOfiDestino = codOficinaDestino, .FechaDesde = feDesde, .FechaHasta = feHasta, .Estado = estado, .EsTrasladoInventario = EsTrasladoInventario}
        apiOp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetTrasladosBusqueda", objeto)
        Dim resultado As New List(Of TrasladosBusqueda)
        If apiOp.Resultado = ApiEstado.OK Then
            Dim lista As List(Of TrasladosBusqueda) = JsonConvert.DeserializeObject(Of List(Of TrasladosBusqueda))(apiOp.ObjetoRes.ToString())
            If lista.Count > 0 Then
                resultado = lista
            End If

        End If

        Return (apiOp, resultado)
    End Function

    ''' <summary>
    ''' Loads one transfer, identified by its code or by an origin or destination document number.
    ''' All three values are always sent, each defaulting to 0. The result states mirror
    ''' GetCentroCostoPorCodigo: the parsed object, Nothing for an OK reply without payload, or a
    ''' blank Traslados on failure.
    ''' </summary>
    Public Shared Function GetTrasladoPorCodigo(Optional CodigoTraslado As Integer = 0, Optional docOrigen As Integer = 0, Optional docDestino As Integer = 0) As (ApiResponse, Traslados)
        Dim apiOp As ApiResponse
        Dim objeto = New With {.Codigo = CodigoTraslado, .DocOrigen = docOrigen, .DocDestino = docDestino}
        apiOp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetTrasladosPorCodigo", objeto)

        Dim resultado As New Traslados

        If apiOp.Resultado = ApiEstado.OK Then
            If Not IsNothing(apiOp.ObjetoRes) Then
                resultado = JsonConvert.DeserializeObject(Of Traslados)(apiOp.ObjetoRes.ToString())
            Else
                resultado = Nothing
            End If
        End If

        Return (apiOp, resultado)

    End Function

    ''' <summary>
    ''' Saves a transfer and returns the object parsed from the reply. A failed call gives a blank
    ''' new Traslados.
    ''' </summary>
    Public Shared Function GuardarTraslado(trasladoActual As Traslados) As (ApiResponse, Traslados)
        Dim apiOp As ApiResponse
        apiOp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetTraslado", trasladoActual)

        Dim resultado As New Traslados


        If apiOp.Resultado = ApiEstado.OK Then

            resultado = JsonConvert.DeserializeObject(Of Traslados)(apiOp.ObjetoRes.ToString())

        End If
        Return (apiOp, resultado)
    End Function
    ''' <summary>
    ''' Marks a transfer as received by posting the whole Traslados. On failure the message stays
    ''' empty instead of carrying DetalleTexto, so any failure text must be read from the returned
    ''' ApiResponse.
    ''' </summary>
    Public Shared Function RecibeTraslado(trasladoActual As Traslados) As (ApiResponse, String)
        Dim apiOp As ApiResponse
        apiOp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetRecibeTraslado", trasladoActual)
        Dim Msj As String = ""
        If apiOp.Resultado = ApiEstado.OK Then
            Msj = "Traslado Recibido Correctamente"
        End If

        Return (apiOp, Msj)
    End Function

    ''' <summary>
    ''' Cancels a transfer. It has the same shape as RecibeTraslado, including the empty message
    ''' when Resultado is not OK.
    ''' </summary>
    Public Shared Function AnulaTraslado(trasladoActual As Traslados) As (ApiResponse, String)
        Dim apiOp As ApiResponse
        apiOp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetAnulaTraslado", trasladoActual)
        Dim Msj As String = ""
        If apiOp.Resultado = ApiEstado.OK Then
            Msj = "Traslado Anulado Correctamente"
        End If

        Return (apiOp, Msj)
    End Function

    ''' <summary>
    ''' Fetches the rows used to print one transfer, returned as TrasladosBusqueda items. An OK
    ''' reply with a null payload gives Nothing, and a failed call gives an empty list.
    ''' </summary>
    Public Shared Function GetImprimeTraslado(CodTraslado As Integer, Optional EsTrasladoInventario As Boolean = False) As (ApiResponse, List(Of TrasladosBusqueda))
        Dim apiOp As ApiResponse
        Dim objeto = New With {.CodigoTraslado = CodTraslado, .EsTrasladoInventario = EsTrasladoInventario}
        apiOp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetImprimeTraladosPorCodigo", objeto)
        Dim resultado As New List(Of TrasladosBusqueda)

        If apiOp.Resultado = ApiEstado.OK Then
            If Not IsNothing(apiOp.ObjetoRes) Then
                resultado = JsonConvert.DeserializeObject(Of List(Of TrasladosBusqueda))(apiOp.ObjetoRes.ToString())
            Else
                resultado = Nothing
            End If

        End If

        Return (apiOp, resultado)

    End Function

    ''' <summary>
    ''' Balance sheet for one month compared with another month and year, sent as MesCompara and
    ''' AñoCompara. There is no Count check, so on OK zero rows come back as an empty list rather
    ''' than Nothing.
    ''' </summary>
    Public Shared Function GetBalanceGeneralComparativo(NumMes As Integer, NumOficina As Integer, NumNivel As Integer, MesComp As Integer, AñoComp As Integer) As (ApiResponse, List(Of BalanceGeneralComp))
        Dim apiOp As ApiResponse
        Dim objeto = New With {.Mes = NumMes, .Oficina = NumOficina, .Nivel = NumNivel, .MesCompara = MesComp, .AñoCompara = AñoComp}
        apiOp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetBalanceGeneralComparativo", objeto)
        Dim listaBal As New List(Of BalanceGeneralComp)
        If apiOp.Resultado = ApiEstado.OK Then

            listaBal = JsonConvert.DeserializeObject(Of List(Of BalanceGeneralComp))(apiOp.ObjetoRes.ToString())

        End If

        Return (apiOp, listaBal)
    End Function


    ''' <summary>
    ''' Trial balance over an account range and a month range, for one level and office. The reply
    ''' is parsed on OK, and a failed call returns the empty list.
    ''' </summary>
    Public Shared Function GetBalancePruebaStandar(CtaDesde As String, CtaHasta As String, mDesde As Integer, mHasta As String, codNivel As Integer, codOficina As Integer) As (ApiResponse, List(Of BalancesPrueba))
        Dim apiOp As ApiResponse
        Dim objeto = New With {.CuentaDesde = CtaDesde, .CuentaHasta = CtaHasta, .MesDesde = mDesde, .MesHasta = mHasta, .Nivel = codNivel, .Oficina = codOficina}
        apiOp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetBalancePruebaStandar", objeto)
        Dim listaBal As New List(Of BalancesPrueba)
        If apiOp.Resultado = ApiEstado.OK Then

            listaBal = JsonConvert.DeserializeObject(Of List(Of BalancesPrueba))(apiOp.ObjetoRes.ToString())

        End If

        Return (apiOp, listaBal)
    End Function

    ''' <summary>
    ''' Accumulated month-by-month trial balance for an account range. The argument order (level,
    ''' office, then accounts) differs from the other trial-balance methods, so positional calls
    ''' must follow it.
    ''' </summary>
    Public Shared Function GetBalancePruebaMesAcumulado(codNivel As Integer, codOficina As Integer, CuentaDesde As String, CuentaHasta As String) As (ApiResponse, List(Of BalanceAcumulado))
        Dim apiOp As ApiResponse
        Dim objeto = New With {.Nivel = codNivel, .Oficina = codOficina, .CuentaDesde = CuentaDesde, .CuentaHasta = CuentaHasta}
        apiOp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetBalancePruebaMesAcumulado", objeto)
        Dim listaBal As New List(Of BalanceAcumulado)
        If apiOp.Resultado = ApiEstado.OK Then

            listaBal = JsonConvert.DeserializeObject(Of List(Of BalanceAcumulado))(apiOp.ObjetoRes.ToString())

        End If

        Return (apiOp, listaBal)
    End Function

    ''' <summary>
    ''' Trial balance that adds a CentroCostoDesde/CentroCostoHasta range to the account and month
    ''' ranges.
    ''' </summary>
    Public Shared Function GetBalancePruebaPorCentroCostos(CtaDesde As String, CtaHasta As String, mDesde As Integer, mHasta As Integer, CcDesde As Integer, CcHasta As Integer, codOficina As Integer) As (ApiResponse, List(Of BalancesPrueba))
        Dim apiOp As ApiResponse
        Dim objeto = New With {.CuentaDesde = CtaDesde, .CuentaHasta = CtaHasta, .MesDesde = mDesde, .MesHasta = mHasta, .CentroCostoDesde = CcDesde, .CentroCostoHasta = CcHasta, .Oficina = codOficina}
        apiOp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetBalancePruebaPorCentroCostos", objeto)
        Dim listaBal As New List(Of BalancesPrueba)
        If apiOp.Resultado = ApiEstado.OK Then

            listaBal = JsonConvert.DeserializeObject(Of List(Of BalancesPrueba))(apiOp.ObjetoRes.ToString())

        End If

        Return (apiOp, listaBal)
    End Function

    ''' <summary>
    ''' Sends the same fields as GetBalancePruebaPorCentroCostos but to the endpoint named for cost
    ''' centres and third parties. Its rows are still parsed as BalancesPrueba.
    ''' </summary>
    Public Shared Function GetBalancePruebaPorCentroCostosTercero(CtaDesde As String, CtaHasta As String, mDesde As Integer, mHasta As String, CcDesde As Integer, CcHasta As Integer, codOficina As Integer) As (ApiResponse, List(Of BalancesPrueba))
        Dim apiOp As ApiResponse
        Dim objeto = New With {.CuentaDesde = CtaDesde, .CuentaHasta = CtaHasta, .MesDesde = mDesde, .MesHasta = mHasta, .CentroCostoDesde = CcDesde, .CentroCostoHasta = CcHasta, .Oficina = codOficina}
        apiOp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetBalancePruebaPorCentroCostosTerceros", objeto)
        Dim listaBal As New List(Of BalancesPrueba)
        If apiOp.Resultado = ApiEstado.OK Then

            listaBal = JsonConvert.DeserializeObject(Of List(Of BalancesPrueba))(apiOp.ObjetoRes.ToString())

        End If

        Return (apiOp, listaBal)
    End Function
    ''' <summary>
    ''' Trial balance by third party. The Long tercero range is sent under the field names NitDesde
    ''' and NitHasta.
    ''' </summary>
    Public Shared Function GetBalancePruebaPorTercero(CtaDesde As String, CtaHasta As String, mDesde As Integer, mHasta As Integer, terceroDesde As Long, terceroHasta As Long, codOficina As Integer) As (ApiResponse, List(Of BalancesPrueba))
        Dim apiOp As ApiResponse
        Dim objeto = New With {.CuentaDesde = CtaDesde, .CuentaHasta = CtaHasta, .MesDesde = mDesde, .MesHasta = mHasta, .NitDesde = terceroDesde, .NitHasta = terceroHasta, .Oficina = codOficina}
        apiOp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetBalancePruebaPorTercero", objeto)
        Dim listaBal As New List(Of BalancesPrueba)
        If apiOp.Resultado = ApiEstado.OK Then

            listaBal = JsonConvert.DeserializeObject(Of List(Of BalancesPrueba))(apiOp.ObjetoRes.ToString())

        End If

        Return (apiOp, listaBal)
    End Function

    ''' <summary>
    ''' Income statement for a month range compared with another month range of AñoCompara. The
    ''' request uses the names MesComp, MesCompHasta and AñoComp, which differ from the MesCompara
    ''' and AñoCompara used by the balance-sheet comparison.
    ''' </summary>
    Public Shared Function GetEstadoResultadoComparativo(mDesde As Integer, mHasta As Integer, codOficina As Integer, codNivel As Integer, mesCompara As Integer, mesComparaHasta As Integer, AñoCompara As Integer) As (ApiResponse, List(Of EstadoResultados))
        Dim apiOp As ApiResponse
        Dim objeto = New With {.Mes = mDesde, .MesHasta = mHasta, .Oficina = codOficina, .Nivel = codNivel, .MesComp = mesCompara, .MesCompHasta = mesComparaHasta, .AñoComp = AñoCompara}
        apiOp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetEstadoResultadoComparativo", objeto)
        Dim listaEst As New List(Of EstadoResultados)
        If apiOp.Resultado = ApiEstado.OK Then

            listaEst = JsonConvert.DeserializeObject(Of List(Of EstadoResultados))(apiOp.ObjetoRes.ToString())

        End If

        Return (apiOp, listaEst)
    End Function
    ''' <summary>
    ''' Standard income statement, posted to the GetEstadoResultado endpoint with a month range,
    ''' office and level.
    ''' </summary>
    Public Shared Function GetEstadoResultadoEstandar(mDesde As Integer, mHasta As Integer, CodOficina As Integer, codNivel As Integer) As (ApiResponse, List(Of EstadoResultados))

        Dim apiOp As ApiResponse
        Dim objeto = New With {.Mes = mDesde, .MesHasta = mHasta, .Oficina = CodOficina, .Nivel = codNivel}

        apiOp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetEstadoResultado", objeto)
        Dim listaEst As New List(Of EstadoResultados)
        If apiOp.Resultado = ApiEstado.OK Then


            listaEst = JsonConvert.DeserializeObject(Of List(Of EstadoResultados))(apiOp.ObjetoRes.ToString())


        End If

        Return (apiOp, listaEst)
    End Function

    ''' <summary>
    ''' Unlike the other report calls, this one also sends a caller-supplied list of
    ''' EstadoResultados inside the request. All arguments are optional and default to 0 or Nothing.
    ''' </summary>
    Public Shared Function GetEstadoResultadoNiveles(Optional Mes As Integer = 0, Optional MesHasta As Integer = 0, Optional Oficina As Integer = 0, Optional Nivel As Integer = 0, Optional ListaResultados As List(Of EstadoResultados) = Nothing) As (ApiResponse, List(Of EstadoResultados))
        Dim apiOp As ApiResponse
        Dim objeto = New With {.Mes = Mes, .MesHasta = MesHasta, .Oficina = Oficina, .Nivel = Nivel, .ListaResultados = ListaResultados}

        apiOp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetEstadoResultadoNiveles", objeto)
        Dim listaEst As New List(Of EstadoResultados)
        If apiOp.Resultado = ApiEstado.OK Then

            listaEst = JsonConvert.DeserializeObject(Of List(Of EstadoResultados))(apiOp.ObjetoRes.ToString())

        End If

        Return (apiOp, listaEst)
    End Function

    'Controles personalizados
    Public Shared Function GetControlPersonalizadoTipo(Optional codigoControl As Integer = 0, Optional soloVigentes As Boolean? = Nothing) As (ApiResponse, List(Of ControlPersonalizadoTipo))
        ' Lists custom control types by code, optionally only current ones. soloVigentes is
        ' nullable, so passing Nothing sends Vigente as null. An OK reply with zero rows keeps the
        ' empty list.
        Dim apiOp As ApiResponse
        Dim objeto = New With {.Codigo = codigoControl, .Vigente = soloVigentes}
        apiOp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetTipoControlesPersonalizados", objeto)
        Dim resultado As New List(Of ControlPersonalizadoTipo)
        If apiOp.Resultado = ApiEstado.OK Then
            Dim lista As List(Of ControlPersonalizadoTipo) = JsonConvert.DeserializeObject(Of List(Of ControlPersonalizadoTipo))(apiOp.ObjetoRes.ToString())
            If lista.Count > 0 Then
                resultado = lista
            End If
        End If
        Return (apiOp, resultado)

    End Function

    ''' <summary>
    ''' The control types of a chart of accounts plan. The code is a Short, as CodTipo is, so a
    ''' call with Nothing as the second argument still goes to the overload above.
    ''' </summary>
    Public Shared Function GetControlPersonalizadoTipo(codigoControl As Short, codPlan As Integer) As (ApiResponse, List(Of ControlPersonalizadoTipo))
        ' Sends CodPlan instead of Vigente to the same endpoint. The reply is parsed without the
        ' Count check, so an OK reply is returned exactly as parsed.
        Dim apiOp As ApiResponse
        Dim objeto = New With {.Codigo = codigoControl, .CodPlan = codPlan}
        apiOp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetTipoControlesPersonalizados", objeto)
        Dim resultado As New List(Of ControlPersonalizadoTipo)
        If apiOp.Resultado = ApiEstado.OK Then
            resultado = JsonConvert.DeserializeObject(Of List(Of ControlPersonalizadoTipo))(apiOp.ObjetoRes.ToString())
        End If
        Return (apiOp, resultado)
    End Function

    ''' <summary>
    ''' Asks the server for the number to use for a new control type. ObjetoRes is converted with
    ''' CInt directly rather than through JSON, and 0 is returned when the call fails.
    ''' </summary>
    Public Shared Function GetNumSiguienteControlPersonalizadoTipo() As (ApiResponse, Integer)
        Dim apiOp As ApiResponse

        apiOp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetNumSiguienteControlPersonalizadoTipo", "{}")

        Dim resultado As Integer = 0
        If apiOp.Resultado = ApiEstado.OK Then
            resultado = CInt(apiOp.ObjetoRes)
        End If

        Return (apiOp, resultado)
    End Function

    ''' <summary>
    ''' Lists custom controls filtered by type, code and validity. The OK check is combined with a
    ''' null check on ObjetoRes, so an OK reply without payload returns the empty list rather than
    ''' Nothing.
    ''' </summary>
    Public Shared Function GetControlPersonalizado(Optional CodTipoControl As Integer = 0, Optional codigoControl As String = Nothing, Optional soloVigentes As Boolean? = Nothing) As (ApiResponse, List(Of ControlPersonalizado))
        Dim apiOp As ApiResponse
        Dim objeto = New With {.Codigo = codigoControl, .TipoControl = CodTipoControl, .Vigente = soloVigentes}
        apiOp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetControlPersonalizado", objeto)
        Dim resultado As New List(Of ControlPersonalizado)

        If apiOp.Resultado = ApiEstado.OK AndAlso Not IsNothing(apiOp.ObjetoRes) Then
            resultado = JsonConvert.DeserializeObject(Of List(Of ControlPersonalizado))(apiOp.ObjetoRes.ToString())
        End If

        Return (apiOp, resultado)
    End Function

    ''' <summary>
    ''' The controls of a plan's control grouping.
    ''' </summary>
    Public Shared Function GetControlPersonalizado(CodTipoControl As Integer, codPlan As Integer, codAgrupacion As Integer) As (ApiResponse, List(Of ControlPersonalizado))
        ' Posts to the same endpoint as the overload above but filters by plan and grouping. It
        ' follows the same OK-and-not-Nothing rule.
        Dim apiOp As ApiResponse
        Dim objeto = New With {.TipoControl = CodTipoControl, .CodPlan = codPlan, .CodAgrupacion = codAgrupacion}
        apiOp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetControlPersonalizado", objeto)
        Dim resultado As New List(Of ControlPersonalizado)
        If apiOp.Resultado = ApiEstado.OK AndAlso Not IsNothing(apiOp.ObjetoRes) Then
            resultado = JsonConvert.DeserializeObject(Of List(Of ControlPersonalizado))(apiOp.ObjetoRes.ToString())
        End If
        Return (apiOp, resultado)
    End Function

    ''' <summary>
    ''' Saves a control type and returns the parsed reply, or a blank ControlPersonalizadoTipo on
    ''' failure.
    ''' </summary>
    Public Shared Function GuardarControlPersonalizadoTipo(ControlTipoActual As ControlPersonalizadoTipo) As (ApiResponse, ControlPersonalizadoTipo)
        Dim apiOp As ApiResponse
        apiOp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetControlPersonalizadoTipo", ControlTipoActual)

        Dim resultado As New ControlPersonalizadoTipo
        If apiOp.Resultado = ApiEstado.OK Then
            resultado = JsonConvert.DeserializeObject(Of ControlPersonalizadoTipo)(apiOp.ObjetoRes.ToString())
        End If
        Return (apiOp, resultado)
    End Function

    ''' <summary>
    ''' Account balances over a date range, optionally with movements, filtered by account, cost
    ''' centre, third party and group ranges and by account characteristics. It is the only method
    ''' here wrapped in Try/Catch, so exceptions from the call or the parsing come back inside the
    ''' ApiResponse instead of propagating.
    ''' </summary>
    Public Shared Function GetSaldosAuxiliares(feDesde As Date, feHasta As Date, ctaDesde As String, ctaHasta As String, codOficina As Integer,
                                               Optional incluirMovimientos As Boolean = True, Optional centroCostoDesde As Integer = 0, Optional centroCostoHasta As Integer = 0,
                                               Optional tipoConsulta As CaracteristicasCuentas = CaracteristicasCuentas.TodasLasCaracteristicas, Optional terceroDesde As Long = 0,
                                               Optional terceroHasta As Long = 0, Optional grupoDesde As String = "", Optional grupoHasta As String = "") As (ApiResponse, List(Of SaldosAuxiliares))

        Dim objeto = New With {.FechaDesde = feDesde, .FechaHasta = feHasta, .CuentaDesde = ctaDesde, .CuentaHasta = ctaHasta, .Oficina = codOficina, .IncluirMovimientos = incluirMovimientos,
                                .CCostoDesde = centroCostoDesde, .CCostoHasta = centroCostoHasta, .TipoConsulta = tipoConsulta, .TerceroDesde = terceroDesde, .TerceroHasta = terceroHasta,
                                .GrupoDesde = grupoDesde, .GrupoHasta = grupoHasta}
        ' Created up front so the Catch block always has an ApiResponse to mark, even when ApiPOST
        ' throws before assigning one.
        Dim apiOp As New ApiResponse()

        Dim resultado As New List(Of SaldosAuxiliares)
        Try
            ' This is the only call in the file that passes a fourth argument to ApiPOST, set to
            ' True, with the third left at its default.
            apiOp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetSaldosCuentas", objeto, , True)
            If apiOp.Resultado = ApiEstado.OK Then
                Dim lista As List(Of SaldosAuxiliares) = JsonConvert.DeserializeObject(Of List(Of SaldosAuxiliares))(apiOp.ObjetoRes.ToString())
                If lista.Count > 0 Then
                    resultado = lista
                End If
            End If
        Catch ex As Exception
            ' If the exception came from parsing, apiOp is the server's reply and keeps its other
            ' data while Estado is overwritten. If ApiPOST itself threw, apiOp is the fresh
            ' ApiResponse created above. In both cases resultado stays the empty list.
            apiOp.Estado = "ERROR"
            apiOp.Detalle.Add("CATCH GetSaldosAuxiliares: " & ex.Message)
        End Try

        Return (apiOp, resultado)
    End Function

End Class
