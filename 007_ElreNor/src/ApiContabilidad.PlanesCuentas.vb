' Wraps accounting web-service endpoints: each method posts a filter or record object through
' Api.ApiPOST and, only when Resultado is OK, turns the JSON in ObjetoRes into typed lists, single
' objects, DataTables or messages. The ApiResponse is always returned with the data, so callers
' must check Resultado themselves. Most read methods share one shape: build an anonymous parameter
' object, post it, then deserialize with Json.NET. The chart of accounts works differently.
' GetPlandeCuentasFecha syncs the local DatosCuentas table using the last stored sync date and
' refreshes the shared ListaCuentas, and GetPlanDeCuentas filters that in-memory list, calling the
' sync first when the list is empty.
Imports VelraRo
Imports PeldenixOffline
Imports Newtonsoft.Json

Partial Public Class ApiContabilidad

    ''' <summary>
    ''' The optional defaults (0 and Nothing) go into the request unchanged. A caller can get three
    ''' results: a filled list, Nothing when the call is OK but the server returns an empty array,
    ''' or an empty new list when the call is not OK.
    ''' </summary>
    Public Shared Function GetNdetalles(Optional numDocumento As String = Nothing, Optional terceroIdentificacion As Integer = 0, Optional numCuenta As String = Nothing, Optional numSucursal As Integer = 0, Optional fechaDocumento As String = Nothing, Optional fechaVen As String = Nothing) As (ApiResponse, List(Of Ndetalles))

        ' The property names of this anonymous object are the names sent to the endpoint, not the
        ' parameter names. For example, numDocumento is sent as NumDoc, so renaming either side
        ' changes the request.
        Dim param As New With {
            .NumDoc = numDocumento,
            .Tercero = terceroIdentificacion,
            .Cuenta = numCuenta,
            .Sucursal = numSucursal,
            .FechaDoc = fechaDocumento,
            .FechaVence = fechaVen
        }
        Dim resp As New ApiResponse
        resp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetNdetalles", param, Nothing, False)
        Dim ListaDatos As New List(Of Ndetalles)
        ' ObjetoRes is read with ToString only on OK, so a failed call never reaches
        ' deserialization and keeps the empty list created above.
        If resp.Resultado = ApiEstado.OK Then
            Dim tablas As List(Of Ndetalles) = JsonConvert.DeserializeObject(Of List(Of Ndetalles))(resp.ObjetoRes.ToString)
            ' An OK response with zero rows becomes Nothing rather than an empty list, so callers
            ' must test for Nothing before using Count.
            If tablas.Count > 0 Then
                ListaDatos = tablas
            Else
                ListaDatos = Nothing
            End If
        End If
        Return (resp, ListaDatos)
    End Function

    ''' <summary>
    ''' Same pattern as GetNdetalles. With the defaults, user 0 and a Nothing login are posted as
    ''' they are.
    ''' </summary>
    Public Shared Function GetParametros(Optional numUsuario As Integer = 0, Optional nombreLoginUsuario As String = Nothing) As (ApiResponse, List(Of ParametrosContabilidad))
        Dim param As New With {
            .Usuario = numUsuario,
            .LoginUsuario = nombreLoginUsuario
        }
        Dim resp As New ApiResponse
        resp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetParametros", param, Nothing, False)
        Dim ListaDatos As New List(Of ParametrosContabilidad)
        If resp.Resultado = ApiEstado.OK Then
            Dim tablas As List(Of ParametrosContabilidad) = JsonConvert.DeserializeObject(Of List(Of ParametrosContabilidad))(resp.ObjetoRes.ToString)
            If tablas.Count > 0 Then
                ListaDatos = tablas
            Else
                ListaDatos = Nothing
            End If
        End If
        Return (resp, ListaDatos)
    End Function

    ''' <summary>
    ''' Posts branch, account and cost-center filters. As above, an OK empty result becomes Nothing,
    ''' and a non-OK result gives an empty list.
    ''' </summary>
    Public Shared Function GetPlanCostos(Optional numSucursal As Integer = 0, Optional numCuenta As String = Nothing, Optional numCentroCosto As Integer = 0) As (ApiResponse, List(Of PlanCostos))
        Dim param As New With {
            .Sucursal = numSucursal,
            .Cuenta = numCuenta,
            .CentroCosto = numCentroCosto
        }
        Dim resp As New ApiResponse
        resp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetPlanCostos", param, Nothing, False)
        Dim ListaDatos As New List(Of PlanCostos)
        If resp.Resultado = ApiEstado.OK Then
            Dim tablas As List(Of PlanCostos) = JsonConvert.DeserializeObject(Of List(Of PlanCostos))(resp.ObjetoRes.ToString)
            If tablas.Count > 0 Then
                ListaDatos = tablas
            Else
                ListaDatos = Nothing
            End If
        End If
        Return (resp, ListaDatos)
    End Function

    ''' <summary>
    ''' Adds the third-party identification to the GetPlanCostos filters. The Nothing, empty-list
    ''' and filled-list outcomes are the same.
    ''' </summary>
    Public Shared Function GetPlanCostosTercero(Optional numSucursal As Integer = 0, Optional numCuenta As String = Nothing, Optional numCentroCosto As Integer = 0, Optional idenTercero As Integer = 0) As (ApiResponse, List(Of PlanCostosTercero))
        Dim param As New With {
            .Sucursal = numSucursal,
            .Cuenta = numCuenta,
            .CentroCosto = numCentroCosto,
            .Tercero = idenTercero
        }
        Dim resp As New ApiResponse
        resp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetPlanCostosTercero", param, Nothing, False)
        Dim ListaDatos As New List(Of PlanCostosTercero)
        If resp.Resultado = ApiEstado.OK Then
            Dim tablas As List(Of PlanCostosTercero) = JsonConvert.DeserializeObject(Of List(Of PlanCostosTercero))(resp.ObjetoRes.ToString)
            If tablas.Count > 0 Then
                ListaDatos = tablas
            Else
                ListaDatos = Nothing
            End If
        End If
        Return (resp, ListaDatos)
    End Function

    ''' <summary>
    ''' Account and branch filter for the per-branch plan. The null rule for an OK empty result
    ''' still applies.
    ''' </summary>
    Public Shared Function GetPlanSucursal(Optional numCuenta As String = Nothing, Optional numSucursal As Integer = 0) As (ApiResponse, List(Of PlanSucursal))
        Dim param As New With {
            .Cuenta = numCuenta,
            .Sucursal = numSucursal
        }
        Dim resp As New ApiResponse
        resp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetPlanSucursal", param, Nothing, False)
        Dim ListaDatos As New List(Of PlanSucursal)
        If resp.Resultado = ApiEstado.OK Then
            Dim tablas As List(Of PlanSucursal) = JsonConvert.DeserializeObject(Of List(Of PlanSucursal))(resp.ObjetoRes.ToString)
            If tablas.Count > 0 Then
                ListaDatos = tablas
            Else
                ListaDatos = Nothing
            End If
        End If
        Return (resp, ListaDatos)
    End Function

    ''' <summary>
    ''' Third-party, account and branch filter. An OK empty result gives Nothing.
    ''' </summary>
    Public Shared Function GetPlanTercero(Optional idenTercero As Integer = 0, Optional numCuenta As String = Nothing, Optional numSucursal As Integer = 0) As (ApiResponse, List(Of PlanTercero))
        Dim param As New With {
            .Tercero = idenTercero,
            .Cuenta = numCuenta,
            .Sucursal = numSucursal
        }
        Dim resp As New ApiResponse
        resp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetPlanTercero", param, Nothing, False)
        Dim ListaDatos As New List(Of PlanTercero)
        If resp.Resultado = ApiEstado.OK Then
            Dim tablas As List(Of PlanTercero) = JsonConvert.DeserializeObject(Of List(Of PlanTercero))(resp.ObjetoRes.ToString)
            If tablas.Count > 0 Then
                ListaDatos = tablas
            Else
                ListaDatos = Nothing
            End If
        End If
        Return (resp, ListaDatos)
    End Function

    ''' <summary>
    ''' Adds the establishment number to the GetPlanTercero filters. The empty-result handling
    ''' matches the other list readers.
    ''' </summary>
    Public Shared Function GetPlanTerceroEstablecimiento(Optional idenTercero As Integer = 0, Optional numEstablecimiento As Integer = 0, Optional numCuenta As String = Nothing, Optional numSucursal As Integer = 0) As (ApiResponse, List(Of PlanTerceroEstablecimiento))
        Dim param As New With {
            .Tercero = idenTercero,
            .Establecimiento = numEstablecimiento,
            .Cuenta = numCuenta,
            .Sucursal = numSucursal
        }
        Dim resp As New ApiResponse
        resp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetPlanTerceroEstablecimiento", param, Nothing, False)
        Dim ListaDatos As New List(Of PlanTerceroEstablecimiento)
        If resp.Resultado = ApiEstado.OK Then
            Dim tablas As List(Of PlanTerceroEstablecimiento) = JsonConvert.DeserializeObject(Of List(Of PlanTerceroEstablecimiento))(resp.ObjetoRes.ToString)
            If tablas.Count > 0 Then
                ListaDatos = tablas
            Else
                ListaDatos = Nothing
            End If
        End If
        Return (resp, ListaDatos)
    End Function

    ''' <summary>
    ''' Unlike the plan readers, this one does not turn an empty OK result into Nothing. Whatever
    ''' Json.NET produces from ObjetoRes is returned, and a non-OK call gives an empty list. The
    ''' nullable Booleans are sent as null when they are not supplied.
    ''' </summary>
    Public Shared Function GetConceptosRetencion(Optional secuencialConcepto As Integer = 0,
                                                         Optional codTipoRetencion As integer = 0,
                                                         Optional codConcepto As integer = 0,
                                                         Optional soloVigenteEstado as boolean? = nothing,
                                                         Optional cuenta as string = Nothing,
                                                         Optional soloDisponibles As boolean? = nothing,
                                                         Optional NomTipoRet As String = Nothing,
                                                         Optional General As Boolean = False) As (ApiResponse, List(Of RetencionConceptos))
        Dim param = New With {
            .Secuencial = secuencialConcepto,
            .TipoRetencion = codTipoRetencion,
            .CodigoConcepto = codConcepto,
            .SoloVigente = soloVigenteEstado,
            .Cuenta = cuenta,
            .SoloDisponibles = soloDisponibles,
            .NomTipoRet = NomTipoRet,
            .General = General
        }

        Dim resp As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetConceptosRetencion", param, Nothing, False)
        Dim listaRetenciones As New List(Of RetencionConceptos)
        If resp.Resultado = ApiEstado.OK Then
            listaRetenciones = JsonConvert.DeserializeObject(Of List(Of RetencionConceptos))(resp.ObjetoRes.ToString)
        End If
        Return (resp, listaRetenciones)
    End Function

    ''' <summary>
    ''' Posts the whole concept record and returns the server's copy from ObjetoRes. On a non-OK
    ''' result, it returns a fresh empty RetencionConceptos, so callers must check Resultado before
    ''' using the values.
    ''' </summary>
    Public Shared Function GuardarConceptoRetencion(conceptoRetencionActual As RetencionConceptos) As (ApiResponse, RetencionConceptos)
        Dim resp As ApiResponse = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetConceptoRetencion", conceptoRetencionActual, Nothing, False)
        Dim ConceptoResp As New RetencionConceptos
        If resp.Resultado = ApiEstado.OK Then
            ConceptoResp = JsonConvert.DeserializeObject(Of RetencionConceptos)(resp.ObjetoRes.ToString)
        End If
        Return (resp, ConceptoResp)
    End Function

    ''' <summary>
    ''' Same save pattern as GuardarConceptoRetencion, for RetencionTipos.
    ''' </summary>
    Public Shared Function GuardarTipoRetencion(tipoRetencionActual As RetencionTipos) As (ApiResponse, RetencionTipos)
        Dim resp As ApiResponse = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetTipoRetencion", tipoRetencionActual, Nothing, False)
        Dim TipoResp As New RetencionTipos
        If resp.Resultado = ApiEstado.OK Then
            TipoResp = JsonConvert.DeserializeObject(Of RetencionTipos)(resp.ObjetoRes.ToString)
        End If
        Return (resp, TipoResp)
    End Function

    ''' <summary>
    ''' On OK, the message is a fixed Spanish confirmation. Otherwise it is the server's
    ''' DetalleTexto, so the string alone cannot tell success from failure.
    ''' </summary>
    Public Shared Function ElimiarGrupoCentroCosto(codGrupoCc As Integer) As (ApiResponse, String)
        Dim resp As ApiResponse = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/EliminarGrupoCentroCosto", New With {.CodigoGrupoCc = codGrupoCc}, Nothing, False)
        Dim msg = ""
        If resp.Resultado = ApiEstado.OK Then
            msg = "Grupo de centro de costo eliminado correctamente"
        Else
            msg = resp.DetalleTexto
        End If
        Return (resp, msg)
    End Function

    ''' <summary>
    ''' Vigente is sent as Estado. Leaving it Nothing sends null, and an OK empty array stays an
    ''' empty list.
    ''' </summary>
    Public Shared Function GetRetencionTipos(Optional numCodigo As Integer = 0, optional vigente As boolean? = nothing) As (ApiResponse, List(Of RetencionTipos))
        Dim param = New With {.Codigo = numCodigo, .Estado = vigente}
        Dim resp As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetTipoRetencion", param, Nothing, False)
        Dim listaRetenciones As New List(Of RetencionTipos)
        If resp.Resultado = ApiEstado.OK Then
            listaRetenciones = JsonConvert.DeserializeObject(Of List(Of RetencionTipos))(resp.ObjetoRes.ToString)
        End If
        Return (resp, listaRetenciones)
    End Function

    ''' <summary>
    ''' Brings the local DatosCuentas table up to date and leaves the result in ListaCuentas. Any
    ''' exception is swallowed, so ListaCuentas still gets whatever was read last, and it is an
    ''' empty list if the first local read fails.
    ''' </summary>
    Public Shared Sub GetPlandeCuentasFecha()
        Dim respuesta As New ApiResponse
        Dim TablasFrom As New List(Of PlanDeCuentas)
        Dim LaListaTablas As New List(Of PlanDeCuentas)
        Dim tablasbd As BdLocalTablas
        Dim encriptados As DatosSincroniza = Nothing
        ' FechaBusca is sent exactly as built. It stays as initialized when no sync metadata row
        ' exists for the accounts table.
        Dim fecha As New With {.FechaBusca = ""}
        Try
            ' The local copy is read first, so the method can still publish it if the server call
            ' or decoding later fails.
            LaListaTablas = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of PlanDeCuentas)("DatosCuentas")
            Dim tablasTodas As IList(Of BdLocalTablas) = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas")
            ' Looks up the sync metadata row whose id is the accounts entry of TablasSincroniza.
            ' An empty metadata table gives Nothing directly.
            tablasbd = If(tablasTodas.Count > 0, tablasTodas.FirstOrDefault(Function(x) x.id = BelneLio.ApiGeneral.TablasSincroniza.Cuentas), Nothing)
            If Not IsNothing(tablasbd) Then
                ' The last sync timestamp is formatted day-first with 24-hour time, for example
                ' 05/03/2024 14:07:09, before it is posted.
                fecha.FechaBusca = Format(tablasbd.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss")
            End If
            respuesta = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetPlandeCuentasFecha", fecha, Nothing, False)
            If respuesta.Resultado = ApiEstado.OK Then
                ' ObjetoRes carries Base64 text. It is decoded to bytes, decompressed by
                ' Helper.DecompressString, and parsed as DatosSincroniza. The account rows are
                ' themselves a JSON string inside DatosJson, so they need a second
                ' deserialization.
                encriptados = JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(respuesta.ObjetoRes.ToString())))
                TablasFrom = JsonConvert.DeserializeObject(Of List(Of PlanDeCuentas))(encriptados.DatosJson)
            End If
            ' The local table and sync date change only when the server returned at least one row.
            ' With no rows, the stored date stays the same for the next call.
            If TablasFrom.Count > 0 Then
                DatabaseSesion.DatabaseActual.GuardarLista_InsertaOactualiza(TablasFrom, "DatosCuentas")
                ' The whole table is re-read after the upsert, so ListaCuentas holds both
                ' unchanged and newly received accounts, not just the delta.
                LaListaTablas = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of PlanDeCuentas)("DatosCuentas")
                ' The sync date saved is the server's FechaActualiza, not the local clock. It is
                ' written only after the rows are stored, so a failure between these steps leaves
                ' the older date and the same rows are requested again.
                tablasbd = New BdLocalTablas With {.id = BelneLio.ApiGeneral.TablasSincroniza.Cuentas, .FechaUltSincronizacion = encriptados.FechaActualiza, .NombreTabla = "DatosCuentas"}
                DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(tablasbd, "Tablas")
            End If
        Catch ex As Exception
        End Try
        ' This assignment sits outside the Try, so it runs even when the sync throws.
        ListaCuentas = LaListaTablas
    End Sub

    ''' <summary>
    ''' Filters the cached ListaCuentas in memory instead of calling the server per query. Each
    ''' filter runs only when its argument is supplied, so the defaults return every cached account,
    ''' sorted by Codigo and then Nivel.
    ''' </summary>
    Public Shared Function GetPlanDeCuentas(Optional codigoCuenta As String = Nothing, Optional natCuenta As String = Nothing, Optional terceroCuenta As String = Nothing, Optional detallaCuenta As String = Nothing, Optional DeMovimiento As Boolean? = Nothing, Optional Vigente As Boolean? = Nothing, Optional codNivel As Integer = 0, Optional DeAnticipos As boolean? = Nothing, Optional DeBancos as boolean? = Nothing, Optional DeAportes as boolean? = Nothing, Optional Disponible as Boolean? = Nothing, Optional ManejaCC As Boolean? = Nothing) As (ApiResponse, List(Of PlanDeCuentas))
        Dim Param = New With {
            .Codigo = codigoCuenta,
            .NaturalezaCuenta = natCuenta,
            .TerCuenta = terceroCuenta,
            .Detalla = detallaCuenta,
            .EsDeMovimiento = DeMovimiento,
            .SoloVigente = Vigente,
            .Nivel = codNivel,
            .EsDeAnticipos = DeAnticipos,
            .EsDeBancos = DeBancos,
            .EsDeAportes  = DeAportes,
            .EsDisponible = Disponible,
            .ManejaCC = ManejaCC
         }
        Dim resp As New ApiResponse
        Dim Lista As New List(Of PlanDeCuentas)
        ' A non-empty cache is answered locally with a synthetic response whose Estado is OK.
        If ListaCuentas.Count > 0 Then
            resp = New ApiResponse With {.Estado = "OK"}
            Lista = ListaCuentas
            ' The text filters are prefix matches done with Like and a trailing asterisk. For
            ' example, Codigo "11" keeps "11" and "1105" but drops "2110".
            If Not IsNothing(Param.Codigo) Then
                Lista = Lista.Where(Function(c) c.Codigo Like Param.Codigo & "*").ToList
            End If
            If Not IsNothing(Param.NaturalezaCuenta) Then
                Lista = Lista.Where(Function(c) c.NaturalezaTexto Like Param.NaturalezaCuenta & "*").ToList
            End If
            If Not IsNothing(Param.TerCuenta) Then
                Lista = Lista.Where(Function(c) c.TerCuenta Like Param.TerCuenta & "*").ToList
            End If
            If Not IsNothing(Param.Detalla) Then
                Lista = Lista.Where(Function(c) c.Detalla Like Param.Detalla & "*").ToList
            End If
            If Not IsNothing(Param.EsDeMovimiento) Then
                Lista = Lista.Where(Function(c) c.EsDeMovimiento = Param.EsDeMovimiento).ToList
            End If
            ' Only True filters, keeping accounts whose Estado is "V". False behaves the same as
            ' Nothing and returns every state.
            If Not IsNothing(Param.SoloVigente) Then
                If Param.SoloVigente = True Then
                    Lista = Lista.Where(Function(c) c.Estado = "V").ToList
                End If
            End If
            ' A level of 0 or less means no level filter, and a positive value keeps that exact
            ' level.
            If Param.Nivel > 0 Then
                Lista = Lista.Where(Function(c) c.Nivel = Param.Nivel).ToList
            End If
            If Not IsNothing(Param.EsDeAnticipos) Then
                Lista = Lista.Where(Function(c) c.EsdeAnticipos = Param.EsDeAnticipos).ToList
            End If
            If Not IsNothing(Param.EsDeBancos) Then
                Lista = Lista.Where(Function(c) c.EsdeBancos = Param.EsDeBancos).ToList
            End If
            If Not IsNothing(Param.EsDeAportes) Then
                Lista = Lista.Where(Function(c) c.EsdeAportes = Param.EsDeAportes).ToList
            End If
            If Not IsNothing(Param.EsDisponible) Then
                Lista = Lista.Where(Function(c) c.Disponible = Param.EsDisponible).ToList
            End If
            If Not IsNothing(Param.ManejaCC) Then
                Lista = Lista.Where(Function(c) c.ManejaCentroCostos = Param.ManejaCC).ToList
            End If
        Else
            ' With an empty cache, the sync runs first. The recursive call happens only if the
            ' cache is now non-empty, so it cannot repeat, because that call takes the local
            ' branch.
            GetPlandeCuentasFecha()
            ' If the cache is still empty, the method returns a default ApiResponse and an empty
            ' list.
            If ListaCuentas.Count > 0 Then
                Dim respue = GetPlanDeCuentas(codigoCuenta, natCuenta, terceroCuenta, detallaCuenta, DeMovimiento, Vigente, codNivel, DeAnticipos, DeBancos, DeAportes, Disponible, ManejaCC)
                If respue.Item1.Estado = "OK" Then
                    Lista = respue.Item2
                End If
            End If

        End If
        ' The sort is applied on both branches, so callers always get the list ordered by code and
        ' then level.
        Lista = Lista.OrderBy(Function(c) c.Codigo).ThenBy(Function(c) c.Nivel).ToList

        Return (resp, Lista)
    End Function

    ''' <summary>
    ''' Returns only the statistics object. A non-OK response, or an OK one with no ObjetoRes, gives
    ''' a new empty PlanDeCuentasEstadisticas instead of Nothing.
    ''' </summary>
    Public Shared Function GetCuentaEstadisticas(codigoCuenta As String) As PlanDeCuentasEstadisticas
        Dim param As New With {.Cuenta = codigoCuenta}
        Dim resp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetCuentaEstadisticas", param, Nothing, False)
        Dim Detalle As New PlanDeCuentasEstadisticas

        If resp.Resultado = ApiEstado.OK Then
            If Not IsNothing(resp.ObjetoRes) Then
                Detalle = JsonConvert.DeserializeObject(Of PlanDeCuentasEstadisticas)(resp.ObjetoRes.ToString)
            End If
        End If

        Return Detalle
    End Function


    ''' <summary>
    ''' The result is an untyped DataTable parsed from ObjetoRes. An OK table with no rows becomes
    ''' Nothing, and a non-OK call gives an empty DataTable.
    ''' </summary>
    Public Shared Function GetCentrosCostosDelGrupo(codCcGrupo As Integer, Optional codCc As Integer = 0) As (ApiResponse, DataTable)


        Dim param As New With {
            .CodigoGrupoCc = codCcGrupo,
            .CodigoCc = codCc
        }
        Dim resp As New ApiResponse
        resp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetCentrosCostosDelGrupo", param, Nothing, False)
        Dim tblResp As New DataTable
        If resp.Resultado = ApiEstado.OK Then
            Dim tabla As DataTable = JsonConvert.DeserializeObject(Of DataTable)(resp.ObjetoRes.ToString)
            If tabla.Rows.Count > 0 Then
                tblResp = tabla
            Else
                tblResp = Nothing
            End If

        End If
        Return (resp, tblResp)
    End Function

    ''' <summary>
    ''' There are three outcomes. A filled account is returned on OK with data, Nothing on OK
    ''' without ObjetoRes, and a new empty PlanDeCuentas when the call is not OK.
    ''' </summary>
    Public Shared Function GetCuentaPorCodigo(codCuenta As String) As (ApiResponse, PlanDeCuentas)
        Dim param = New With {.Cuenta = codCuenta}
        Dim resp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetCuentaPorCodigo", param, Nothing, False)
        Dim PlanCuenta As New PlanDeCuentas
        If resp.Resultado = ApiEstado.OK Then
            If Not IsNothing(resp.ObjetoRes) Then
                PlanCuenta = JsonConvert.DeserializeObject(Of PlanDeCuentas)(resp.ObjetoRes.ToString)
            Else
                PlanCuenta = Nothing
            End If

        End If
        Return (resp, PlanCuenta)
    End Function

    ''' <summary>
    ''' An OK result means true. Otherwise DetalleTexto is converted with CBool, and text that is
    ''' not a Boolean or numeric value gives False.
    ''' </summary>
    Public Shared Function GetExisteCentroCostoDelGrupo(codigoCentroCostoGrupo As Integer, codigoCentroCosto As Integer) As (ApiResponse, Boolean)

        Dim Resp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetExisteCentroCostoDelGrupo", New With {.CodCentroCostoGrupo = codigoCentroCostoGrupo, .CodCentroCosto = codigoCentroCosto}, Nothing, False)
        Dim existe As Boolean = False
        If Resp.Resultado = ApiEstado.OK Then
            existe = True
        Else
            ' Outside OK, the server's detail text decides the answer. For example, "True" or "1"
            ' yields True, while "abc" raises InvalidCastException and falls back to False.
            Try
                existe = CBool(Resp.DetalleTexto)
            Catch ex As InvalidCastException
                existe = False
            End Try
        End If

        Return (Resp, existe)

    End Function

    ''' <summary>
    ''' Posts the group association record and returns the DataTable the server sends back. A non-OK
    ''' result gives an empty DataTable, not Nothing.
    ''' </summary>
    Public Shared Function GuardarCentroCostoDelGrupo(tipoRetencionActual As CentrocoGrupoAsociado) As (ApiResponse, DataTable)
        Dim resp As ApiResponse = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetGuardarCentroCostoDelGrupo", tipoRetencionActual, Nothing, False)
        Dim TipoResp As New DataTable
        If resp.Resultado = ApiEstado.OK Then
            TipoResp = JsonConvert.DeserializeObject(Of DataTable)(resp.ObjetoRes.ToString)
        End If
        Return (resp, TipoResp)
    End Function

    ''' <summary>
    ''' Same message convention as ElimiarGrupoCentroCosto: a fixed confirmation on OK, otherwise
    ''' the server's DetalleTexto.
    ''' </summary>
    Public Shared Function ElimiarCentroCostoDelGrupoAsociado(codGrupoCc As Integer, codCentroCosto As Integer) As (ApiResponse, String)
        Dim resp As ApiResponse = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/EliminarCentroCostoDelGrupoAsociado", New With {
        .CodigoGrupoCc = codGrupoCc,
        .CodigoCentroCosto = codCentroCosto
        }, Nothing, False)
        Dim msg = ""
        If resp.Resultado = ApiEstado.OK Then
            msg = "Centro de costo del grupo eliminado correctamente"
        Else
            msg = resp.DetalleTexto
        End If
        Return (resp, msg)
    End Function


    ''' <summary>
    ''' The parameter is the literal text "{}" rather than an anonymous object. The response
    ''' handling matches GetCentrosCostosDelGrupo: Nothing for an OK empty table, and an empty
    ''' DataTable when the call is not OK.
    ''' </summary>
    Public Shared Function GetCentroCostoDatatable() As (ApiResponse, DataTable)
        Dim param = "{}"
        Dim resp As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetCentroCostoDatatable", param, Nothing, False)
        Dim tblResp As New DataTable
        If resp.Resultado = ApiEstado.OK Then
            Dim tabla As DataTable = JsonConvert.DeserializeObject(Of DataTable)(resp.ObjetoRes.ToString)
            If tabla.Rows.Count > 0 Then
                tblResp = tabla
            Else
                tblResp = Nothing
            End If

        End If
        Return (resp, tblResp)
    End Function
End Class
