' Wraps the accounting web service: each method posts a request object to a GetContabilidad or
' SetContabilidad endpoint through Api.ApiPOST and returns the ApiResponse together with the
' deserialized result. Results come back in three shapes: an empty object or list when the call is
' not Ok, Nothing when an Ok reply holds no items, and the items otherwise. Cost centres and DIAN
' resolution vouchers are instead served from shared in-memory lists, filtered locally. Cost
' centres reach that list through GetCentroCostoFecha, which first syncs them into an offline
' local database.
Imports Newtonsoft.Json
Imports VelraRo
Partial Public Class ApiContabilidad


    Public Shared Property ListaCuentas As New List(Of PlanDeCuentas)
    Public Shared Property ListaCentrosCosto As New List(Of CentroCosto)
    ''' <summary>
    ''' ListaCentrosCosto and ListaComprobantesResDian act as process-wide caches: GetCentroCosto
    ''' and GetComprobanteResDian refill them only while they are empty, so once loaded, later
    ''' changes on the server are not seen until they are cleared.
    ''' </summary>
    Public Shared Property ListaComprobantes As New List(Of Comprobante)
    Public Shared Property ListaComprobantesResDian As New List(Of ComprobantesResDian)

    ''' <summary>
    ''' A result of 0, Nothing or False in any optional argument is sent as is, and the server
    ''' decides what it means as a filter. TraerMovimientos and TraerSubObjetos ask the server for
    ''' nested detail.
    ''' </summary>
    Public Shared Function GetDocumento(Optional ByVal NumCodigo As Integer = 0, Optional ByVal traeMovimientos As Boolean = False, Optional ByVal secComp As Integer = 0, Optional ByVal tipoComp As String = Nothing, Optional ByVal idTipoComp As Integer = 0, Optional ByVal año As Integer = 0, Optional ByVal traeSubObjetos As Boolean = False) As (ApiResponse, List(Of DocumentoContabilidadConsulta))

        Dim req As Object = New With {.Codigo = NumCodigo, .TraerMovimientos = traeMovimientos, .SecComprobante = secComp, .TipoComprobante = tipoComp, .IdTipoComprobante = idTipoComp, .TraerSubObjetos = traeSubObjetos, .año = año}

        Dim ResApi As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetDocumento", req, Nothing, False)
        Dim DocDcmento As New List(Of DocumentoContabilidadConsulta)
        If ResApi.Resultado = ApiEstado.Ok Then
            ' Any leading or trailing brace characters are removed from the reply before it is
            ' parsed as a list. So a JSON array wrapped in an outer pair of braces, "{[...]}",
            ' becomes "[...]". A reply that already starts with "[" is left as it is.
            DocDcmento = (JsonConvert.DeserializeObject(Of List(Of DocumentoContabilidadConsulta))(ResApi.ObjetoRes.ToString.Trim("{"c, "}"c)))
        End If

        Return (ResApi, DocDcmento)

    End Function


    ''' <summary>
    ''' The server answers with a list, and only its first element is kept. Callers must tell three
    ''' cases apart: a failed call returns a new empty Documento, an Ok reply with an empty list
    ''' returns Nothing, and otherwise the saved document is returned.
    ''' </summary>
    Public Shared Function GuardarDocumento(ByVal documento As RequestDocumento) As (ApiResponse, Documento)

        Dim Respuesta As ApiResponse = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetDocumentoContable", documento, Nothing, False)
        Dim DocDcmento As New Documento
        If Respuesta.Resultado = ApiEstado.Ok Then
            ' There is no null check on ObjetoRes here, unlike AnularDocumento, so an Ok reply
            ' with no payload ends in an exception at ToString.
            Dim listaDoc As List(Of Documento) = JsonConvert.DeserializeObject(Of List(Of Documento))(Respuesta.ObjetoRes.ToString)
            If listaDoc.Count > 0 Then
                DocDcmento = listaDoc(0)
            Else
                DocDcmento = Nothing
            End If
        End If

        Return (Respuesta, DocDcmento)
    End Function

    Public Shared Function GuardarMultiplesDocumentos(ByVal documentos As RequestMultiDocumento) As (ApiResponse, List(Of Documento))
        ' The timeout is changed only for this call and set back to 0 afterwards, in a Finally so
        ' that an exception from ApiPOST does not leave -1 in place for later calls.
        Api.TimeoutSegundos = -1
        ' Respuesta is assigned only inside the Try. If ApiPOST throws, the exception leaves the
        ' method after the Finally has run, so the code below never reads an unassigned response.
        Dim Respuesta As ApiResponse
        Try
            Respuesta = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetMultiplesDocumentosContables", documentos, Nothing, False)
        Finally
            Api.TimeoutSegundos = 0
        End Try
        Dim docDocumentos As New List(Of Documento)

        If Respuesta.Resultado = ApiEstado.Ok Then
            ' An Ok reply without a payload leaves the result as an empty list rather than
            ' Nothing.
            If Not IsNothing(Respuesta.ObjetoRes) Then
                docDocumentos = JsonConvert.DeserializeObject(Of List(Of Documento))(Respuesta.ObjetoRes.ToString)
            End If
        End If

        Return (Respuesta, docDocumentos)
    End Function

    Public Shared Function GuardarTrasladoConDocumentos(ByVal TrasladoActual As Traslados, ByVal documentos As RequestMultiDocumento, ByVal TrasladoTipoActual As TrasladosTipo) As (ApiResponse, Traslados)
        ' The transfer, its documents and its transfer type travel in one request, so the server
        ' receives them together under the property names Traslado, ListadoDocumentos and
        ' TrasladoTipo.
        Dim resquest As Object = New With {.Traslado = TrasladoActual, .ListadoDocumentos = documentos, .TrasladoTipo = TrasladoTipoActual}
        Dim Respuesta As ApiResponse = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetTrasladoConDocumento", resquest, Nothing, False)
        Dim DocDcmento As New Traslados
        If Respuesta.Resultado = ApiEstado.Ok Then
            If Not IsNothing(Respuesta.ObjetoRes) Then
                DocDcmento = JsonConvert.DeserializeObject(Of Traslados)(Respuesta.ObjetoRes.ToString)
            Else
                ' Only this case yields Nothing. A failed call returns a new, empty Traslados.
                DocDcmento = Nothing
            End If
        End If

        Return (Respuesta, DocDcmento)
    End Function

    ''' <summary>
    ''' Voids the accounting document identified by its sequence string. The result follows
    ''' GuardarDocumento's rules, and an Ok reply without a payload also gives an empty Documento.
    ''' </summary>
    Public Shared Function AnularDocumento(ByVal secuencial As String) As (ApiResponse, Documento)

        Dim req As Object = New With {.SecDocumento = secuencial}

        Dim Respuesta As ApiResponse = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/AnularDocumentoContable", req, Nothing, False)
        Dim DocDcmento As New Documento
        If Respuesta.Resultado = ApiEstado.Ok Then
            If Not IsNothing(Respuesta.ObjetoRes) Then
                Dim listaDoc As List(Of Documento) = JsonConvert.DeserializeObject(Of List(Of Documento))(Respuesta.ObjetoRes.ToString)
                If listaDoc.Count > 0 Then
                    DocDcmento = listaDoc(0)
                Else
                    DocDcmento = Nothing
                End If
            End If
        End If

        Return (Respuesta, DocDcmento)
    End Function

    ''' <summary>
    ''' Same request and result handling as AnularDocumento, but it calls the endpoint that restores
    ''' a document.
    ''' </summary>
    Public Shared Function RecuperarDocumento(ByVal secuencial As String) As (ApiResponse, Documento)

        Dim req As Object = New With {.SecDocumento = secuencial}

        Dim Respuesta As ApiResponse = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/RecuperarDocumentoContable", req, Nothing, False)
        Dim DocDcmento As New Documento
        If Respuesta.Resultado = ApiEstado.Ok Then
            If Not IsNothing(Respuesta.ObjetoRes) Then
                Dim listaDoc As List(Of Documento) = JsonConvert.DeserializeObject(Of List(Of Documento))(Respuesta.ObjetoRes.ToString)
                If listaDoc.Count > 0 Then
                    DocDcmento = listaDoc(0)
                Else
                    DocDcmento = Nothing
                End If
            End If
        End If

        Return (Respuesta, DocDcmento)
    End Function

    Public Shared Function GetExisteCentroCostoVigente(Optional ByVal codigoCentroCosto As Integer = 0) As (ApiResponse, Boolean)
        Dim req As Object = New With {.CodCentroCosto = codigoCentroCosto}
        Dim Respuesta As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetExisteCentroCostoVigente", req, Nothing, False)
        Dim existe As Boolean = False
        If Respuesta.Resultado = ApiEstado.Ok Then
            existe = True
        Else
            ' An Ok result always yields True. Otherwise the flag is DetalleTexto converted to
            ' Boolean, and a value that does not convert gives False.
            Try
                existe = Respuesta.DetalleTexto
            Catch ex As InvalidCastException
                existe = False
            End Try
        End If

        Return (Respuesta, existe)
    End Function

    ''' <summary>
    ''' Works like GetExisteCentroCostoVigente with the same fallback to DetalleTexto, but asks the
    ''' group-membership endpoint.
    ''' </summary>
    Public Shared Function GetExisteCentroCostoGrupo(Optional ByVal codigoCentroCosto As Integer = 0) As (ApiResponse, Boolean)
        Dim req As Object = New With {.CodCentroCosto = codigoCentroCosto}
        Dim Respuesta As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetExisteCentroCostoGrupo", req, Nothing, False)
        Dim existe As Boolean = False
        If Respuesta.Resultado = ApiEstado.Ok Then
            existe = True
        Else
            Try
                existe = Respuesta.DetalleTexto
            Catch ex As InvalidCastException
                existe = False
            End Try
        End If

        Return (Respuesta, existe)
    End Function

    ''' <summary>
    ''' Does not call the server for the list itself. The cached ListaCentrosCosto is filtered in
    ''' memory. With no filters applied, the caller receives the cache list object itself, so
    ''' changing it changes the cache. Each Where(...).ToList builds a new list and leaves the cache
    ''' untouched.
    ''' </summary>
    Public Shared Function GetCentroCosto(Optional ByVal codigoCentroCosto As Integer = 0, Optional ByVal soloVigentes As Boolean? = Nothing) As (ApiResponse, List(Of CentroCosto))
        Dim req = New With {.Codigo = codigoCentroCosto, .SoloVigente = soloVigentes}
        Dim Respuesta As New ApiResponse
        Dim ListaCcoto As New List(Of CentroCosto)
        If ApiContabilidad.ListaCentrosCosto.Count > 0 Then
            ' On a cache hit the response is built locally with Estado "OK". On a miss, Respuesta
            ' stays a default ApiResponse, because the result of the sync is not returned here.
            Respuesta = New ApiResponse With {
                .Estado = "OK"
            }
            ListaCcoto = ApiContabilidad.ListaCentrosCosto
        Else
            ' Fills ListaCentrosCosto from the local database after syncing. If the sync fails and
            ' the local table is empty, the cache stays empty and every later call repeats the
            ' sync.
            GetCentroCostoFecha()
            ListaCcoto = ApiContabilidad.ListaCentrosCosto
        End If
        Try
            ' Filters combine. For example, codigoCentroCosto = 5 with soloVigentes = True keeps
            ' only entries whose Codigo is 5 and whose Estado is "V". With soloVigentes = Nothing,
            ' both states are kept.
            If req.Codigo > 0 Then
                ListaCcoto = ListaCcoto.Where(Function(f) f.Codigo = req.Codigo).ToList
            End If

            If Not IsNothing(req.SoloVigente) Then
                If req.SoloVigente Then
                    ListaCcoto = ListaCcoto.Where(Function(c) c.Estado = "V").ToList
                Else
                    ListaCcoto = ListaCcoto.Where(Function(c) c.Estado = "I").ToList
                End If
            End If
        Catch ex As Exception
        End Try
        Return (Respuesta, ListaCcoto)
    End Function

    ''' <summary>
    ''' Incremental sync: it sends the server the time of the last successful sync and receives only
    ''' the cost centres changed since then. These are merged into the local table
    ''' "DatosCentrosCosto", and that table then becomes the in-memory cache.
    ''' </summary>
    Public Shared Sub GetCentroCostoFecha()
        Try
            Dim listadb As List(Of CentroCosto) = PeldenixOffline.DatabaseSesion.DatabaseActual.TraerListadeTabla(Of CentroCosto)("DatosCentrosCosto")
            Dim Tiposincroniza As IList(Of BdLocalTablas) = PeldenixOffline.DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas")


            ' The "Tablas" row with id 6 stores the last sync time for cost centres. When it is
            ' absent, FechaBusca stays an empty string and the request carries no time.
            Dim TipoSincronizaUltimaFecha As BdLocalTablas = If(Tiposincroniza.Count <= 0, Nothing, Tiposincroniza.FirstOrDefault(Function(x) x.id = 6))
            Dim req = New With {.FechaBusca = ""}
            If Not IsNothing(TipoSincronizaUltimaFecha) Then
                ' The time is sent as text with day/month/year order and 24-hour time. The server
                ' has to parse that same pattern.
                req.FechaBusca = Format(TipoSincronizaUltimaFecha.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss")
            End If
            Dim listaServidor As New List(Of CentroCosto)
            Dim dato As New DatosSincroniza
            Dim ResApi As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetCentroCostoFecha", req, Nothing, False)
            If ResApi.Resultado = ApiEstado.Ok Then
                ' The payload is a Base64 string holding compressed JSON of a DatosSincroniza. Its
                ' DatosJson field holds the cost-centre list as JSON, and FechaActualiza holds the
                ' server's time for this sync.
                dato = (JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(ResApi.ObjetoRes.ToString))))
                listaServidor = JsonConvert.DeserializeObject(Of List(Of CentroCosto))(dato.DatosJson)

            End If

            ' The stored sync time moves forward only when rows arrived. An empty reply keeps the
            ' old time, so the next call asks again from the same point.
            If listaServidor.Count > 0 Then
                ' Rows are inserted or updated, never deleted, so centres removed on the server
                ' stay in the local table. The table is re-read so the cache holds the merged
                ' result, not just the changed rows.
                PeldenixOffline.DatabaseSesion.DatabaseActual.GuardarLista_InsertaOactualiza(Of CentroCosto)(listaServidor, "DatosCentrosCosto")
                listadb = PeldenixOffline.DatabaseSesion.DatabaseActual.TraerListadeTabla(Of CentroCosto)("DatosCentrosCosto")

                TipoSincronizaUltimaFecha = New BdLocalTablas With {.id = 6, .FechaUltSincronizacion = dato.FechaActualiza, .NombreTabla = "DatosCentrosCosto"}
                PeldenixOffline.DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(TipoSincronizaUltimaFecha, "Tablas")
            End If

            ' Runs even when nothing new arrived, so the cache always mirrors the local table
            ' after a sync that did not throw.
            ListaCentrosCosto = listadb

        Catch ex As Exception
            ' Errors are logged offline and not rethrown. The cache keeps its previous contents.
            Helper.GuardarErroresOffline(ex.Message, "DatosCentrosCosto")
        End Try
    End Sub
    ''' <summary>
    ''' A failed call gives an empty list, and an Ok reply that parses to null or to no items gives
    ''' Nothing.
    ''' </summary>
    Public Shared Function GetComprobanteTipos(Optional ByVal codigoTipo As String = Nothing, Optional ByVal soloVigentes As Boolean? = Nothing, Optional ByVal numeroFormato As Integer = 0, Optional ByVal IncluirCantComprobantes As Boolean = True) As (ApiResponse, List(Of ComprobanteTipo))

        Dim req As Object = New With {.Codigo = codigoTipo, .Vigentes = soloVigentes, .NumeroFormato = numeroFormato, .IncluirCantComprobantes = IncluirCantComprobantes}

        Dim ResApi As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetTiposComprobante", req, Nothing, False)
        Dim listaComprobanteTipo As New List(Of ComprobanteTipo)
        If ResApi.Resultado = ApiEstado.Ok AndAlso Not IsNothing(ResApi.ObjetoRes) Then
            Dim compTipo As List(Of ComprobanteTipo) = (JsonConvert.DeserializeObject(Of List(Of ComprobanteTipo))(ResApi.ObjetoRes.ToString))
            If Not IsNothing(compTipo) AndAlso compTipo.Count > 0 Then
                listaComprobanteTipo = compTipo
            Else
                listaComprobanteTipo = Nothing
            End If
        End If

        Return (ResApi, listaComprobanteTipo)

    End Function

    ''' <summary>
    ''' The server returns the saved cost centre, for example with the values it assigned, and that
    ''' object replaces the one passed in. A failed call returns a new, empty CentroCosto.
    ''' </summary>
    Public Shared Function GuardarCentroCosto(ByVal centroCostoActual As CentroCosto) As (ApiResponse, CentroCosto)

        Dim ResApi As ApiResponse = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetCentroCosto", centroCostoActual, Nothing, False)
        Dim cCosto As New CentroCosto
        If ResApi.Resultado = ApiEstado.Ok Then
            cCosto = (JsonConvert.DeserializeObject(Of CentroCosto)(ResApi.ObjetoRes.ToString))
        End If

        Return (ResApi, cCosto)
    End Function

    ''' <summary>
    ''' Same Ok-or-DetalleTexto rule as GetExisteCentroCostoVigente, applied to a cost-centre group
    ''' code.
    ''' </summary>
    Public Shared Function GetExisteCentroCostoGrupoVigente(Optional ByVal codigoCentroCostoGrupo As Integer = 0) As (ApiResponse, Boolean)
        Dim req As Object = New With {.CodCentroCostoGrupo = codigoCentroCostoGrupo}
        Dim ResApi As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetExisteCentroCostoGrupoVigente", req, Nothing, False)
        Dim existe As Boolean = False
        If ResApi.Resultado = ApiEstado.Ok Then
            existe = True
        Else
            Try
                existe = ResApi.DetalleTexto
            Catch ex As InvalidCastException
                existe = False
            End Try
        End If

        Return (ResApi, existe)
    End Function

    ''' <summary>
    ''' soloVigentes is a plain Boolean here, so the server always receives True or False, never a
    ''' missing value. An empty result becomes Nothing and a failed call an empty list.
    ''' </summary>
    Public Shared Function GetCentroCostoGrupo(Optional ByVal codigoCentroCosto As Integer = 0, Optional ByVal soloVigentes As Boolean = False, Optional ByVal traerSubObjetos As Boolean = False) As (ApiResponse, List(Of CentroCostoGrupo))
        Dim req As Object = New With {.Codigo = codigoCentroCosto, .SoloVigente = soloVigentes, .TraerSubObjetos = traerSubObjetos}

        Dim ResApi As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetCentroCostoGrupo", req, Nothing, False)
        Dim ListaCCostoGrupo As New List(Of CentroCostoGrupo)
        If ResApi.Resultado = ApiEstado.Ok Then
            Dim ccosto As List(Of CentroCostoGrupo) = (JsonConvert.DeserializeObject(Of List(Of CentroCostoGrupo))(ResApi.ObjetoRes.ToString))
            If ccosto.Count > 0 Then
                ListaCCostoGrupo = ccosto
            Else
                ListaCCostoGrupo = Nothing
            End If
        End If

        Return (ResApi, ListaCCostoGrupo)

    End Function

    Public Shared Function GuardarCentroCostoGrupo(ByVal centroCostoGrupoActual As CentroCostoGrupo) As (ApiResponse, CentroCostoGrupo)

        Dim ResApi As ApiResponse = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetCentroCostoGrupo", centroCostoGrupoActual, Nothing, False)
        Dim cCostoGrupo As New CentroCostoGrupo
        If ResApi.Resultado = ApiEstado.Ok Then
            cCostoGrupo = (JsonConvert.DeserializeObject(Of CentroCostoGrupo)(ResApi.ObjetoRes.ToString))
        End If

        Return (ResApi, cCostoGrupo)
    End Function

    ''' <summary>
    ''' codigoCuentaBancaria = Nothing is sent as a null CuentaBancaria. Result shapes follow
    ''' GetCentroCostoGrupo.
    ''' </summary>
    Public Shared Function GetChequera(Optional ByVal codigoChequera As Integer = 0, Optional ByVal estaAgotada As Boolean = False, Optional ByVal codigoCuentaBancaria As String = Nothing) As (ApiResponse, List(Of Chequera))
        Dim req As Object = New With {.Codigo = codigoChequera, .Agotada = estaAgotada, .CuentaBancaria = codigoCuentaBancaria}
        Dim ResApi As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetChequera", req, Nothing, False)
        Dim ListaChq As New List(Of Chequera)
        If ResApi.Resultado = ApiEstado.Ok Then
            Dim Chq As List(Of Chequera) = (JsonConvert.DeserializeObject(Of List(Of Chequera))(ResApi.ObjetoRes.ToString))
            If Chq.Count > 0 Then
                ListaChq = Chq
            Else
                ListaChq = Nothing
            End If
        End If

        Return (ResApi, ListaChq)
    End Function

    Public Shared Function GuardarChequera(ByVal chequeraActual As Chequera) As (ApiResponse, Chequera)

        Dim ResApi As ApiResponse = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetChequera", chequeraActual, Nothing, False)
        Dim Chq As New Chequera
        If ResApi.Resultado = ApiEstado.Ok Then
            Chq = (JsonConvert.DeserializeObject(Of Chequera)(ResApi.ObjetoRes.ToString))
        End If

        Return (ResApi, Chq)
    End Function

    ''' <summary>
    ''' traerDetalle = Nothing sends a null traerDetalles, leaving the choice to the server. An
    ''' empty list comes back as Nothing.
    ''' </summary>
    Public Shared Function GetCierre(Optional ByVal codigoCierre As Integer = 0, Optional ByVal tipoCierre As String = "", Optional ByVal traerDetalle As Boolean? = Nothing) As (ApiResponse, List(Of Cierre))
        Dim req As Object = New With {.Codigo = codigoCierre, .Tipo = tipoCierre, .traerDetalles = traerDetalle}
        Dim ResApi As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetCierre", req, Nothing, False)
        Dim cierres As New List(Of Cierre)
        If ResApi.Resultado = ApiEstado.Ok Then
            Dim existeCierres As List(Of Cierre) = (JsonConvert.DeserializeObject(Of List(Of Cierre))(ResApi.ObjetoRes.ToString))
            If existeCierres.Count > 0 Then
                cierres = existeCierres
            Else
                cierres = Nothing
            End If
        End If

        Return (ResApi, cierres)
    End Function

    ''' <summary>
    ''' Returns the closing as the server saved it, or a new empty Cierre when the call is not Ok.
    ''' </summary>
    Public Shared Function GuardarCierre(ByVal cierreActual As Cierre) As (ApiResponse, Cierre)

        Dim ResApi As ApiResponse = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetCierre", cierreActual, Nothing, False)
        Dim cierre As New Cierre
        If ResApi.Resultado = ApiEstado.Ok Then
            cierre = (JsonConvert.DeserializeObject(Of Cierre)(ResApi.ObjetoRes.ToString))
        End If

        Return (ResApi, cierre)
    End Function

    ''' <summary>
    ''' Like GetCentroCosto, this reads only the cached ListaComprobantesResDian. The refill through
    ''' GetComprobanteResDianFecha happens only while the cache is empty, and on that path Respuesta
    ''' stays a default ApiResponse.
    ''' </summary>
    Public Shared Function GetComprobanteResDian(Optional ByVal comprobanteCodigo As Integer = 0, Optional ByVal vigente As Boolean = False, Optional ByVal secuencia As Integer = 0) As (ApiResponse, List(Of ComprobantesResDian))
        Dim req = New With {.Comprobante = comprobanteCodigo, .Secuencial = secuencia, .SoloVigente = vigente}
        Dim Respuesta As New ApiResponse
        Dim ListaComprobatesResDian As New List(Of ComprobantesResDian)
        If ApiContabilidad.ListaComprobantesResDian.Count > 0 Then
            Respuesta = New ApiResponse With {
            .Estado = "OK"
        }
            ListaComprobatesResDian = ApiContabilidad.ListaComprobantesResDian
        Else
            GetComprobanteResDianFecha()
            ListaComprobatesResDian = ApiContabilidad.ListaComprobantesResDian
        End If
        Try
            ' SoloVigente is a non-nullable Boolean, so the IsNothing test never stops the filter.
            ' vigente = False means no filter on validity at all, not only the non-valid entries.
            If Not IsNothing(req.SoloVigente) Then
                If req.SoloVigente Then
                    ListaComprobatesResDian = ListaComprobatesResDian.Where(Function(c) c.Vigente = "1").ToList
                End If
            End If

            ' Filters run in order: validity, then sequence, then voucher. For example, vigente =
            ' True, secuencia = 3 and comprobanteCodigo = 0 keep only entries whose Vigente is "1"
            ' and whose Secuencia is 3.
            If req.Secuencial > 0 Then
                ListaComprobatesResDian = ListaComprobatesResDian.Where(Function(f) f.Secuencia = req.Secuencial).ToList
            End If

            If req.Comprobante > 0 Then
                ListaComprobatesResDian = ListaComprobatesResDian.Where(Function(f) f.Comprobante = req.Comprobante).ToList
            End If
        Catch ex As Exception

        End Try

        ' As in GetCentroCosto, a filtering exception is swallowed and the partly filtered list is
        ' returned.
        Return (Respuesta, ListaComprobatesResDian)

    End Function


End Class
