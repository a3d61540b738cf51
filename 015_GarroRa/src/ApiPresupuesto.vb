' Client-side wrappers for the budget web service: each shared function posts to one ASMX endpoint
' under /Presupuesto through Api.ApiPOST and returns the ApiResponse, paired in a tuple with the
' parsed payload when there is one. Reads go to GetPresupuesto.asmx and writes to
' SetPresupuesto.asmx, and arguments travel either as the literal text "{}" or as an anonymous
' object built from the parameters. A payload is deserialized with Newtonsoft.Json from
' ObjetoRes.ToString only when Resultado equals ApiEstado.OK. Otherwise the caller receives the
' default the method started with (an empty list, a new object, Nothing or 0), so callers must
' check ApiR to tell a failed call from an empty result. The class keeps no state of its own
' between calls.
Imports VelraRo
Imports VelraRo.ApiEstado
Imports Newtonsoft.Json

Public Class ApiPresupuesto
    Public Shared Function GetRubrosConAsignacionesDisponibles() As (ApiR As ApiResponse, ListaRubros As List(Of RubroAsignacionDisponible))
        ' The new ApiResponse is replaced by the call's result; only the empty list in oResultados
        ' survives a failed call and becomes the returned list.
        Dim ApiR As New ApiResponse
        Dim oResultados As New List(Of RubroAsignacionDisponible)
        ' The endpoint takes no arguments, so an empty JSON object is passed as text instead of an
        ' anonymous object.
        ApiR = Api.ApiPOST("/Presupuesto/GetPresupuesto.asmx/GetRubrosConAsignacionesDisponibles", "{}", Nothing, False)
        If ApiR.Resultado = ApiEstado.OK Then
            ' ObjetoRes holds the payload as JSON; ToString turns it into the text that
            ' JsonConvert parses into the typed list.
            oResultados = JsonConvert.DeserializeObject(Of List(Of RubroAsignacionDisponible))(ApiR.ObjetoRes.ToString)
        End If
        Return (ApiR, oResultados)
    End Function
    Public Shared Function GetTiposPresupuesto() As (ApiR As ApiResponse, TiposPresupuesto As List(Of TipoPTO))
        Dim ApiR As New ApiResponse
        Dim oResultados As New List(Of TipoPTO)
        ApiR = Api.ApiPOST("/Presupuesto/GetPresupuesto.asmx/GetTiposPresupuesto", "{}", Nothing, False)
        If ApiR.Resultado = ApiEstado.OK Then
            oResultados = JsonConvert.DeserializeObject(Of List(Of TipoPTO))(ApiR.ObjetoRes.ToString)
        End If
        Return (ApiR, oResultados)
    End Function
    Public Shared Function GetCuentas() As (ApiR As ApiResponse, TipoCtas As List(Of ResPtoCtas))
        Dim ApiR As New ApiResponse
        Dim oResultados As New List(Of ResPtoCtas)
        ApiR = Api.ApiPOST("/Presupuesto/GetPresupuesto.asmx/GetCuentas", "{}", Nothing, False)
        If ApiR.Resultado = ApiEstado.OK Then
            oResultados = JsonConvert.DeserializeObject(Of List(Of ResPtoCtas))(ApiR.ObjetoRes.ToString)
        End If
        Return (ApiR, oResultados)
    End Function
    ''' <summary>
    ''' codigo is a Byte, so only values 0 to 255 can be requested; it is sent under the name
    ''' codigo.
    ''' </summary>
    Public Shared Function GetCuentasResPto(codigo As Byte) As (ApiR As ApiResponse, RespPto As ResolucionCuentasPresupuestales)
        Dim ApiR As New ApiResponse
        Dim oResultados As New ResolucionCuentasPresupuestales
        Dim Param = New With {Key .codigo = codigo}
        '-------------------------------------------------
        ApiR = Api.ApiPOST("/Presupuesto/GetPresupuesto.asmx/GetCuentasResPto", Param, Nothing, False)
        If ApiR.Resultado = ApiEstado.OK Then
            oResultados = JsonConvert.DeserializeObject(Of ResolucionCuentasPresupuestales)(ApiR.ObjetoRes.ToString)
        End If
        '-------------------------------------------------
        Return (ApiR, oResultados)
    End Function
    ''' <summary>
    ''' Posts no arguments but parses into the same ResolucionCuentasPresupuestales type as
    ''' GetCuentasResPto, so callers can handle both results alike.
    ''' </summary>
    Public Shared Function GetCatalogoCompleto() As (ApiR As ApiResponse, RespPto As ResolucionCuentasPresupuestales)
        Dim ApiR As New ApiResponse
        Dim oResultados As New ResolucionCuentasPresupuestales
        '-------------------------------------------------
        ApiR = Api.ApiPOST("/Presupuesto/GetPresupuesto.asmx/GetCatalogoCompleto", "{}", Nothing, False)
        If ApiR.Resultado = ApiEstado.OK Then
            oResultados = JsonConvert.DeserializeObject(Of ResolucionCuentasPresupuestales)(ApiR.ObjetoRes.ToString)
        End If
        '-------------------------------------------------
        Return (ApiR, oResultados)
    End Function
    Public Shared Function GetCuentasPto(Optional SoloMovimientos As Boolean = False, Optional SoloConPresupuestoInicial As Boolean = False) As (ApiR As ApiResponse, ListaCuentas As List(Of CuentaPto))
        ' The caller's SoloMovimientos flag is sent under the name traerSoloMovimiento, while
        ' SoloConPresupuestoInicial keeps its own name; both default to False.
        Dim Param = New With {Key .traerSoloMovimiento = SoloMovimientos, Key .SoloConPresupuestoInicial = SoloConPresupuestoInicial}
        '-------------------------------------------------
        Dim ApiR As New ApiResponse
        Dim oResultados As New List(Of CuentaPto)
        ApiR = Api.ApiPOST("/Presupuesto/GetPresupuesto.asmx/GetCuentasPto", Param, Nothing, False)
        If ApiR.Resultado = ApiEstado.OK Then
            oResultados = JsonConvert.DeserializeObject(Of List(Of CuentaPto))(ApiR.ObjetoRes.ToString)
        End If
        '-------------------------------------------------
        Return (ApiR, oResultados)
    End Function
    ''' <summary>
    ''' Besides returning the response, this marks its Estado with the text "OK" or "ERROR" so
    ''' callers can read the outcome as a string.
    ''' </summary>
    Public Shared Function SetGuardarCuentasPto(CuentasPto As List(Of CuentaPto)) As ApiResponse
        Dim Parametros = New With {Key .CuentasPto = CuentasPto}
        Dim ApiR As ApiResponse = Api.ApiPOST("/Presupuesto/SetPresupuesto.asmx/SetCuentasPt", Parametros, Nothing, False)
        If ApiR.Resultado = ApiEstado.OK Then
            ApiR.Estado = "OK"
        Else
            ApiR.Estado = "ERROR"
            ApiR.DetalleTexto()
        End If
        '-------------------------------------------------
        Return ApiR
    End Function
    ''' <summary>
    ''' Sends both lists in a single request; sRes is "OK" on success, otherwise the text from
    ''' DetalleTexto, and Estado is set to "ERROR" only on failure.
    ''' </summary>
    Public Shared Function EliminarCuentasPto(ActulizarCuentas As List(Of ResPtoCtas), listaCuentas As List(Of CuentaPto)) As (ApiR As ApiResponse, sRes As String)
        Dim Parametros = New With {Key .ActulizarCuentas = ActulizarCuentas, Key .listaCuentas = listaCuentas}
        Dim ApiR As ApiResponse = Api.ApiPOST("/Presupuesto/SetPresupuesto.asmx/SetEliminarCuentas", Parametros, Nothing, False)
        Dim sRes As String
        If ApiR.Resultado = ApiEstado.OK Then
            sRes = "OK"
        Else
            ApiR.Estado = "ERROR"
            sRes = ApiR.DetalleTexto()
        End If
        '-------------------------------------------------
        Return (ApiR, sRes)
    End Function
    ''' <summary>
    ''' When cuentaPadre is omitted, Nothing is sent as CuentaPadre alongside the account; the
    ''' response is returned without inspection.
    ''' </summary>
    Public Shared Function SetCuentaPresupuesto(cuentaActual As CuentaPto, Optional cuentaPadre As String = Nothing) As ApiResponse
        Dim Parametros = New With {Key .CuentaPadre = cuentaPadre, Key .CuentaPresupuesto = cuentaActual}
        Dim ApiR As ApiResponse = Api.ApiPOST("/Presupuesto/SetPresupuesto.asmx/SetCuentaPresupuesto", Parametros, Nothing, False)
        Return ApiR
    End Function
    Public Shared Function GetCuentaPtoPorCodigo(codResPto As Integer, codTipoPT As Integer, codTipoCatPT As Integer, codCtaPto As String) As (ApiR As ApiResponse, Resultado As CuentaPto)
        ' Stays Nothing when the call fails or the server returns no object, so callers must test
        ' for Nothing before using the account.
        Dim Resultado As CuentaPto = Nothing
        Dim Parametros = New With {Key .CodResPto = codResPto, Key .CodTipoPT = codTipoPT, Key .CodTipoCatPT = codTipoCatPT, Key .CodCtaPto = codCtaPto}
        Dim ApiR As ApiResponse = Api.ApiPOST("/Presupuesto/GetPresupuesto.asmx/GetCuentaPorCodigo", Parametros, Nothing, False)
        If ApiR.Resultado = ApiEstado.OK Then
            ' Unlike the methods above, this one also skips deserialization when ObjetoRes is
            ' Nothing, leaving the default result in place.
            If Not IsNothing(ApiR.ObjetoRes) Then
                Resultado = JsonConvert.DeserializeObject(Of CuentaPto)(ApiR.ObjetoRes.ToString)
            End If
        End If
        Return (ApiR, Resultado)
    End Function
    Public Shared Function CargarUnidadesEjecutoras() As (ApiR As ApiResponse, ListaUnidadesEjecutoras As List(Of UnidadEjecutora))
        Dim listaUnidadesEjecutoras As New List(Of UnidadEjecutora)
        Dim ApiR As ApiResponse = Api.ApiPOST("/Presupuesto/GetPresupuesto.asmx/GetUnidadesEjecutoras", "{}", Nothing, False)
        If ApiR.Resultado = ApiEstado.OK Then
            If Not IsNothing(ApiR.ObjetoRes) Then
                listaUnidadesEjecutoras = JsonConvert.DeserializeObject(Of List(Of UnidadEjecutora))(ApiR.ObjetoRes.ToString)
            End If
        End If
        Return (ApiR, listaUnidadesEjecutoras)
    End Function
    ''' <summary>
    ''' ExcluirPresupuestoInicial defaults to True, so callers get the list without the
    ''' initial-budget document type unless they pass False.
    ''' </summary>
    Public Shared Function CargarTipoDocumentos(Optional ExcluirPresupuestoInicial As Boolean = True) As (ApiR As ApiResponse, ListaTiposDocumento As List(Of TipoDocumentoPresupuesto))
        Dim ListaTiposDocumento As New List(Of TipoDocumentoPresupuesto)
        Dim ApiR As ApiResponse = Api.ApiPOST("/Presupuesto/GetPresupuesto.asmx/GetTipoDocumentos", "{}", Nothing, False)
        If ApiR.Resultado = ApiEstado.OK Then
            If Not IsNothing(ApiR.ObjetoRes) Then
                ListaTiposDocumento = JsonConvert.DeserializeObject(Of List(Of TipoDocumentoPresupuesto))(ApiR.ObjetoRes.ToString)
            End If
        End If
        ' The filter runs on the client after the call and also applies to the empty list of a
        ' failed call. For example, if three types come back and one has IDTipoDoc equal to
        ' TipoPresupuestoInicial, two are returned.
        If ExcluirPresupuestoInicial Then
            ListaTiposDocumento = ListaTiposDocumento.Where(Function(x) x.IDTipoDoc <> TipoPresupuestoInicial).ToList
        End If
        Return (ApiR, ListaTiposDocumento)
    End Function
    Public Shared Function GetVigenciasGasto() As (ApiR As ApiResponse, ListaVigenciasGasto As List(Of VigenciaGasto))
        Dim ApiR As New ApiResponse
        Dim oResultados As New List(Of VigenciaGasto)
        ApiR = Api.ApiPOST("/Presupuesto/GetPresupuesto.asmx/GetVigenciasGasto", "{}", Nothing, False)
        If ApiR.Resultado = ApiEstado.OK Then
            oResultados = JsonConvert.DeserializeObject(Of List(Of VigenciaGasto))(ApiR.ObjetoRes.ToString)
        End If
        Return (ApiR, oResultados)
    End Function
    Public Shared Function GetParametrosVigencia() As (ApiR As ApiResponse, ParametrosVigencia As List(Of ParametrosVigenciaPresupuesto))
        Dim ApiR As New ApiResponse
        Dim oResultados As New List(Of ParametrosVigenciaPresupuesto)
        ApiR = Api.ApiPOST("/Presupuesto/GetPresupuesto.asmx/GetParametrosVigencia", "{}", Nothing, False)
        If ApiR.Resultado = ApiEstado.OK Then
            oResultados = JsonConvert.DeserializeObject(Of List(Of ParametrosVigenciaPresupuesto))(ApiR.ObjetoRes.ToString)
        End If
        Return (ApiR, oResultados)
    End Function
    ''' <summary>
    ''' guardarEnAuditoria defaults to False and is sent with the document as GuardarEnAuditoria;
    ''' the response is returned as received.
    ''' </summary>
    Public Shared Function SetDocumentoPresupuesto(documentoActual As DocumentoPresupuesto, Optional guardarEnAuditoria As Boolean = False) As ApiResponse
        Dim Parametros = New With {Key .DocumentoActual = documentoActual, Key .GuardarEnAuditoria = guardarEnAuditoria}
        Dim ApiR As ApiResponse = Api.ApiPOST("/Presupuesto/SetPresupuesto.asmx/SetDocumento", Parametros, Nothing, False)
        Return ApiR
    End Function
    ''' <summary>
    ''' The optional filters default to zero and are sent as they are; this method does no filtering
    ''' of its own on the documents.
    ''' </summary>
    Public Shared Function GetDocumentosPresupuesto(fechaDesde As Date, fechaHasta As Date, Optional idSysTipo As Short = 0, Optional tercero As Long = 0, Optional unidadID As Short = 0) As (ApiR As ApiResponse, ListaDocumentos As List(Of DocumentoPresupuesto))
        Dim listaDocumentosPresupuesto As New List(Of DocumentoPresupuesto)
        Dim Parametros = New With {Key .FechaDesde = fechaDesde, Key .FechaHasta = fechaHasta, Key .IDSysTipo = idSysTipo, Key .Tercero = tercero, Key .UnidadID = unidadID}
        Dim ApiR As ApiResponse = Api.ApiPOST("/Presupuesto/GetPresupuesto.asmx/GetDocumentos", Parametros, Nothing, False)
        If ApiR.Resultado = ApiEstado.OK Then
            If Not IsNothing(ApiR.ObjetoRes) Then
                listaDocumentosPresupuesto = JsonConvert.DeserializeObject(Of List(Of DocumentoPresupuesto))(ApiR.ObjetoRes.ToString)
            End If
        End If
        Return (ApiR, listaDocumentosPresupuesto)
    End Function
    Public Shared Function GetEjecucionPresupuestal(fechaDesde As Date, fechaHasta As Date, Optional situacionFondos As String = "", Optional unidadID As Short = 0, Optional area As Integer = 0, Optional codTipoPT As Byte = 0) As (ApiR As ApiResponse, Ejecucion As List(Of EjecucionPresupuestalMovimiento))
        Dim oLst As New List(Of EjecucionPresupuestalMovimiento)
        Dim Parametros = New With {Key .FechaDesde = fechaDesde, Key .FechaHasta = fechaHasta, Key .SituacionFondos = situacionFondos, Key .UnidadID = unidadID, Key .Area = area, Key .CodTipoPT = codTipoPT}
        Dim ApiR As ApiResponse = Api.ApiPOST("/Presupuesto/GetPresupuesto.asmx/GetEjecucionPresupuestal", Parametros, Nothing, False)
        If ApiR.Resultado = ApiEstado.OK Then
            If Not IsNothing(ApiR.ObjetoRes) Then
                oLst = JsonConvert.DeserializeObject(Of List(Of EjecucionPresupuestalMovimiento))(ApiR.ObjetoRes.ToString)
            End If
        End If
        Return (ApiR, oLst)
    End Function
    ''' <summary>
    ''' Unlike its neighbours, the anonymous object here uses non-Key properties; the document types
    ''' are flattened to one comma-separated string before sending.
    ''' </summary>
    Public Shared Function GetEjecucionPresupuestalDetalle(fechaDesde As Date, fechaHasta As Date,
                                                           ctaPto As String, tiposDocumento As IEnumerable(Of Short),
                                                           Optional area As Integer = 0,
                                                           Optional situacionFondos As String = "",
                                                           Optional unidadID As Short = 0) _
            As (ApiR As ApiResponse, Ejecucion As List(Of EjecucionPresupuestalDetalle))
        Dim oLst As New List(Of EjecucionPresupuestalDetalle)
        Dim Parametros = New With {.FechaDesde = fechaDesde,
                                   .FechaHasta = fechaHasta,
                                   .CtaPto = ctaPto,
                                   .TiposDocumento = String.Join(",", tiposDocumento),
                                   .Area = area,
                                   .SituacionFondos = situacionFondos,
                                   .UnidadID = unidadID}

        Dim ApiR As ApiResponse = Api.ApiPOST("/Presupuesto/GetPresupuesto.asmx/GetEjecucionPresupuestalDetalle", Parametros, Nothing, False)
        If ApiR.Resultado = ApiEstado.OK Then
            If Not IsNothing(ApiR.ObjetoRes) Then
                oLst = JsonConvert.DeserializeObject(Of List(Of EjecucionPresupuestalDetalle))(ApiR.ObjetoRes.ToString)
            End If
        End If
        Return (ApiR, oLst)
    End Function
    Public Shared Function GetMovimientosDocumento(idDocumento As Long) As (ApiR As ApiResponse, ListaMovimientos As List(Of MovimientoPresupuesto))
        Dim listaMovimientos As New List(Of MovimientoPresupuesto)
        Dim Parametros = New With {Key .IdDocumento = idDocumento}
        Dim ApiR As ApiResponse = Api.ApiPOST("/Presupuesto/GetPresupuesto.asmx/GetMovimientosDocumento", Parametros, Nothing, False)
        If ApiR.Resultado = ApiEstado.OK Then
            If Not IsNothing(ApiR.ObjetoRes) Then
                listaMovimientos = JsonConvert.DeserializeObject(Of List(Of MovimientoPresupuesto))(ApiR.ObjetoRes.ToString)
            End If
        End If
        Return (ApiR, listaMovimientos)
    End Function
    ''' <summary>
    ''' idSysTipo defaults to TipoPresupuestoInicial, so a call with only situacionFondos asks for
    ''' the initial-budget document.
    ''' </summary>
    Public Shared Function GetPresupuestoInicialGenerado(situacionFondos As String, Optional idSysTipo As Short = TipoPresupuestoInicial) As (ApiR As ApiResponse, documento As DocumentoPresupuesto)
        Dim documento As DocumentoPresupuesto = Nothing
        Dim Parametros = New With {Key .SituacionFondos = situacionFondos, Key .IDSysTipo = idSysTipo}
        Dim ApiR As ApiResponse = Api.ApiPOST("/Presupuesto/GetPresupuesto.asmx/GetPresupuestoInicialGenerado", Parametros, Nothing, False)
        If ApiR.Resultado = ApiEstado.OK Then
            If Not IsNothing(ApiR.ObjetoRes) Then
                ' The endpoint answers with a list; only its first element is kept, and the result
                ' stays Nothing when the list is Nothing or empty.
                Dim documentos = JsonConvert.DeserializeObject(Of List(Of DocumentoPresupuesto))(ApiR.ObjetoRes.ToString)
                If documentos IsNot Nothing AndAlso documentos.Count > 0 Then
                    documento = documentos(0)
                End If
            End If
        End If
        Return (ApiR, documento)
    End Function
    ''' <summary>
    ''' Sends no arguments; any generated data is left in the returned ApiResponse for the caller to
    ''' read.
    ''' </summary>
    Public Shared Function GenerarDocumentoPresupuesto() As ApiResponse
        Dim ApiR As ApiResponse = Api.ApiPOST("/Presupuesto/SetPresupuesto.asmx/GenerarDocumentoPresupuesto", "{}", Nothing, False)
        Return ApiR
    End Function
    Public Shared Function GetCatalogoFuentesEmpresa() As (ApiR As ApiResponse, Result As List(Of FuentePresupuestalEmpresa))
        Dim ApiR As New ApiResponse
        Dim Result As New List(Of FuentePresupuestalEmpresa)
        ApiR = Api.ApiPOST("/Presupuesto/GetPresupuesto.asmx/GetFuentesPresupuestales", "{}", Nothing, False)
        If ApiR.Resultado = ApiEstado.OK Then
            If Not IsNothing(ApiR.ObjetoRes) Then
                Result = JsonConvert.DeserializeObject(Of List(Of FuentePresupuestalEmpresa))(ApiR.ObjetoRes.ToString)
            End If
        End If
        Return (ApiR, Result)
    End Function
    Public Shared Function GuardarEmpresaParametrosPresupuesto(ParametrosEmpresa As EmpresaParametrosPresupuesto) As ApiResponse
        Dim Parametros = New With {Key .ParametrosEmpresa = ParametrosEmpresa}
        Dim ApiR As ApiResponse = Api.ApiPOST("/Presupuesto/SetPresupuesto.asmx/GuardarEmpresaParametrosPresupuesto", Parametros, Nothing, False)
        Return ApiR
    End Function
    Public Shared Function GetParametrosPresupuestoEmpresa() As (ApiR As ApiResponse, ParametrosEmpresa As EmpresaParametrosPresupuesto)
        ' Starts as a new default object rather than Nothing, so on failure or an empty answer the
        ' caller receives default settings and can only spot the difference through ApiR.
        Dim ParametrosEmpresa As New EmpresaParametrosPresupuesto
        Dim ApiR As ApiResponse = Api.ApiPOST("/Presupuesto/GetPresupuesto.asmx/GetParametrosPresupuestoEmpresa", "{}", Nothing, False)
        If ApiR.Resultado = ApiEstado.OK Then
            If Not IsNothing(ApiR.ObjetoRes) Then
                Dim Result As List(Of EmpresaParametrosPresupuesto) = JsonConvert.DeserializeObject(Of List(Of EmpresaParametrosPresupuesto))(ApiR.ObjetoRes.ToString)
                ' The server returns the settings as a list; only its first entry is used.
                If Result.Count > 0 Then
                    ParametrosEmpresa = Result(0)
                End If
            End If
        End If
        Return (ApiR, ParametrosEmpresa)
    End Function
    Public Shared Function GuardarUnidadEjecutora(UnidadEjecutora As UnidadEjecutora) As ApiResponse
        Dim Parametros = New With {Key .UnidadEjecutora = UnidadEjecutora}
        Dim ApiR As ApiResponse = Api.ApiPOST("/Presupuesto/SetPresupuesto.asmx/GuardarUnidadEjecutora", Parametros, Nothing, False)
        Return ApiR
    End Function
    ''' <summary>
    ''' NumeroDoc stays 0 when the call fails or returns no object, so a 0 must be read together
    ''' with ApiR.Resultado.
    ''' </summary>
    Public Shared Function GetNumeroDocumentoSiguiente(IdTipoDocumento As Integer) As (ApiR As ApiResponse, NumeroDoc As Integer)
        Dim Parametros = New With {Key .IdTipoDocumento = IdTipoDocumento}
        Dim NumeroDoc As Integer
        Dim ApiR As ApiResponse = Api.ApiPOST("/Presupuesto/GetPresupuesto.asmx/GetNumeroDocumentoSiguiente", Parametros, Nothing, False)
        If ApiR.Resultado = ApiEstado.OK Then
            If Not IsNothing(ApiR.ObjetoRes) Then
                ' The payload is a bare JSON number, parsed straight into an Integer.
                NumeroDoc = JsonConvert.DeserializeObject(Of Integer)(ApiR.ObjetoRes.ToString)
            End If
        End If
        Return (ApiR, NumeroDoc)
    End Function

End Class
