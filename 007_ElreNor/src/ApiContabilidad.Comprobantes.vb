' Static client calls for the accounting service, each posting either a filter object or an entity
' to a GetContabilidad or SetContabilidad endpoint through Api.ApiPOST and returning a tuple of
' the ApiResponse and the deserialized result. Two methods run an incremental sync. They read the
' last sync date from the local "Tablas" table, ask the server for rows changed since then, upsert
' those rows into a local table, advance the stored date, and republish the whole table into a
' shared list. GetComprobante answers from the shared ListaComprobantes, filling it through
' GetComprobanteFecha when it is empty. On an OK reply with zero rows, some list getters return
' Nothing and others return an empty list.
Imports VelraRo
Imports PeldenixOffline
Imports Newtonsoft.Json
Imports System.Data
Imports System.Text.RegularExpressions
Imports GarroRa
Imports Newtonsoft.Json.Linq


Partial Public Class ApiContabilidad

#Region "DatosLocales Facturas de compra"

    ''' <summary>
    ''' Returns nothing; the outcome is the shared ListaComprobantesResDian. If any step throws, the
    ''' assignment at the end is skipped and the shared list keeps whatever it held before.
    ''' </summary>
    Public Shared Sub GetComprobanteResDianFecha()
        Try
            ' The local rows are read first, so the shared list still gets the stored copy when
            ' the server sends nothing or the call fails.
            Dim ListaDatosFunAux As List(Of ComprobantesResDian) = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of ComprobantesResDian)("DatosComprobantesResDian")
            Dim lstTablasFechas As IList(Of BdLocalTablas) = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas")
            ' With no "Tablas" rows, or no row for this table id, tbFecha stays Nothing and the
            ' request goes out with an empty FechaBusca, which is how the first sync is made.
            Dim tbFecha As BdLocalTablas = If(lstTablasFechas.Count > 0, lstTablasFechas.FirstOrDefault(Function(x) x.id = enumListadoTablas.DatosComprobantesResDian), Nothing)
            'Valida si ya hay información guardada, para seleccionar a partir de la fecha
            Dim SelectFechas = New With {.FechaBusca = ""}
            If Not IsNothing(tbFecha) Then
                ' The stored sync time is sent as day, month, four-digit year, then 24-hour time
                ' with seconds.
                SelectFechas.FechaBusca = Format(tbFecha.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss")
            End If
            Dim ListaDatosFunSincro As New List(Of ComprobantesResDian)
            Dim DatosSincroniza As New DatosSincroniza

            Dim res As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetResolucionesDianFecha", SelectFechas)
            If res.Resultado = ApiEstado.OK Then
                ' ObjetoRes is base64 text of compressed data. It is decoded to bytes,
                ' decompressed to JSON for DatosSincroniza, and that object's DatosJson is JSON
                ' again, parsed into the row list below. FechaActualiza becomes the next sync
                ' point.
                DatosSincroniza = JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(res.ObjetoRes.ToString)))
                ListaDatosFunSincro = JsonConvert.DeserializeObject(Of List(Of ComprobantesResDian))(DatosSincroniza.DatosJson)
            End If

            ' The local table and the sync date change only when rows arrive. An empty or failed
            ' reply leaves the stored date unchanged, so the next call asks again from the same
            ' point.
            If ListaDatosFunSincro.Count > 0 Then
                DatabaseSesion.DatabaseActual.GuardarLista_InsertaOactualiza(Of ComprobantesResDian)(ListaDatosFunSincro, "DatosComprobantesResDian")
                ' The table is re-read after the upsert so the shared list holds all stored rows,
                ' not only the ones that just changed.
                ListaDatosFunAux = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of ComprobantesResDian)("DatosComprobantesResDian")
                'ActualizaTablasFechas
                tbFecha = New BdLocalTablas With {
                        .id = enumListadoTablas.DatosComprobantesResDian,
                        .FechaUltSincronizacion = DatosSincroniza.FechaActualiza,
                        .NombreTabla = "DatosComprobantesResDian"
                }
                ' The date is written after the data. If the upsert throws, the date is not
                ' advanced and the same changes are requested again on the next call.
                DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(Of BdLocalTablas)(tbFecha, "Tablas")
            End If
            ListaComprobantesResDian = ListaDatosFunAux
        Catch ex As Exception
            ' The error is recorded only by message and table name and is not rethrown, so callers
            ' cannot see that the sync failed.
            VelraRo.Helper.GuardarErroresOffline(ex.Message, "DatosComprobantesResDian")
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the sync calls, the save reply is plain JSON with no base64 or compression. On a
    ''' failed call the second value is a new empty ComprobantesResDian, not Nothing, so callers
    ''' must check the ApiResponse.
    ''' </summary>
    Public Shared Function GuardarComprobanteResDian(ByVal comprobanteResDianActual As ComprobantesResDian) As (ApiResponse, ComprobantesResDian)
        Dim respuesta As ApiResponse = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetComprobanteResDian", comprobanteResDianActual)
        Dim ComprobanteResDian As New ComprobantesResDian
        If respuesta.Resultado = ApiEstado.OK Then
            'número de documento
            ComprobanteResDian = JsonConvert.DeserializeObject(Of ComprobantesResDian)(respuesta.ObjetoRes.ToString)
        End If
        Return (respuesta, ComprobanteResDian)
    End Function

    'Array de todos los comprobantes
    Public Shared Function GuardarComprobante(ByVal comprobanteActual As Comprobante) As (ApiResponse, Comprobante)
        ' Saving a comprobante does not touch ListaComprobantes. GetComprobante only shows it
        ' after the shared list is refreshed through GetComprobanteFecha.
        Dim respuesta As ApiResponse = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetComprobante", comprobanteActual)
        Dim Comprobante As New Comprobante
        If respuesta.Resultado = ApiEstado.OK Then
            'número de documento
            Comprobante = JsonConvert.DeserializeObject(Of Comprobante)(respuesta.ObjetoRes.ToString)
        End If
        Return (respuesta, Comprobante)
    End Function

    ''' <summary>
    ''' Filters the cached comprobantes in memory, with no per-call server request. Each filter that
    ''' is set narrows the list further. A default value (Nothing, 0 or blank) skips that filter.
    ''' </summary>
    Public Shared Function GetComprobante _
    (Optional ByVal tipoComp As String = Nothing, Optional idComp As Integer = 0, Optional ByVal codOficina As Integer = 0, Optional soloVigentes As Boolean? = Nothing, Optional numeroFormato As Integer = 0, Optional agregarFiltroResDian As Boolean = False, Optional agregarFiltroCajas As Boolean = False, Optional SoloAsignadoCaja As Boolean? = Nothing) _
    As (ApiResponse, List(Of Comprobante))
        Dim obj = New With {.TipoComprobante = tipoComp, .IdComprobante = idComp, .Vigentes = soloVigentes, .Oficina = codOficina, .NumFormato = numeroFormato, .FiltroResDian = agregarFiltroResDian, .FiltroCajas = agregarFiltroCajas, .TieneCaja = SoloAsignadoCaja}
        Dim repuesta As New ApiResponse
        Dim lista As New List(Of Comprobante)
        ' When the cache has rows, the response is built locally with Estado "OK" and no call is
        ' made. Otherwise the cache is filled first by the sync.
        If ListaComprobantes.Count > 0 Then
            repuesta = New ApiResponse With {.Estado = "OK"}
            ' With no filters set, the caller receives the shared list object itself. Each filter
            ' below builds a new list with ToList, so filtering never changes the cache.
            lista = ListaComprobantes
        Else
            GetComprobanteFecha()
            lista = ListaComprobantes
        End If
        Try
            If Not String.IsNullOrWhiteSpace(obj.TipoComprobante) Then
                ' tipoComp is inserted into a regular expression, not matched as literal text, and
                ' the \b anchors require a whole-word match ignoring case. For example "FC"
                ' matches a TipoComprobante of "fc" or "FC 01" but not "FCX". Characters with regex
                ' meaning in tipoComp change the pattern.
                lista = lista.Where(Function(x) Regex.IsMatch(x.TipoComprobante, "\b" & obj.TipoComprobante & "\b", RegexOptions.IgnoreCase)).ToList
            End If
            If obj.IdComprobante > 0 Then
                lista = lista.Where(Function(x) x.IdComprobante = obj.IdComprobante).ToList
            End If
            ' Nothing keeps every Estado. True keeps only "V" and False keeps only "I", so rows
            ' with any other Estado appear only when this filter is unset.
            If obj.Vigentes IsNot Nothing Then
                If obj.Vigentes Then
                    lista = lista.Where(Function(c) c.Estado = "V").ToList
                Else
                    lista = lista.Where(Function(c) c.Estado = "I").ToList
                End If
            End If
            ' Only positive values filter. Zero or a negative office code returns all offices.
            If obj.Oficina > 0 Then
                lista = lista.Where(Function(x) x.Oficina = obj.Oficina).ToList
            End If
            ' The same rule applies to the format number: zero or less means no filtering by
            ' format.
            If obj.NumFormato > 0 Then
                lista = lista.Where(Function(x) x.NumeroFormato = obj.NumFormato).ToList
            End If
            ' A three-way switch like Vigentes. Nothing ignores TieneCaja, True keeps rows with a
            ' caja, and False keeps rows without one.
            If obj.TieneCaja IsNot Nothing Then
                If obj.TieneCaja Then
                    lista = lista.Where(Function(c) c.TieneCaja).ToList
                Else
                    lista = lista.Where(Function(c) Not c.TieneCaja).ToList
                End If
            End If
        Catch ex As Exception
            ' Any failure while filtering empties the result and turns it into an error response.
            ' For example, a tipoComp of "(" is an invalid pattern and makes Regex throw, and so
            ' does a cached row whose TipoComprobante is Nothing.
            VelraRo.Helper.GuardarErroresOffline(ex.Message, "DatosComprobantes")
            repuesta = ApiResponse.CreateErrorResponse(ex.Message)
            lista = New List(Of Comprobante)
        End Try
        Return (repuesta, lista)
    End Function

    ''' <summary>
    ''' Same sync sequence as GetComprobanteResDianFecha, applied to the "DatosComprobantes" table
    ''' and its own "Tablas" row. Its result fills ListaComprobantes, which GetComprobante filters.
    ''' </summary>
    Public Shared Sub GetComprobanteFecha()
        Try
            Dim ListaDatosFunAux As List(Of Comprobante) = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of Comprobante)("DatosComprobantes")
            Dim lstTablasFechas As IList(Of BdLocalTablas) = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas")
            Dim tbFecha As BdLocalTablas = If(lstTablasFechas.Count > 0, lstTablasFechas.FirstOrDefault(Function(x) x.id = enumListadoTablas.DatosComprobantes), Nothing)
            'Valida si ya hay información guardada, para seleccionar a partir de la fecha
            Dim SelectFechas = New With {.FechaBusca = ""}
            If Not IsNothing(tbFecha) Then
                SelectFechas.FechaBusca = Format(tbFecha.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss")
            End If
            Dim ListaDatosFunSincro As New List(Of Comprobante)
            Dim DatosSincroniza As New DatosSincroniza

            Dim res As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetComprobantesFecha", SelectFechas)
            If res.Resultado = ApiEstado.OK Then
                DatosSincroniza = JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(res.ObjetoRes.ToString)))
                ListaDatosFunSincro = JsonConvert.DeserializeObject(Of List(Of Comprobante))(DatosSincroniza.DatosJson)
            End If

            ' As in the other sync, an empty reply leaves both the local table and the stored date
            ' unchanged.
            If ListaDatosFunSincro.Count > 0 Then
                DatabaseSesion.DatabaseActual.GuardarLista_InsertaOactualiza(Of Comprobante)(ListaDatosFunSincro, "DatosComprobantes")
                ListaDatosFunAux = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of Comprobante)("DatosComprobantes")
                'ActualizaTablasFechas
                tbFecha = New BdLocalTablas With {
                        .id = enumListadoTablas.DatosComprobantes,
                        .FechaUltSincronizacion = DatosSincroniza.FechaActualiza,
                        .NombreTabla = "DatosComprobantes"
                }
                DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(Of BdLocalTablas)(tbFecha, "Tablas")
            End If
            ' The shared list is replaced even when nothing new arrived, so it always reflects the
            ' local table after a successful read.
            ListaComprobantes = ListaDatosFunAux
        Catch ex As Exception
            VelraRo.Helper.GuardarErroresOffline(ex.Message, "DatosComprobantes")
        End Try
    End Sub

    ''' <summary>
    ''' The server supplies the next number. On a failed call the Integer stays 0, so callers must
    ''' use the ApiResponse to tell a failure from a real zero.
    ''' </summary>
    Public Shared Function GetComprobanteNumSiguiente(Optional ByVal tipoComp As String = Nothing, Optional idComp As Integer = 0) As (ApiResponse, Integer)
        Dim obj = New With {.TipoComprobante = tipoComp, .IdComprobante = idComp}
        Dim respuesta As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetComprobanteNumSiguiente", obj)
        Dim lista As Integer
        If respuesta.Resultado = ApiEstado.OK Then
            lista = JsonConvert.DeserializeObject(Of Integer)(respuesta.ObjetoRes.ToString)
        End If
        Return (respuesta, lista)
    End Function

    ''' <summary>
    ''' Three outcomes are possible. An OK reply with data gives the deserialized comprobante, an OK
    ''' reply with no ObjetoRes gives Nothing, and a failed call gives a new empty Comprobante.
    ''' </summary>
    Public Shared Function GetOtrosDatosComprobante(ByVal tipoComprobante As String, ByVal idComprobante As Integer) As (ApiResponse, Comprobante)
        Dim obj = New With {.TipoComprobante = tipoComprobante, .IdComprobante = idComprobante}
        Dim respuesta As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetOtrosDatosComprobante", obj)
        Dim lista As New Comprobante
        If respuesta.Resultado = ApiEstado.OK Then
            If Not IsNothing(respuesta.ObjetoRes) Then
                lista = JsonConvert.DeserializeObject(Of Comprobante)(respuesta.ObjetoRes.ToString)
            Else
                lista = Nothing
            End If
        End If
        Return (respuesta, lista)
    End Function

    ''' <summary>
    ''' The type code is sent even when it is 0. The server's reply decides the result, as the rule
    ''' below explains.
    ''' </summary>
    Public Shared Function GetExisteComprobanteTipoVigente(Optional ByVal codigoComprobanteTipo As Integer = 0) As (ApiResponse, Boolean)
        Dim obj = New With {.CodTipoComprobante = codigoComprobanteTipo}
        Dim respuesta As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetExisteComprobanteTipoVigente", obj)
        Dim resp As Boolean = False
        If respuesta.Resultado = ApiEstado.OK Then
            ' An OK response always means True. Otherwise DetalleTexto is read with CBool ("True",
            ' "False" or a number), and text that does not convert gives False.
            resp = True
        Else
            Try
                resp = CBool(respuesta.DetalleTexto)
            Catch ex As InvalidCastException
                resp = False
            End Try
        End If
        Return (respuesta, resp)
    End Function

    ''' <summary>
    ''' Same save pattern as the comprobante saves. On failure the second value is a new empty
    ''' ComprobanteTipo.
    ''' </summary>
    Public Shared Function GuardarComprobanteTipo(ByVal comprobanteTipoActual As ComprobanteTipo) As (ApiResponse, ComprobanteTipo)
        Dim respuesta As ApiResponse = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetComprobanteTipo", comprobanteTipoActual)
        Dim item As New ComprobanteTipo
        If respuesta.Resultado = ApiEstado.OK Then
            item = JsonConvert.DeserializeObject(Of ComprobanteTipo)(respuesta.ObjetoRes.ToString)
        End If
        Return (respuesta, item)
    End Function

    ''' <summary>
    ''' The second value is always text a caller can show: a fixed success message on OK, or
    ''' otherwise the server's DetalleTexto.
    ''' </summary>
    Public Shared Function EliminarComprobanteTipo(ByVal Codigo As String) As (ApiResponse, String)
        Dim obj = New With {.Codigo = Codigo}
        Dim respuesta As ApiResponse = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/EliminarComprobanteTipo", obj)
        Dim resp As String
        If respuesta.Resultado = ApiEstado.OK Then
            resp = "Tipo Comprobante eliminado correctamente"
        Else
            resp = respuesta.DetalleTexto
        End If
        Return (respuesta, resp)
    End Function

    ''' <summary>
    ''' All three filters go to the server, which does the selection; nothing is filtered locally.
    ''' </summary>
    Public Shared Function GetSaldo(Optional ByVal codSaldo As String = Nothing, Optional ByVal numCuenta As String = Nothing, Optional ByVal NuSucursal As Integer = 0) As (ApiResponse, List(Of Saldo))
        Dim obj = New With {.Codigo = codSaldo, .Cuenta = numCuenta, .Sucursal = NuSucursal}
        Dim respuesta As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetSaldo", obj)
        Dim lista As New List(Of Saldo)
        If respuesta.Resultado = ApiEstado.OK Then
            Dim resp As List(Of Saldo) = JsonConvert.DeserializeObject(Of List(Of Saldo))(respuesta.ObjetoRes.ToString)
            ' An OK reply with zero rows is turned into Nothing, while a failed call leaves an
            ' empty list. Callers must handle both.
            If resp.Count > 0 Then
                lista = resp
            Else
                lista = Nothing
            End If
        End If
        Return (respuesta, lista)
    End Function

    ''' <summary>
    ''' Same as GetSaldo with a tercero filter added. Zero rows on OK give Nothing, and a failure
    ''' gives an empty list.
    ''' </summary>
    Public Shared Function GetSaldoTercero(Optional ByVal codSaldo As String = Nothing, Optional ByVal numCuenta As String = Nothing, Optional ByVal NuSucursal As Integer = 0, Optional numTercero As Integer = 0) As (ApiResponse, List(Of SaldoTercero))
        Dim obj = New With {.Codigo = codSaldo, .Cuenta = numCuenta, .Sucursal = NuSucursal, .Tercero = numTercero}
        Dim respuesta As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetSaldoTercero", obj)
        Dim lista As New List(Of SaldoTercero)
        If respuesta.Resultado = ApiEstado.OK Then
            Dim resp As List(Of SaldoTercero) = JsonConvert.DeserializeObject(Of List(Of SaldoTercero))(respuesta.ObjetoRes.ToString)
            If resp.Count > 0 Then
                lista = resp
            Else
                lista = Nothing
            End If
        End If
        Return (respuesta, lista)
    End Function

    ''' <summary>
    ''' soloPredeterminado is sent as Predeterminado. As in the other list getters, zero rows on OK
    ''' become Nothing.
    ''' </summary>
    Public Shared Function GetCuentaRetencion(Optional ByVal numCuenta As String = Nothing, Optional ByVal soloPredeterminado As Boolean = False, Optional ByVal numConcepto As Integer = 0) As (ApiResponse, List(Of CuentaRetencion))
        Dim obj = New With {.Cuenta = numCuenta, .Concepto = numConcepto, .Predeterminado = soloPredeterminado}
        Dim respuesta As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetCuentaRetencion", obj)
        Dim lista As New List(Of CuentaRetencion)
        If respuesta.Resultado = ApiEstado.OK Then
            Dim resp As List(Of CuentaRetencion) = JsonConvert.DeserializeObject(Of List(Of CuentaRetencion))(respuesta.ObjetoRes.ToString)
            If resp.Count > 0 Then
                lista = resp
            Else
                lista = Nothing
            End If
        End If
        Return (respuesta, lista)
    End Function

    ''' <summary>
    ''' The withholding accounts of the given type in force on fecha. A failed call gives an empty list.
    ''' </summary>
    Public Shared Function FuncionTraerRetencionesIVARenta(tipoRetencion As Integer, cuenta As String, fecha As Date) As (ApiResponse, List(Of CuentaRetencion))
        ' Fecha travels as a Date value inside the posted object, so its text form is set by the
        ' JSON serializer the Api layer uses.
        Dim obj = New With {.TipoRetencion = tipoRetencion, .Cuenta = cuenta, .Fecha = fecha}
        Dim respuesta As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/FuncionTraerRetencionesIVARenta", obj)
        Dim lista As New List(Of CuentaRetencion)
        If respuesta.Resultado = ApiEstado.OK Then
            ' Unlike GetCuentaRetencion, an empty server list is returned as-is rather than turned
            ' into Nothing.
            lista = JsonConvert.DeserializeObject(Of List(Of CuentaRetencion))(respuesta.ObjetoRes.ToString)
        End If
        Return (respuesta, lista)
    End Function

    ''' <summary>
    ''' On failure the second value is a new empty CuentaRetencion, so success must be read from the
    ''' ApiResponse.
    ''' </summary>
    Public Shared Function GuardarCuentaRetencion(ByVal cuentaRetencionActual As CuentaRetencion) As (ApiResponse, CuentaRetencion)
        Dim respuesta As ApiResponse = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetCuentaRetencion", cuentaRetencionActual)
        Dim CuentaRetencion As New CuentaRetencion
        If respuesta.Resultado = ApiEstado.OK Then
            'número de documento
            CuentaRetencion = JsonConvert.DeserializeObject(Of CuentaRetencion)(respuesta.ObjetoRes.ToString)
        End If
        Return (respuesta, CuentaRetencion)
    End Function

    ''' <summary>
    ''' Date is a value type, so the default Nothing for fecha is Date.MinValue. That value is what
    ''' gets sent, not a null.
    ''' </summary>
    Public Shared Function GetCuentaBancaria(Optional ByVal cuenta As String = Nothing, Optional ByVal numTipoCuenta As String = Nothing, Optional ByVal fecha As Date = Nothing) As (ApiResponse, List(Of CuentaBancaria))
        Dim obj = New With {.NumCuenta = cuenta, .TipoCuenta = numTipoCuenta, .fechaApertura = fecha}
        Dim respuesta As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetCuentaBancaria", obj)
        Dim lista As New List(Of CuentaBancaria)
        If respuesta.Resultado = ApiEstado.OK Then
            Dim resp As List(Of CuentaBancaria) = JsonConvert.DeserializeObject(Of List(Of CuentaBancaria))(respuesta.ObjetoRes.ToString)
            ' Zero rows on an OK reply become Nothing. A failed call returns the empty list
            ' created above.
            If resp.Count > 0 Then
                lista = resp
            Else
                lista = Nothing
            End If
        End If
        Return (respuesta, lista)
    End Function

    ''' <summary>
    ''' Same save pattern. On failure the second value is a new empty CuentaBancaria.
    ''' </summary>
    Public Shared Function GuardarCuentaBancaria(ByVal cuentaBancariaActual As CuentaBancaria) As (ApiResponse, CuentaBancaria)
        Dim respuesta As ApiResponse = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetCuentaBancaria", cuentaBancariaActual)
        Dim CuentaBancaria As New CuentaBancaria
        If respuesta.Resultado = ApiEstado.OK Then
            'número de documento
            CuentaBancaria = JsonConvert.DeserializeObject(Of CuentaBancaria)(respuesta.ObjetoRes.ToString)
        End If
        Return (respuesta, CuentaBancaria)
    End Function

    Public Shared Function GetDetalle _
    (Optional ByVal numDocumento As String = Nothing, Optional ByVal terceroIdentificacion As Integer = 0, Optional ByVal numCuenta As String = Nothing, Optional ByVal numSucursal As Integer = 0, Optional ByVal fechaDocumento As String = Nothing, Optional ByVal fechaVen As String = Nothing) As (ApiResponse, List(Of Detalles))
        ' Both dates are strings passed to the server as given, with no parsing or format check
        ' here.
        Dim obj = New With {.NumDoc = numDocumento, .Tercero = terceroIdentificacion, .Cuenta = numCuenta, .Sucursal = numSucursal, .FechaDoc = fechaDocumento, .FechaVence = fechaVen}
        Dim respuesta As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetDetalles", obj)
        Dim lista As New List(Of Detalles)
        If respuesta.Resultado = ApiEstado.OK Then
            Dim resp As List(Of Detalles) = JsonConvert.DeserializeObject(Of List(Of Detalles))(respuesta.ObjetoRes.ToString)
            ' The same Nothing-on-zero-rows rule as the other detail and balance getters applies.
            If resp.Count > 0 Then
                lista = resp
            Else
                lista = Nothing
            End If
        End If
        Return (respuesta, lista)
    End Function

    Public Shared Function GetDetallesEstabCuota _
    (Optional ByVal numDocumento As String = Nothing, Optional ByVal terceroIdentificacion As Integer = 0, Optional ByVal numCuenta As String = Nothing, Optional ByVal numSucursal As Integer = 0, Optional ByVal fechaDocumento As String = Nothing, Optional ByVal fechaVen As String = Nothing,
    Optional cuota As Integer = 0, Optional establecimiento As Integer = 0) As (ApiResponse, List(Of DetallesEstabCuota))
        ' Extends the GetDetalle filters with Cuota and Estab, sent under those names.
        Dim obj = New With {.NumDoc = numDocumento, .Tercero = terceroIdentificacion, .Cuenta = numCuenta, .Sucursal = numSucursal, .FechaDoc = fechaDocumento, .FechaVence = fechaVen, .Cuota = cuota, .Estab = establecimiento}
        Dim respuesta As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetDetallesEstabCuota", obj)
        Dim lista As New List(Of DetallesEstabCuota)
        If respuesta.Resultado = ApiEstado.OK Then
            Dim resp As List(Of DetallesEstabCuota) = JsonConvert.DeserializeObject(Of List(Of DetallesEstabCuota))(respuesta.ObjetoRes.ToString)
            ' Zero rows on OK give Nothing, and a failed call gives an empty list.
            If resp.Count > 0 Then
                lista = resp
            Else
                lista = Nothing
            End If
        End If
        Return (respuesta, lista)
    End Function

    ''' <summary>
    ''' Unlike most getters here, no rows and a failed call both come back as a list, either empty
    ''' or as sent by the server.
    ''' </summary>
    Public Shared Function GetDocumentoImg(Optional ByVal codigo As Integer = 0, Optional ByVal numDocumento As Integer = 0) As (ApiResponse, List(Of DocumentoImg))
        Dim obj = New With {.SecImg = codigo, .Documento = numDocumento}
        Dim respuesta As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetDocumentoImg", obj)
        Dim lista As New List(Of DocumentoImg)
        If respuesta.Resultado = ApiEstado.OK Then
            lista = JsonConvert.DeserializeObject(Of List(Of DocumentoImg))(respuesta.ObjetoRes.ToString)
        End If
        Return (respuesta, lista)
    End Function

    Public Shared Function GetFactVentasCred _
    (Optional ByVal numDocumento As String = Nothing, Optional ByVal terceroIdentificacion As Integer = 0, Optional ByVal numCuenta As String = Nothing, Optional ByVal numSucursal As Integer = 0, Optional ByVal fechaDocumento As String = Nothing, Optional ByVal fechaVen As String = Nothing,
        Optional ByVal numCuota As Integer = 0, Optional numEstablecimiento As Integer = 0) As (ApiResponse, List(Of FactVentasCred))
        ' Uses the same filter set as GetDetallesEstabCuota but a different endpoint and result
        ' type.
        Dim obj = New With {.NumDoc = numDocumento, .Tercero = terceroIdentificacion, .Cuenta = numCuenta, .Sucursal = numSucursal, .FechaDoc = fechaDocumento, .FechaVence = fechaVen, .Cuota = numCuota, .Estab = numEstablecimiento}
        Dim respuesta As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetFactVentasCred", obj)
        Dim lista As New List(Of FactVentasCred)
        If respuesta.Resultado = ApiEstado.OK Then
            Dim resp As List(Of FactVentasCred) = JsonConvert.DeserializeObject(Of List(Of FactVentasCred))(respuesta.ObjetoRes.ToString)
            ' Zero rows on OK are turned into Nothing, as in the other list getters.
            If resp.Count > 0 Then
                lista = resp
            Else
                lista = Nothing
            End If
        End If
        Return (respuesta, lista)
    End Function

    Public Shared Function GetGestionCartera(Optional ByVal numSecuencial As Integer = 0, Optional ByVal numSucursal As Integer = 0, Optional ByVal numCuenta As String = Nothing, Optional ByVal idenTercero As Integer = 0, Optional ByVal gestionFecha As String = Nothing) As (ApiResponse, List(Of GestionCartera))
        ' gestionFecha is a string sent unchanged; 0 or Nothing in the other fields is passed on
        ' for the server to interpret.
        Dim obj = New With {.Secuencial = numSecuencial, .Sucursal = numSucursal, .Cuenta = numCuenta, .Tercero = idenTercero, .FechaGestion = gestionFecha}
        Dim respuesta As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetGestionCartera", obj)
        Dim lista As New List(Of GestionCartera)
        If respuesta.Resultado = ApiEstado.OK Then
            Dim resp As List(Of GestionCartera) = JsonConvert.DeserializeObject(Of List(Of GestionCartera))(respuesta.ObjetoRes.ToString)
            ' A failed call leaves an empty list, while an OK reply with zero rows gives Nothing.
            If resp.Count > 0 Then
                lista = resp
            Else
                lista = Nothing
            End If
        End If
        Return (respuesta, lista)
    End Function

#End Region

End Class
