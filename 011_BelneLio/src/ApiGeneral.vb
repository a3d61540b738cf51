' Gives the application one static entry point for reference data and for general server
' operations. Offices, catalogs, dynamic tables, third parties, countries, departments,
' municipalities and currencies are kept in shared lists. A Get method serves a list from memory;
' when it is empty, the Get calls the matching Fecha method. That method reads the local store
' through DatabaseSesion.DatabaseActual, asks the server for rows changed since the date kept in
' the "Tablas" store, upserts them and republishes the list. The other methods post a filter
' object or an entity through Api.ApiPOST and deserialize ObjetoRes with Newtonsoft.Json. Long
' server jobs change the shared Api.TimeoutSegundos and restore it in a Finally block.
Imports Newtonsoft.Json
Imports VelraRo
Imports PeldenixOffline
''' <summary>
''' Clase principal que contiene metodos para la administracion de
''' datos basicos del aplicativo como:
''' - Tablas dinamicas
''' - terceros
''' - paises
''' - o cualquier listas de datos basicos que se necesiten dentro del aplicativo
''' </summary>
Public Class ApiGeneral

    ''' <summary>
    ''' The shared lists act as process-wide caches. Every Get that uses one treats Count = 0 as
    ''' "not loaded yet" and runs a sync. So a list that is still empty after a sync (for example
    ''' when offline with an empty local store) is loaded again on the next call.
    ''' </summary>
    Private Shared _ListaTerceros As List(Of Cliente) = New List(Of Cliente)
    Private Shared _ListaTercerosEstab As List(Of ClientesEstabConsulta) = New List(Of ClientesEstabConsulta)
    Private Shared _ListaCatalogo As List(Of Catalogo) = New List(Of Catalogo)
    Private Shared _ListaTablas As List(Of Tablas) = New List(Of Tablas)
    Private Shared _ListaPaises As List(Of Pais) = New List(Of Pais)
    Private Shared _ListaDepartamentos As List(Of Departamentos) = New List(Of Departamentos)
    Private Shared _ListaMunicipios As List(Of Municipios) = New List(Of Municipios)
    Private Shared _ListaDivisas As List(Of Divisa) = New List(Of Divisa)
    Private Shared _ListaOficinas As List(Of Oficina) = New List(Of Oficina)
    ''' <summary>
    ''' Held only through ModoPrimo. No method in this class reads or assigns it, and
    ''' ConsultarSiEsModoPrimo returns the server answer without touching it.
    ''' </summary>
    Private Shared _ModoPrimo As Boolean

    ''' <summary>
    ''' Each setter replaces the list reference outright, which is how the sync methods publish a
    ''' fresh load. The Get methods call Count on the current value, so these properties must not be
    ''' set to Nothing.
    ''' </summary>
    Public Shared Property ListaTerceros As List(Of Cliente)
        Get
            Return _ListaTerceros
        End Get
        Set(ByVal value As List(Of Cliente))
            _ListaTerceros = value
        End Set
    End Property
    ''' <summary>
    ''' Within this class only GetTercerosConEstabLiteBD assigns it, from the local
    ''' "DatosClienteEstab" table or from a sync, and reads it back on later calls.
    ''' </summary>
    Public Shared Property ListaTercerosEstab As List(Of ClientesEstabConsulta)
        Get
            Return _ListaTercerosEstab
        End Get
        Set(ByVal value As List(Of ClientesEstabConsulta))
            _ListaTercerosEstab = value
        End Set
    End Property

    ''' <summary>
    ''' Filled by GetCatalogoFecha and served by GetCatalogo. When no filter applies, GetCatalogo
    ''' hands out this same list object, so changes a caller makes to the returned list appear in
    ''' every later call.
    ''' </summary>
    Public Shared Property ListaCatalogo As List(Of Catalogo)
        Get
            Return _ListaCatalogo
        End Get
        Set(ByVal value As List(Of Catalogo))
            _ListaCatalogo = value
        End Set
    End Property
    ''' <summary>
    ''' Filled by GetTablasFecha and served by GetTablas. The same sharing applies: an unfiltered
    ''' GetTablas returns this object itself.
    ''' </summary>
    Public Shared Property ListaTablas As List(Of Tablas)
        Get
            Return _ListaTablas
        End Get
        Set(ByVal value As List(Of Tablas))
            _ListaTablas = value
        End Set
    End Property
    ''' <summary>
    ''' Filled by GetPaisesFecha from "DatosPaises" and served by GetPaises.
    ''' </summary>
    Public Shared Property ListaPaises As List(Of Pais)
        Get
            Return _ListaPaises
        End Get
        Set(ByVal value As List(Of Pais))
            _ListaPaises = value
        End Set
    End Property

    ''' <summary>
    ''' Filled by GetDepartamentosFecha from "DatosDepartamentos" and served by GetDepartamentos.
    ''' </summary>
    Public Shared Property ListaDepartamentos As List(Of Departamentos)
        Get
            Return _ListaDepartamentos
        End Get
        Set(ByVal value As List(Of Departamentos))
            _ListaDepartamentos = value
        End Set
    End Property

    ''' <summary>
    ''' Filled by GetMunicipiosFecha from "DatosMunicipios" and served by GetMunicipios.
    ''' </summary>
    Public Shared Property ListaMunicipios As List(Of Municipios)
        Get
            Return _ListaMunicipios
        End Get
        Set(ByVal value As List(Of Municipios))
            _ListaMunicipios = value
        End Set
    End Property
    ''' <summary>
    ''' Filled by GetDivisasFecha from "DatosDivisas" and served by GetDivisas.
    ''' </summary>
    Public Shared Property ListaDivisas As List(Of Divisa)
        Get
            Return _ListaDivisas
        End Get
        Set(ByVal value As List(Of Divisa))
            _ListaDivisas = value
        End Set
    End Property
    ''' <summary>
    ''' Filled by GetOficinasFecha with the whole "DatosOficina" table. OficinasLocales filters it
    ''' in memory, and GetOficinas checks its Count to decide whether to sync first.
    ''' </summary>
    Public Shared Property ListaOficinas As List(Of Oficina)
        Get
            Return _ListaOficinas
        End Get
        Set(ByVal value As List(Of Oficina))
            _ListaOficinas = value
        End Set
    End Property

    Public Shared Property ModoPrimo() As Boolean
        Get
            Return _ModoPrimo
        End Get
        Set(ByVal value As Boolean)
            _ModoPrimo = value
        End Set
    End Property
#Region "OFICINAS"
    ''' <summary>
    ''' The row ids that the syncs write into the "Tablas" store: Terceros (GetTercerosFecha),
    ''' Cuentas (the chart of accounts), Productos and TercerosEstab (GetTercerosConEstabBD).
    ''' </summary>
    Public Enum TablasSincroniza
        ''' <summary>
        ''' These values double as the id column of rows in the "Tablas" store. The other syncs use
        ''' literal ids 4, 5, 7, 8, 9, 13 and 27 in that same id space. A new member must not take
        ''' one of those numbers, or two syncs would overwrite each other's last-sync date.
        ''' </summary>
        Terceros = 0
        Cuentas = 1
        Productos = 2
        TercerosEstab = 3
    End Enum
#End Region

    ''' <summary>
    ''' Looks for offices in memory first and asks the server only when the local filter finds
    ''' nothing. An Integer optional set to Nothing becomes 0, and 0 means "any office". Responsable
    ''' 0 means any responsible person, and soloVigente Nothing means any state.
    ''' </summary>
    Public Shared Function GetOficinas(Optional codCodOficina As Integer = Nothing, Optional soloVigente As Nullable(Of Boolean) = Nothing, Optional Responsable As Long = 0, Optional traerOpcionTodas As Nullable(Of Boolean) = Nothing) As (ApiResponse, List(Of Oficina))
        ' The anonymous object is the body of the server fallback. Its property names are the
        ' field names the endpoint receives, so renaming them changes the request.
        Dim oficinaBusca = New With {.Codigo = codCodOficina, .Vigente = soloVigente, .IdResponsable = Responsable, .TraerOpcionTodas = traerOpcionTodas}
        Dim resp = New ApiResponse
        ' Loads the cache on first use. The return value of GetOficinasFecha is ignored, because
        ' that method publishes its result through ListaOficinas.
        If ListaOficinas.Count <= 0 Then
            GetOficinasFecha()
        End If
        Dim respLocal = OficinasLocales(codCodOficina, soloVigente, Responsable, traerOpcionTodas)
        ' With traerOpcionTodas = True the local answer always holds at least the synthetic "Todas
        ' las oficinas" row, so the server is not reached. Example: codCodOficina 7, soloVigente
        ' True, traerOpcionTodas True, and no office 7 in the cache gives a one-row list with only
        ' that synthetic row, reported as OK from cache.
        If respLocal.Item2 IsNot Nothing AndAlso respLocal.Item2.Count > 0 Then
            ' Answers from the cache report OK, with a detail text saying they came from
            ' the local cache.
            Dim resp2 = New ApiResponse With {.Estado = ApiEstado.OK, .Detalle = New List(Of String) From {"Respuesta local desde cache."}, .ObjetoRes = respLocal.Item2}
            Return (resp2, respLocal.Item2)
        End If
        ' Reached when the cache has no match, including when it is still empty after the sync.
        ' The server gets the same four filters. On a non-OK result the caller receives the
        ' server's response with an empty list.
        resp = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetOficinas", oficinaBusca)
        Dim lstOficinas As New List(Of Oficina)
        If resp.Resultado = ApiEstado.OK Then
            ' ObjetoRes carries the list as JSON text, so ToString hands that text straight to the
            ' deserializer.
            lstOficinas = JsonConvert.DeserializeObject(Of List(Of Oficina))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstOficinas)
    End Function

    ''' <summary>
    ''' Syncs offices into the local "DatosOficina" table and republishes the whole table as
    ''' ListaOficinas. The function has no declared return type, so the (ApiResponse, List) tuple it
    ''' returns reaches callers typed as Object.
    ''' </summary>
    Public Shared Function GetOficinasFecha()
        Dim resp As New ApiResponse
        Dim lstoficinas As New List(Of Oficina)
        Dim lstoficinasbase As New List(Of Oficina)
        Dim BdTablaFecha As New BdLocalTablas
        Dim DatSincronizaDB As DatosSincroniza = Nothing
        Dim FechaUltima = New With {.FechaBusca = ""}
        Try
            ' Read before the sync so that, if a later step fails, the cache still gets the rows
            ' already stored locally.
            lstoficinasbase = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of Oficina)("DatosOficina")
            Dim Tablas As IList(Of BdLocalTablas) = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas")
            ' Row id 27 of "Tablas" holds the server timestamp of the last office sync. With no
            ' such row, FechaBusca stays "" and the request asks for a first, full load. The
            ' day/month/year 24-hour pattern is the same one every sync in this class sends.
            BdTablaFecha = If(Tablas.Count() > 0, Tablas.Where(Function(x) x.id = 27).FirstOrDefault, Nothing)
            If Not IsNothing(BdTablaFecha) Then
                FechaUltima.FechaBusca = Format(BdTablaFecha.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss")
            End If
            ' This inner Try catches a failed POST, bad Base64, failed decompression or bad JSON.
            ' Any of these leaves lstoficinas empty, so the method continues with the local rows
            ' instead of stopping.
            Try
                resp = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetOficinasFecha", FechaUltima)
                If resp.Resultado = ApiEstado.OK Then
                    ' Unwraps the payload: ObjetoRes is Base64 text, decoded to bytes, expanded by
                    ' Helper.DecompressString into the JSON of a DatosSincroniza. Its DatosJson
                    ' holds the changed rows as a second JSON string, and FechaActualiza is the
                    ' timestamp to store for the next request. Every Fecha method uses this same
                    ' chain.
                    DatSincronizaDB = JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(resp.ObjetoRes.ToString)))
                    lstoficinas = JsonConvert.DeserializeObject(Of List(Of Oficina))(DatSincronizaDB.DatosJson)
                End If
            Catch ex As Exception

            End Try

            ' Changed rows are upserted and a new "Tablas" row is built only when something
            ' arrived. Otherwise BdTablaFecha keeps the row read above and is written back
            ' unchanged.
            If lstoficinas.Count > 0 Then
                DatabaseSesion.DatabaseActual.GuardarLista_InsertaOactualiza(Of Oficina)(lstoficinas, "DatosOficina")
                BdTablaFecha = New BdLocalTablas With {.id = 27, .FechaUltSincronizacion = DatSincronizaDB.FechaActualiza, .NombreTabla = "DatosOficina"}
            End If
            ' Re-read after the upsert so the cache holds the merged table. Example: 10 rows
            ' stored, with 2 updated and 1 new row received, gives 11 rows here.
            lstoficinasbase = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of Oficina)("DatosOficina")
            DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(Of BdLocalTablas)(BdTablaFecha, "Tablas")
        Catch ex As Exception
        End Try
        ' This runs after either Try, even after a failure, and publishes whatever local rows were
        ' last read. The list is empty only if the first read of "DatosOficina" failed.
        ListaOficinas = lstoficinasbase
        Return (resp, lstoficinasbase)
    End Function

    ''' <summary>
    ''' Filters ListaOficinas in memory without touching the server or the store. For each
    ''' criterion, 0 or Nothing means no filter, and the criteria are combined with AND.
    ''' </summary>
    Public Shared Function OficinasLocales(Optional codCodOficina As Integer = Nothing, Optional soloVigente As Nullable(Of Boolean) = Nothing, Optional Responsable As Long = 0, Optional traerOpcionTodas As Nullable(Of Boolean) = Nothing) As (ApiResponse, List(Of Oficina))
        Dim resp = New ApiResponse
        ' OrElse short-circuits, so soloVigente.Value is read only when HasValue is True. True
        ' keeps Estado "V" and False keeps "I". An office with any other Estado passes only when
        ' soloVigente is Nothing. Example: an office with Estado "V" and soloVigente False fails
        ' both value branches and is dropped.
        Dim lstOficinas = ListaOficinas.Where(Function(o) (codCodOficina = 0 OrElse o.Codigo = codCodOficina) AndAlso (Not soloVigente.HasValue OrElse (soloVigente.Value AndAlso o.Estado = "V") OrElse (Not soloVigente.Value AndAlso o.Estado = "I")) AndAlso (Responsable = 0 OrElse o.Responsable = Responsable)).ToList()
        ' A Nothing traerOpcionTodas counts as False in this If, so the "Todas las oficinas" row
        ' (Codigo 0) is added only on an explicit True. It goes at index 0 so it is listed first.
        If (traerOpcionTodas) Then lstOficinas.Insert(0, New Oficina() With {.Codigo = 0, .Nombre = "Todas las oficinas"})
        Return (resp, lstOficinas)
    End Function
#Region "LISTAS BASICAS"

#Region "Catalogos Dinamicos"

    ''' <summary>
    ''' Retorna las tablas dinamicas de la empresa
    ''' </summary>
    ''' <param name="tablaNombre">Nombre de la tabla dinamica</param>
    Public Shared Function GetCatalogo(Optional tablaNombre As String = Nothing, Optional vigente As Nullable(Of Boolean) = Nothing, Optional codigoTabla As String = Nothing, Optional numeroTabla As Integer = 0) As (ApiResponse, List(Of Catalogo))
        ' This object only gathers the arguments for the filters below. Nothing is sent to the
        ' server here.
        Dim tablaCatalogoBusca = New With {.NombreTabla = tablaNombre, .SoloVigentes = vigente, .Codigo = codigoTabla, .NumeroTabla = numeroTabla}
        Dim resp As New ApiResponse
        Dim lstCatalogos = New List(Of Catalogo)
        ' Only the cache path sets Estado to "OK". After a sync the returned response is a default
        ' ApiResponse whether or not the sync reached the server, so the list is the only sign of
        ' what was loaded.
        If ListaCatalogo.Count > 0 Then
            resp = New ApiResponse With {.Estado = "OK"}
            ' With no filter argument, the returned list is the ListaCatalogo object itself, not a
            ' copy.
            lstCatalogos = ListaCatalogo
        Else
            GetCatalogoFecha()
            lstCatalogos = ListaCatalogo
        End If

        ' Filters run one after another, and each ToList builds a new list, so the cache is
        ' untouched once any filter applies. An exception in a filter is swallowed, and the list
        ' as filtered up to that step is returned.
        Try
            ' vigente True keeps Estado "V" and False keeps "I". Rows in any other state are
            ' dropped whenever vigente has a value.
            If Not IsNothing(tablaCatalogoBusca.SoloVigentes) Then
                If tablaCatalogoBusca.SoloVigentes Then
                    lstCatalogos = lstCatalogos.Where(Function(c) c.Estado = "V").ToList()
                Else
                    lstCatalogos = lstCatalogos.Where(Function(c) c.Estado = "I").ToList()
                End If
            End If
            If Not IsNothing(tablaCatalogoBusca.Codigo) Then
                lstCatalogos = lstCatalogos.Where(Function(c) c.Codigo = tablaCatalogoBusca.Codigo).ToList
            End If
            ' numeroTabla 0 (the default) means every table number. Example: numeroTabla 12 keeps
            ' only rows whose Tabla is 12.
            If tablaCatalogoBusca.NumeroTabla > 0 Then
                lstCatalogos = lstCatalogos.Where(Function(c) c.Tabla = tablaCatalogoBusca.NumeroTabla).ToList
            End If
            ' Both sides are trimmed and compared ignoring case, so an argument "ventas" matches a
            ' row named "  VENTAS ". A row whose NombreTabla is Nothing gives Nothing through ?.
            ' and never matches a non-blank argument.
            If Not String.IsNullOrWhiteSpace(tablaCatalogoBusca.NombreTabla) Then
                lstCatalogos = lstCatalogos.Where(Function(c) String.Equals(c.NombreTabla?.Trim(), tablaCatalogoBusca.NombreTabla.Trim(), StringComparison.OrdinalIgnoreCase)).ToList()
            End If
        Catch ex As Exception
        End Try
        Return (resp, lstCatalogos)
    End Function


    ''' <summary>
    ''' Same sync chain as the other Fecha methods, using "Tablas" row id 5 and local table
    ''' "DatosCatalogo". The whole body is one Try. Any failure is logged through
    ''' Helper.GuardarErroresOffline tagged "DatosCatalogo" and leaves ListaCatalogo as it was, so
    ''' GetCatalogo tries again on its next call while the list is still empty.
    ''' </summary>
    Public Shared Sub GetCatalogoFecha()
        Try
            Dim lstCatalogo As List(Of Catalogo) = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of Catalogo)("DatosCatalogo")
            Dim Tablas As IList(Of BdLocalTablas) = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas")
            Dim BdTablaFecha As BdLocalTablas = If(Tablas.Count() > 0, Tablas.Where(Function(x) x.id = 5).FirstOrDefault, Nothing)
            Dim FechaUltima = New With {.FechaBusca = ""}
            If Not IsNothing(BdTablaFecha) Then
                FechaUltima.FechaBusca = Format(BdTablaFecha.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss")
            End If
            Dim Listado As List(Of Catalogo) = New List(Of Catalogo)
            Dim DatSincronizaDB As DatosSincroniza = New DatosSincroniza
            Dim APIRespond As ApiResponse = Api.ApiPOST("/General/GetGeneral.asmx/GetCatalogoFecha", FechaUltima)
            If APIRespond.Resultado = ApiEstado.OK Then
                DatSincronizaDB = JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(APIRespond.ObjetoRes.ToString)))
                Listado = JsonConvert.DeserializeObject(Of List(Of Catalogo))(DatSincronizaDB.DatosJson)
            End If
            ' The "Tablas" row is written only when rows arrived. An empty answer keeps the
            ' previous date, so the next sync asks from the same point.
            If Listado.Count > 0 Then
                DatabaseSesion.DatabaseActual.GuardarLista_InsertaOactualiza(Of Catalogo)(Listado, "DatosCatalogo")
                ' Re-read after the upsert so ListaCatalogo gets the merged table rather than only
                ' the rows that just arrived.
                lstCatalogo = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of Catalogo)("DatosCatalogo")
                BdTablaFecha = New BdLocalTablas With {.id = 5, .FechaUltSincronizacion = DatSincronizaDB.FechaActualiza, .NombreTabla = "DatosCatalogo"}
                DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(Of BdLocalTablas)(BdTablaFecha, "Tablas")
            End If
            ListaCatalogo = lstCatalogo
        Catch ex As Exception
            Helper.GuardarErroresOffline(ex.Message, "DatosCatalogo")
        End Try
    End Sub

#End Region

#Region "Terceros"

    ''' <summary>
    ''' Looks in the ListaTerceros cache, then in the local "DatosTercero" table, and runs
    ''' GetTercerosFecha only when both are empty. The requested filters are then applied in memory.
    ''' </summary>
    Public Shared Function GetTercero(Optional documento As Long = Nothing, Optional Proveedor As Nullable(Of Boolean) = Nothing, Optional Empleado As Nullable(Of Boolean) = Nothing, Optional TipoPersona As TipoPersona = TipoPersona.Todos) As (ApiResponse, List(Of Cliente))
        Dim firmaBusca = New With {.identificacion = documento, .SoloProveedor = Proveedor, .SoloEmpleado = Empleado, .TipoPersona = TipoPersona}
        Dim resp = New ApiResponse
        Dim lstTerceros As New List(Of Cliente)
        Dim tercerosDato As New List(Of Cliente)
        If ListaTerceros.Count > 0 Then
            resp = New ApiResponse With {.Estado = "OK"}
            lstTerceros = ListaTerceros
        Else
            Try
                ' A failed store read is swallowed and treated as an empty table, which leads to
                ' the sync below.
                tercerosDato = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of Cliente)("DatosTercero")
            Catch ex As Exception

            End Try

            ' Rows found locally are used for this call only and are not put into ListaTerceros.
            ' While the cache is empty, every call reads the table again.
            If tercerosDato.Count > 0 Then
                lstTerceros = tercerosDato
            Else
                ' This call is outside any Try, so an exception escaping GetTercerosFecha (for
                ' example while decoding the payload) reaches the caller of GetTercero.
                GetTercerosFecha()
                lstTerceros = ListaTerceros
            End If
        End If
        Try
            ' documento defaults to 0, since a Long set to Nothing is 0. Any positive value keeps
            ' only the rows with that Identificacion.
            If firmaBusca.identificacion > 0 Then
                lstTerceros = lstTerceros.Where(Function(c) c.Identificacion = firmaBusca.identificacion).ToList()
            End If
            If Not IsNothing(firmaBusca.SoloProveedor) Then
                ' A Nothing flag means no filter. True keeps only rows whose proveedor flag is
                ' True, and False keeps only those whose flag is False. The empleado filter below
                ' follows the same rule.
                lstTerceros = lstTerceros.Where(Function(c) c.proveedor = firmaBusca.SoloProveedor).ToList
            End If
            If Not IsNothing(firmaBusca.SoloEmpleado) Then
                lstTerceros = lstTerceros.Where(Function(c) c.empleado = firmaBusca.SoloEmpleado).ToList
            End If
            If TipoPersona <> TipoPersona.Todos Then
                ' ClienteBanco keeps the legal persons, as Juridica does: no field of Cliente marks a bank.
                lstTerceros = lstTerceros.Where(Function(c) c.TipoPersona = If(firmaBusca.TipoPersona = TipoPersona.Natural, "N", "J")).ToList
            End If
        Catch ex As Exception

        End Try
        Return (resp, lstTerceros)
    End Function


    ''' <summary>
    ''' Syncs third parties using "Tablas" row id TablasSincroniza.Terceros (0) and local table
    ''' "DatosCliente", then loads that whole table into ListaTerceros. When there is no current
    ''' local database it does nothing, and the cache keeps its previous value.
    ''' </summary>
    Public Shared Sub GetTercerosFecha()
        Dim APIResp As New ApiResponse
        Dim Listado As New List(Of Cliente)
        Dim BdTablaFecha As BdLocalTablas
        Dim DatSincronizaDB As DatosSincroniza = New DatosSincroniza
        Dim FechaUltima = New With {.FechaBusca = ""}
        If Not IsNothing(DatabaseSesion.DatabaseActual) Then
            Dim Tablas As IList(Of BdLocalTablas) = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas")
            BdTablaFecha = If(Tablas.Count() > 0, Tablas.Where(Function(x) x.id = TablasSincroniza.Terceros).FirstOrDefault, Nothing)
            If Not IsNothing(BdTablaFecha) Then
                FechaUltima.FechaBusca = Format(BdTablaFecha.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss")
            End If
            ' The body carries only FechaBusca. An empty value (no "Tablas" row yet) asks for a
            ' full load.
            APIResp = Api.ApiPOST("/General/GetGeneral.asmx/GetTercerosFecha", FechaUltima)
            If APIResp.Resultado = ApiEstado.OK Then
                ' Each decode step checks for Nothing, so a missing payload or DatosJson leaves
                ' Listado empty instead of failing. Base64, decompression and JSON errors are not
                ' caught in this method.
                If Not IsNothing(APIResp.ObjetoRes) Then
                    DatSincronizaDB = JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(APIResp.ObjetoRes.ToString)))
                    If Not IsNothing(DatSincronizaDB) Then
                        If Not IsNothing(DatSincronizaDB.DatosJson) Then
                            Listado = JsonConvert.DeserializeObject(Of List(Of Cliente))(DatSincronizaDB.DatosJson)
                        End If
                    End If
                End If
            End If
            If Listado.Count > 0 Then
                ' The upsert and the date write share one Try. An upsert failure is logged with
                ' tag "DatosCliente" and also skips the date, so the next sync requests the same
                ' rows again.
                Try
                    DatabaseSesion.DatabaseActual.GuardarLista_InsertaOactualiza(Of Cliente)(Listado, "DatosCliente")
                    BdTablaFecha = New BdLocalTablas
                    BdTablaFecha.id = TablasSincroniza.Terceros
                    BdTablaFecha.FechaUltSincronizacion = DatSincronizaDB.FechaActualiza
                    BdTablaFecha.NombreTabla = "DatosCliente"
                    DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(Of BdLocalTablas)(BdTablaFecha, "Tablas")
                Catch ex As Exception
                    Helper.GuardarErroresOffline(ex.Message, "DatosCliente")
                End Try
            End If
            ' Runs whether or not rows arrived, so ListaTerceros always reflects the full local
            ' table. The read is not inside a Try.
            ListaTerceros = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of Cliente)("DatosCliente")
        End If

    End Sub
    ''' <summary>
    ''' Filters the cache in memory when it has rows. Otherwise it sends the same filters to the
    ''' server's GetTercero and returns that answer without storing it in ListaTerceros.
    ''' </summary>
    Public Shared Function GetTerceroANT(Optional documento As Long = Nothing, Optional Proveedor As Nullable(Of Boolean) = Nothing, Optional Empleado As Nullable(Of Boolean) = Nothing) As (ApiResponse, List(Of Cliente))
        Dim firmaBusca = New With {.identificacion = documento, .SoloProveedor = Proveedor, .SoloEmpleado = Empleado}
        Dim resp = New ApiResponse
        Dim lstTerceros As New List(Of Cliente)
        If ListaTerceros.Count > 0 Then
            resp = New ApiResponse With {.Estado = "OK"}
            lstTerceros = ListaTerceros
            If firmaBusca.identificacion > 0 Then
                lstTerceros = lstTerceros.Where(Function(c) c.Identificacion = firmaBusca.identificacion).ToList()
            End If
            If Not IsNothing(firmaBusca.SoloProveedor) Then
                lstTerceros = lstTerceros.Where(Function(c) c.proveedor = firmaBusca.SoloProveedor).ToList
            End If
            If Not IsNothing(firmaBusca.SoloEmpleado) Then
                lstTerceros = lstTerceros.Where(Function(c) c.empleado = firmaBusca.SoloEmpleado).ToList
            End If
        Else
            ' The server receives identificacion, SoloProveedor and SoloEmpleado as fields of the
            ' body and does the filtering itself.
            resp = Api.ApiPOST("/General/GetGeneral.asmx/GetTercero", firmaBusca)
            If resp.Resultado = ApiEstado.OK Then
                lstTerceros = JsonConvert.DeserializeObject(Of List(Of Cliente))(resp.ObjetoRes.ToString)
            End If
        End If
        Return (resp, lstTerceros)
    End Function
    Public Shared Function GuardarCliente(Tercero As Cliente) As ApiResponse
        ' Posts the Cliente as given. ListaTerceros and the local table are not updated here, so
        ' cached reads keep the old version until the next sync.
        Return Api.ApiPOST("/General/SetGeneral.asmx/SetCliente", Tercero)
    End Function
    Public Shared Function GetTercerosConEstablecimientoANT() As (ApiResponse, List(Of ClientesEstabConsulta))
        Dim resp = New ApiResponse
        Dim lstTerceros As New List(Of ClientesEstabConsulta)
        ' The literal "{}" is the request body, since the endpoint takes no filters. Nothing is
        ' cached or stored locally.
        resp = Api.ApiPOST("/General/GetGeneral.asmx/GetTercerosConEstablecimiento", "{}")
        If resp.Resultado = ApiEstado.OK Then
            lstTerceros = JsonConvert.DeserializeObject(Of List(Of ClientesEstabConsulta))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstTerceros)
    End Function
    ''' <summary>
    ''' Syncs third parties with establishments using "Tablas" row id TablasSincroniza.TercerosEstab
    ''' (3) and local table "DatosClienteEstab". It returns only the rows received in this call, not
    ''' the whole table. After a sync with no changes the list is empty even though the table may
    ''' hold rows.
    ''' </summary>
    Public Shared Function GetTercerosConEstabBD() As (ApiResponse, List(Of ClientesEstabConsulta))
        Dim resp = New ApiResponse
        Dim lstTerceros As New List(Of ClientesEstabConsulta)
        Dim lstTercerosBase As New List(Of ClientesEstabConsulta)
        Dim BdTablas As BdLocalTablas
        Dim DatSincronizaDB As DatosSincroniza = Nothing
        Dim FechaUltima = New With {.FechaBusca = ""}
        Try
            Dim Tablas As IList(Of BdLocalTablas) = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas")
            BdTablas = If(Tablas.Count() > 0, Tablas.Where(Function(x) x.id = TablasSincroniza.TercerosEstab).FirstOrDefault, Nothing)
            If Not IsNothing(BdTablas) Then
                FechaUltima.FechaBusca = Format(BdTablas.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss")
            End If
            ' The date sent is whatever "Tablas" row 3 holds, even if the local table itself is
            ' empty. "" asks for everything.
            resp = Api.ApiPOST("/General/GetGeneral.asmx/GetTercerosEstabFecha", FechaUltima)
            If resp.Resultado = ApiEstado.OK Then
                DatSincronizaDB = JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(resp.ObjetoRes.ToString)))
                lstTercerosBase = JsonConvert.DeserializeObject(Of List(Of ClientesEstabConsulta))(DatSincronizaDB.DatosJson)
            End If
            lstTerceros = lstTercerosBase
            If lstTerceros.Count > 0 Then
                ' Storage errors are logged with tag "DatosClienteEstab" and skip the date update.
                ' The outer Catch logs failures of the read, POST or decoding the same way. In
                ' both cases resp keeps the last response received.
                Try
                    DatabaseSesion.DatabaseActual.GuardarLista_InsertaOactualiza(Of ClientesEstabConsulta)(lstTerceros, "DatosClienteEstab")
                    BdTablas = New BdLocalTablas()
                    BdTablas.id = TablasSincroniza.TercerosEstab
                    BdTablas.FechaUltSincronizacion = DatSincronizaDB.FechaActualiza
                    BdTablas.NombreTabla = "DatosClienteEstab"
                    DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(Of BdLocalTablas)(BdTablas, "Tablas")
                Catch ex As Exception
                    Helper.GuardarErroresOffline(ex.Message, "DatosClienteEstab")
                End Try
            End If
        Catch ex As Exception
            Helper.GuardarErroresOffline(ex.Message, "DatosClienteEstab")
        End Try

        Return (resp, lstTerceros)
    End Function
    ''' <summary>
    ''' The only method in this class that fills ListaTercerosEstab. It tries the cache, then the
    ''' local table, and syncs only when both are empty. Any exception is swallowed, and the list
    ''' built so far (possibly empty) is returned.
    ''' </summary>
    Public Shared Function GetTercerosConEstabLiteBD() As List(Of ClientesEstabConsulta)
        Dim lstTerceros = New List(Of ClientesEstabConsulta)
        Try
            If ListaTercerosEstab.Count > 0 Then
                lstTerceros = ListaTercerosEstab
            Else
                Dim CltesConEstablecimiento As IList(Of ClientesEstabConsulta) = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of ClientesEstabConsulta)("DatosClienteEstab")
                ' The sync result is cached only when its response is OK. An OK sync that brings
                ' zero rows caches an empty list, so the next call finds Count = 0 again and
                ' repeats the table read and the sync.
                If CltesConEstablecimiento.Count <= 0 Then
                    Dim ListadoCltes = GetTercerosConEstabBD()
                    If ListadoCltes.Item1.Resultado = ApiEstado.OK Then
                        lstTerceros = ListadoCltes.Item2
                        ListaTercerosEstab = lstTerceros
                    End If
                Else
                    ' A non-empty local table becomes both the result and the cache, so later
                    ' calls skip the store entirely.
                    lstTerceros = CltesConEstablecimiento
                    ListaTercerosEstab = CltesConEstablecimiento
                End If
            End If
        Catch ex As Exception
        End Try
        Return lstTerceros
    End Function

#End Region

#Region "Paises"

    ''' <summary>
    ''' An empty or blank codigo (the default) returns every cached country. Otherwise only rows
    ''' whose Codigo equals it exactly are kept.
    ''' </summary>
    Public Shared Function GetPaises(Optional codigo As String = "") As (ApiResponse, List(Of Pais))
        Dim paisesBusca = New With {.CodigoPais = codigo}
        Dim lstPaises As New List(Of Pais)
        Dim resp = New ApiResponse
        ' As in GetCatalogo, Estado is "OK" only on a cache hit. After GetPaisesFecha the response
        ' is a default ApiResponse.
        If ListaPaises.Count > 0 Then
            resp = New ApiResponse With {.Estado = "OK"}
            lstPaises = ListaPaises
        Else
            GetPaisesFecha()
            lstPaises = ListaPaises
        End If
        Try
            If Not String.IsNullOrWhiteSpace(paisesBusca.CodigoPais) Then
                lstPaises = lstPaises.Where(Function(p) p.Codigo = paisesBusca.CodigoPais).ToList
            End If
        Catch ex As Exception

        End Try
        Return (resp, lstPaises)
    End Function
    ''' <summary>
    ''' Same sync chain with "Tablas" row id 7 and local table "DatosPaises". Failures are logged
    ''' under "DatosPaises" and leave ListaPaises unchanged.
    ''' </summary>
    Public Shared Sub GetPaisesFecha()
        Try
            Dim lstPaises As List(Of Pais) = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of Pais)("DatosPaises")
            Dim Tablas As IList(Of BdLocalTablas) = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas")
            Dim BdTablaFecha As BdLocalTablas = If(Tablas.Count() > 0, Tablas.Where(Function(x) x.id = 7).FirstOrDefault, Nothing)
            Dim FechaUltima = New With {.FechaBusca = ""}
            If Not IsNothing(BdTablaFecha) Then
                FechaUltima.FechaBusca = Format(BdTablaFecha.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss")
            End If
            Dim LstPaisesDB As List(Of Pais) = New List(Of Pais)
            Dim DatSincronizaDB As DatosSincroniza = New DatosSincroniza
            Dim APIResp As ApiResponse = Api.ApiPOST("/General/GetGeneral.asmx/GetPaisesFecha", FechaUltima)
            If APIResp.Resultado = ApiEstado.OK Then
                DatSincronizaDB = JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(APIResp.ObjetoRes.ToString)))
                LstPaisesDB = JsonConvert.DeserializeObject(Of List(Of Pais))(DatSincronizaDB.DatosJson)
            End If
            ' The date row is written only when rows arrived, and the table is re-read so the
            ' cache gets old and new rows together.
            If LstPaisesDB.Count > 0 Then
                DatabaseSesion.DatabaseActual.GuardarLista_InsertaOactualiza(Of Pais)(LstPaisesDB, "DatosPaises")
                lstPaises = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of Pais)("DatosPaises")
                BdTablaFecha = New BdLocalTablas With {.id = 7, .FechaUltSincronizacion = DatSincronizaDB.FechaActualiza, .NombreTabla = "DatosPaises"}
                DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(Of BdLocalTablas)(BdTablaFecha, "Tablas")
            End If
            ListaPaises = lstPaises
        Catch ex As Exception
            Helper.GuardarErroresOffline(ex.Message, "DatosPaises")
        End Try

    End Sub

#End Region


#Region "Departamentos"

    ''' <summary>
    ''' Both filters are optional and combine with AND. Example: CodDpto "05" with codPais "" keeps
    ''' every department coded "05" in any country, while adding a country code narrows the list to
    ''' that country's row.
    ''' </summary>
    Public Shared Function GetDepartamentos(Optional CodDpto As String = "", Optional codPais As String = "") As (ApiResponse, List(Of Departamentos))
        Dim Busca = New With {.CodigoDepartamento = CodDpto, .CodigoPais = codPais}
        Dim lstDepartamentos As New List(Of Departamentos)
        Dim resp = New ApiResponse
        If ListaDepartamentos.Count > 0 Then
            resp = New ApiResponse With {.Estado = "OK"}
            lstDepartamentos = ListaDepartamentos
        Else
            GetDepartamentosFecha()
            lstDepartamentos = ListaDepartamentos
        End If
        Try
            If Not String.IsNullOrWhiteSpace(Busca.CodigoDepartamento) Then
                lstDepartamentos = lstDepartamentos.Where(Function(d) d.CodigoDepartamento = Busca.CodigoDepartamento).ToList
            End If
            If Not String.IsNullOrWhiteSpace(Busca.CodigoPais) Then
                lstDepartamentos = lstDepartamentos.Where(Function(d) d.CodigoPais = Busca.CodigoPais).ToList
            End If
        Catch ex As Exception

        End Try
        Return (resp, lstDepartamentos)
    End Function
    ''' <summary>
    ''' Same sync chain with "Tablas" row id 8 and local table "DatosDepartamentos". Errors are
    ''' logged under that name, and ListaDepartamentos keeps its previous value.
    ''' </summary>
    Public Shared Sub GetDepartamentosFecha()
        Try
            Dim lstDepartamentos As List(Of Departamentos) = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of Departamentos)("DatosDepartamentos")
            Dim Tablas As IList(Of BdLocalTablas) = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas")
            Dim BdTablaFecha As BdLocalTablas = If(Tablas.Count() > 0, Tablas.Where(Function(x) x.id = 8).FirstOrDefault, Nothing)
            Dim FechaUltima = New With {.FechaBusca = ""}
            If Not IsNothing(BdTablaFecha) Then
                FechaUltima.FechaBusca = Format(BdTablaFecha.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss")
            End If
            Dim LstDptosDB As List(Of Departamentos) = New List(Of Departamentos)
            Dim DatSincronizaDB As DatosSincroniza = New DatosSincroniza
            Dim APIResp As ApiResponse = Api.ApiPOST("/General/GetGeneral.asmx/GetDepartamentosFecha", FechaUltima)
            If APIResp.Resultado = ApiEstado.OK Then
                DatSincronizaDB = JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(APIResp.ObjetoRes.ToString)))
                LstDptosDB = JsonConvert.DeserializeObject(Of List(Of Departamentos))(DatSincronizaDB.DatosJson)
            End If
            If LstDptosDB.Count > 0 Then
                DatabaseSesion.DatabaseActual.GuardarLista_InsertaOactualiza(Of Departamentos)(LstDptosDB, "DatosDepartamentos")
                lstDepartamentos = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of Departamentos)("DatosDepartamentos")
                BdTablaFecha = New BdLocalTablas With {.id = 8, .FechaUltSincronizacion = DatSincronizaDB.FechaActualiza, .NombreTabla = "DatosDepartamentos"}
                DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(Of BdLocalTablas)(BdTablaFecha, "Tablas")
            End If
            ListaDepartamentos = lstDepartamentos
        Catch ex As Exception
            Helper.GuardarErroresOffline(ex.Message, "DatosDepartamentos")
        End Try
    End Sub
#End Region

#Region "Municipios"

    ''' <summary>
    ''' Three optional filters combine with AND. Note the positional order: municipality code, then
    ''' id, then department code. Example: GetMunicipios("", "", dep) lists every municipality of
    ''' department dep.
    ''' </summary>
    Public Shared Function GetMunicipios(Optional codigoMunicipio As String = "", Optional idMunicipio As String = "", Optional codigoDepartamento As String = "") As (ApiResponse, List(Of Municipios))
        Dim Busca = New With {.CodMunicipio = codigoMunicipio, .CodDepartamento = codigoDepartamento, .IdMunicipio = idMunicipio}
        Dim lstMunicipios As New List(Of Municipios)
        Dim resp = New ApiResponse
        If ListaMunicipios.Count > 0 Then
            resp = New ApiResponse With {.Estado = "OK"}
            lstMunicipios = ListaMunicipios
        Else
            GetMunicipiosFecha()
            lstMunicipios = ListaMunicipios
        End If
        Try
            If Not String.IsNullOrWhiteSpace(Busca.CodMunicipio) Then
                lstMunicipios = lstMunicipios.Where(Function(m) m.CodigoMunicipio = Busca.CodMunicipio).ToList
            End If
            If Not String.IsNullOrWhiteSpace(Busca.CodDepartamento) Then
                lstMunicipios = lstMunicipios.Where(Function(m) m.CodigoDepartamento = Busca.CodDepartamento).ToList
            End If
            If Not String.IsNullOrWhiteSpace(Busca.IdMunicipio) Then
                lstMunicipios = lstMunicipios.Where(Function(m) m.IdMunicipio = Busca.IdMunicipio).ToList
            End If
        Catch Ex As Exception
        End Try
        Return (resp, lstMunicipios)
    End Function
    ''' <summary>
    ''' Same sync chain with "Tablas" row id 9 and local table "DatosMunicipios". Errors are logged
    ''' under that name and leave ListaMunicipios as it was.
    ''' </summary>
    Public Shared Sub GetMunicipiosFecha()
        Try
            Dim lstMunicipios As List(Of Municipios) = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of Municipios)("DatosMunicipios")
            Dim Tablas As IList(Of BdLocalTablas) = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas")
            Dim BdTablaFecha As BdLocalTablas = If(Tablas.Count() > 0, Tablas.Where(Function(x) x.id = 9).FirstOrDefault, Nothing)
            Dim FechaUltima = New With {.FechaBusca = ""}
            If Not IsNothing(BdTablaFecha) Then
                FechaUltima.FechaBusca = Format(BdTablaFecha.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss")
            End If
            Dim LstMunicipiosDB As List(Of Municipios) = New List(Of Municipios)
            Dim DatSincronizaDB As DatosSincroniza = New DatosSincroniza
            Dim APIResp As ApiResponse = Api.ApiPOST("/General/GetGeneral.asmx/GetMunicipiosFecha", FechaUltima)
            If APIResp.Resultado = ApiEstado.OK Then
                DatSincronizaDB = JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(APIResp.ObjetoRes.ToString)))
                LstMunicipiosDB = JsonConvert.DeserializeObject(Of List(Of Municipios))(DatSincronizaDB.DatosJson)
            End If
            If LstMunicipiosDB.Count > 0 Then
                DatabaseSesion.DatabaseActual.GuardarLista_InsertaOactualiza(Of Municipios)(LstMunicipiosDB, "DatosMunicipios")
                lstMunicipios = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of Municipios)("DatosMunicipios")
                BdTablaFecha = New BdLocalTablas With {.id = 9, .FechaUltSincronizacion = DatSincronizaDB.FechaActualiza, .NombreTabla = "DatosMunicipios"}
                DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(Of BdLocalTablas)(BdTablaFecha, "Tablas")
            End If
            ListaMunicipios = lstMunicipios
        Catch ex As Exception
            Helper.GuardarErroresOffline(ex.Message, "DatosMunicipios")
        End Try
    End Sub
#End Region
#End Region

#Region "TERCEROS"
    ''' <summary>
    ''' There are three outcomes. An OK answer with rows returns the first relation, an OK answer
    ''' with an empty list returns Nothing, and a non-OK answer returns a new empty ClienteRelacion.
    ''' It posts to the same endpoint as GetRelacionTercero, but with fields Identificacion and
    ''' IdentificacionRelacionTercero instead of Cliente and TerceroRel.
    ''' </summary>
    Public Shared Function GetTerceroRelacion(identificacionTercero As Long, RelacionTerceroIdentificacion As Long) As (ApiResponse, ClienteRelacion)
        Dim firmaBusca = New With {.Identificacion = identificacionTercero, .IdentificacionRelacionTercero = RelacionTerceroIdentificacion}
        Dim resp As ApiResponse
        resp = Api.ApiPOST("/General/GetGeneral.asmx/GetRelacionTerceros", firmaBusca)
        Dim terceroRelacion As New ClienteRelacion
        If resp.Resultado = ApiEstado.OK Then
            Dim ConsRelacion As List(Of ClienteRelacion) = JsonConvert.DeserializeObject(Of List(Of ClienteRelacion))(resp.ObjetoRes.ToString)
            If ConsRelacion.Count > 0 Then
                terceroRelacion = ConsRelacion(0)
            Else
                terceroRelacion = Nothing
            End If
        End If
        Return (resp, terceroRelacion)
    End Function
    Public Shared Function GetEstablecimientosTercero(identificacionTercero As Long, Optional EstablecimientoCodigo As Integer = 0, Optional incluirItemTodos As Boolean = False) As (ApiResponse, List(Of ClienteEstab))
        Dim firmaBusca = New With {.Cliente = identificacionTercero, .CodigoEstablecimiento = EstablecimientoCodigo}
        Dim resp As ApiResponse
        resp = Api.ApiPOST("/General/GetGeneral.asmx/GetEstablecimientosTercero", firmaBusca)
        Dim lstTerceroEstab As New List(Of ClienteEstab)
        If resp.Resultado = ApiEstado.OK Then
            lstTerceroEstab = JsonConvert.DeserializeObject(Of List(Of ClienteEstab))(resp.ObjetoRes.ToString)
            If incluirItemTodos Then lstTerceroEstab.Insert(0, New ClienteEstab With {.CodigoEstablecimiento = 0, .Nombre = "TODOS LOS ESTABLECIMIENTOS", .Cliente = identificacionTercero})
        End If
        Return (resp, lstTerceroEstab)
    End Function
    ''' <summary>
    ''' Both the third party and the contact code are required. The server receives them as Cliente
    ''' and CodigoContacto, and on failure the list is empty.
    ''' </summary>
    Public Shared Function GetContactosTercero(identificacionTercero As Long, contactoCodigo As Integer) As (ApiResponse, List(Of ClienteContacto))
        Dim firmaBusca = New With {.Cliente = identificacionTercero, .CodigoContacto = contactoCodigo}
        Dim resp As ApiResponse
        resp = Api.ApiPOST("/General/GetGeneral.asmx/GetContactosTercero", firmaBusca)
        Dim lstTerceroContacto As New List(Of ClienteContacto)
        If resp.Resultado = ApiEstado.OK Then
            lstTerceroContacto = JsonConvert.DeserializeObject(Of List(Of ClienteContacto))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstTerceroContacto)
    End Function

    ''' <summary>
    ''' Returns the whole list, not just the first row. terceroIdentificacionRelacion defaults to 0
    ''' and is sent as TerceroRel.
    ''' </summary>
    Public Shared Function GetRelacionTercero(identificacionTercero As Long, Optional terceroIdentificacionRelacion As Long = 0) As (ApiResponse, List(Of ClienteRelacion))
        Dim firmaBusca = New With {.Cliente = identificacionTercero, .TerceroRel = terceroIdentificacionRelacion}
        Dim resp As ApiResponse
        resp = Api.ApiPOST("/General/GetGeneral.asmx/GetRelacionTerceros", firmaBusca)
        Dim lstTerceroRela As New List(Of ClienteRelacion)
        If resp.Resultado = ApiEstado.OK Then
            lstTerceroRela = JsonConvert.DeserializeObject(Of List(Of ClienteRelacion))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstTerceroRela)
    End Function

#End Region

#Region "TABLAS DINAMICAS"
    ''' <summary>
    ''' numero is a Short whose Nothing default is 0, meaning every table. The filters run on the
    ''' cached or freshly synced ListaTablas and combine with AND.
    ''' </summary>
    Public Shared Function GetTablas(Optional numero As Short = Nothing, Optional tablanombre As String = "", Optional vigente As Nullable(Of Boolean) = Nothing) As (ApiResponse, List(Of Tablas))
        Dim firmaBusca = New With {.Codigo = numero, .NombreTablas = tablanombre, .Estado = vigente}
        Dim resp As New ApiResponse

        Dim lstTablas = New List(Of Tablas)
        If ListaTablas.Count > 0 Then
            resp = New ApiResponse With {.Estado = "OK"}
            lstTablas = ListaTablas
        Else
            GetTablasFecha()
            lstTablas = ListaTablas
        End If

        ' The state filter keeps "V" for True and "I" for False. The name filter trims both sides
        ' and ignores case, as in GetCatalogo. An exception inside a filter is swallowed, and the
        ' list as filtered so far is returned.
        Try
            If Not IsNothing(firmaBusca.Estado) Then
                If firmaBusca.Estado Then
                    lstTablas = lstTablas.Where(Function(t) t.Estado = "V").ToList()
                Else
                    lstTablas = lstTablas.Where(Function(t) t.Estado = "I").ToList()
                End If
            End If
            If numero > 0 Then
                lstTablas = lstTablas.Where(Function(t) t.Codigo = firmaBusca.Codigo).ToList
            End If
            If Not String.IsNullOrWhiteSpace(firmaBusca.NombreTablas) Then
                lstTablas = lstTablas.Where(Function(t) String.Equals(t.NombreTabla?.Trim(), firmaBusca.NombreTablas.Trim(), StringComparison.OrdinalIgnoreCase)).ToList()
            End If
        Catch ex As Exception

        End Try

        Return (resp, lstTablas)
    End Function

    ''' <summary>
    ''' Same sync chain with "Tablas" row id 4 and local table "DatosTablasCatalogo". Errors are
    ''' logged under that name and leave ListaTablas unchanged.
    ''' </summary>
    Public Shared Sub GetTablasFecha()
        Try
            Dim lstTablas As List(Of Tablas) = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of Tablas)("DatosTablasCatalogo")
            Dim Tablas As IList(Of BdLocalTablas) = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas")
            Dim BdTablaFecha As BdLocalTablas = If(Tablas.Count() > 0, Tablas.Where(Function(x) x.id = 4).FirstOrDefault, Nothing)
            Dim FechaUltima = New With {.FechaBusca = ""}
            If Not IsNothing(BdTablaFecha) Then
                FechaUltima.FechaBusca = Format(BdTablaFecha.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss")
            End If
            Dim Listado As List(Of Tablas) = New List(Of Tablas)
            Dim DatSincronizaDB As DatosSincroniza = Nothing
            Dim APIRespond As ApiResponse = Api.ApiPOST("/General/GetGeneral.asmx/GetTablasFecha", FechaUltima)
            If APIRespond.Resultado = ApiEstado.OK Then
                DatSincronizaDB = JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(APIRespond.ObjetoRes.ToString)))
                Listado = JsonConvert.DeserializeObject(Of List(Of Tablas))(DatSincronizaDB.DatosJson)
            End If
            If Listado.Count > 0 Then
                DatabaseSesion.DatabaseActual.GuardarLista_InsertaOactualiza(Of Tablas)(Listado, "DatosTablasCatalogo")
                lstTablas = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of Tablas)("DatosTablasCatalogo")
                BdTablaFecha = New BdLocalTablas With {.id = 4, .FechaUltSincronizacion = DatSincronizaDB.FechaActualiza, .NombreTabla = "DatosTablasCatalogo"}
                DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(Of BdLocalTablas)(BdTablaFecha, "Tablas")
            End If
            ListaTablas = lstTablas
        Catch ex As Exception
            Helper.GuardarErroresOffline(ex.Message, "DatosTablasCatalogo")
        End Try
    End Sub

    ''' <summary>
    ''' numeroMaximo keeps its default of 0 when the call does not succeed.
    ''' </summary>
    Public Shared Function GetNumeroMaximo(tablacampo As String, tablanombre As String) As (ApiResponse, Integer)
        ' Sends the field and table names as CampoTabla and NombreTabla. The payload is read as a
        ' JSON integer.
        Dim FirmaBusca = New With {.CampoTabla = tablacampo, .NombreTabla = tablanombre}
        Dim resp As ApiResponse
        Dim numeroMaximo As Integer
        resp = Api.ApiPOST("/General/GetGeneral.asmx/GetNumeroMaximo", FirmaBusca)
        If resp.Resultado = ApiEstado.OK Then
            Dim Contador = JsonConvert.DeserializeObject(Of Integer)(resp.ObjetoRes.ToString)
            If Not IsNothing(Contador) Then
                numeroMaximo = Contador
            Else
                numeroMaximo = 0
            End If
        End If

        Return (resp, numeroMaximo)
    End Function

    ''' <summary>
    ''' On an OK answer with rows the first row is returned. On an OK answer with an empty list the
    ''' result is Nothing. On failure it is a new empty Tablas. ListaTablas is not refreshed, so
    ''' GetTablas keeps serving the cached copy.
    ''' </summary>
    Public Shared Function GuardarTabla(Tabla As Tablas) As (ApiResponse, Tablas)
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/SetTabla", Tabla)
        Dim TablaDatosActualizados = New Tablas
        If resp.Resultado = ApiEstado.OK Then
            Dim lstTablas As List(Of Tablas) = JsonConvert.DeserializeObject(Of List(Of Tablas))(resp.ObjetoRes.ToString)
            If lstTablas.Count > 0 Then
                TablaDatosActualizados = lstTablas(0)
            Else
                TablaDatosActualizados = Nothing
            End If
        End If
        Return (resp, TablaDatosActualizados)
    End Function

    ''' <summary>
    ''' Saves (Accion 0) or edits a table through GuardarTabla: SetTabla stores both, so Accion is
    ''' not sent.
    ''' </summary>
    Public Shared Function GuardarEditarTabla(Tabla As Tablas, Accion As Integer) As (ApiResponse, Tablas)
        Return GuardarTabla(Tabla)
    End Function

#End Region

    ''' <summary>
    ''' On an OK answer whose payload deserializes to Nothing, the result is Nothing rather than an
    ''' empty list. On failure it stays an empty list.
    ''' </summary>
    Public Shared Function GetActividades(codigo As String) As (ApiResponse, List(Of Actividades))
        Dim FirmaBusca = New With {.CodActividad = codigo}
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetActividades", FirmaBusca)
        Dim lstActividades As New List(Of Actividades)
        If resp.Resultado = ApiEstado.OK Then
            Dim Actividades = JsonConvert.DeserializeObject(Of List(Of Actividades))(resp.ObjetoRes.ToString)
            If Not IsNothing(Actividades) Then
                lstActividades = Actividades
            Else
                lstActividades = Nothing
            End If
        End If
        Return (resp, lstActividades)
    End Function

    ''' <summary>
    ''' Integer optionals left at Nothing arrive as 0, and strings as "". All five are sent as they
    ''' are, and this method does no filtering of its own. The result follows the same
    ''' Nothing-versus-empty rule as GetActividades.
    ''' </summary>
    Public Shared Function GetComprobantesProceso(Optional codigoAp As String = "", Optional codigoProceso As String = "", Optional codigoOficina As Integer = Nothing, Optional codigoTipoComprobante As String = "", Optional codigoComprobante As Integer = Nothing) As (ApiResponse, List(Of ComprobanteProceso))
        Dim FirmaBusca = New With {.Ap = codigoAp, .CodProceso = codigoProceso, .CodOficina = codigoOficina, .CodTipoComprobante = codigoTipoComprobante, .IdComprobante = codigoComprobante}
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetComprobanteProceso", FirmaBusca)
        Dim lstComprobantes As New List(Of ComprobanteProceso)
        If resp.Resultado = ApiEstado.OK Then
            Dim Comprobantes As List(Of ComprobanteProceso) = JsonConvert.DeserializeObject(Of List(Of ComprobanteProceso))(resp.ObjetoRes.ToString)
            If Not IsNothing(Comprobantes) Then
                lstComprobantes = Comprobantes
            Else
                lstComprobantes = Nothing
            End If
        End If
        Return (resp, lstComprobantes)
    End Function

    ''' <summary>
    ''' Sends the table name as NombreTabla, with "" as the default. The result is Nothing when an
    ''' OK payload deserializes to Nothing.
    ''' </summary>
    Public Shared Function GetSecuenciales(Optional tablaNombre As String = "") As (ApiResponse, List(Of Secuenciales))
        Dim FirmaBusca = New With {.NombreTabla = tablaNombre}
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetSecuenciales", FirmaBusca)
        Dim lstSecuenciales As New List(Of Secuenciales)
        If resp.Resultado = ApiEstado.OK Then
            Dim Secuenciales As List(Of Secuenciales) = JsonConvert.DeserializeObject(Of List(Of Secuenciales))(resp.ObjetoRes.ToString)
            If Not IsNothing(Secuenciales) Then
                lstSecuenciales = Secuenciales
            Else
                lstSecuenciales = Nothing
            End If
        End If
        Return (resp, lstSecuenciales)
    End Function

    ''' <summary>
    ''' There are three outcomes: the first saved row, Nothing for an OK answer with no rows, or a
    ''' new empty Catalogo on failure. ListaCatalogo is not updated, so GetCatalogo keeps returning
    ''' the cached rows until the list is reassigned.
    ''' </summary>
    Public Shared Function GuardarCatalogo(tablaCatalogo As Catalogo) As (ApiResponse, Catalogo)
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/SetCatalogo", tablaCatalogo)
        Dim CatalogoDatosActualizados = New Catalogo
        If resp.Resultado = ApiEstado.OK Then
            Dim lstCatalogo As List(Of Catalogo) = JsonConvert.DeserializeObject(Of List(Of Catalogo))(resp.ObjetoRes.ToString)
            If lstCatalogo.Count > 0 Then
                CatalogoDatosActualizados = lstCatalogo(0)
            Else
                CatalogoDatosActualizados = Nothing
            End If
        End If
        Return (resp, CatalogoDatosActualizados)
    End Function

    ''' <summary>
    ''' The list is wrapped in a Catalogos field rather than sent bare. The server's list is
    ''' returned as it comes, and on failure the list is empty.
    ''' </summary>
    Public Shared Function GuardarCatalogoLista(tablaCatalogo As List(Of Catalogo)) As (ApiResponse, List(Of Catalogo))
        Dim FirmaBusca = New With {.Catalogos = tablaCatalogo}
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/SetCatalogoLista", FirmaBusca)
        Dim lstCatalogo = New List(Of Catalogo)
        If resp.Resultado = ApiEstado.OK Then
            lstCatalogo = JsonConvert.DeserializeObject(Of List(Of Catalogo))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstCatalogo)
    End Function

    ''' <summary>
    ''' Same three outcomes as GuardarCatalogo: the first saved contact, Nothing for an empty OK
    ''' list, or a new empty ClienteContacto on failure.
    ''' </summary>
    Public Shared Function GuardarContactoTercero(terceroContacto As ClienteContacto) As (ApiResponse, ClienteContacto)
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/SetContactoTercero", terceroContacto)
        Dim terceroContactoModif = New ClienteContacto
        If resp.Resultado = ApiEstado.OK Then
            Dim lstTerceroCont As List(Of ClienteContacto) = JsonConvert.DeserializeObject(Of List(Of ClienteContacto))(resp.ObjetoRes.ToString)
            If lstTerceroCont.Count > 0 Then
                terceroContactoModif = lstTerceroCont(0)
            Else
                terceroContactoModif = Nothing
            End If
        End If
        Return (resp, terceroContactoModif)
    End Function

    ''' <summary>
    ''' Same three outcomes for an establishment. Nothing in this class caches establishments per
    ''' third party, so no list needs refreshing here.
    ''' </summary>
    Public Shared Function GuardarEstablecimientoTercero(terceroEstablecimiento As ClienteEstab) As (ApiResponse, ClienteEstab)
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/SetEstablecimientoTercero", terceroEstablecimiento)
        Dim establecimientoModificado = New ClienteEstab
        If resp.Resultado = ApiEstado.OK Then
            Dim lstEstabModificado As List(Of ClienteEstab) = JsonConvert.DeserializeObject(Of List(Of ClienteEstab))(resp.ObjetoRes.ToString)
            If lstEstabModificado.Count > 0 Then
                establecimientoModificado = lstEstabModificado(0)
            Else
                establecimientoModificado = Nothing
            End If
        End If
        Return (resp, establecimientoModificado)
    End Function

    ''' <summary>
    ''' Same three outcomes for a relation between third parties: the first row, Nothing, or a new
    ''' empty ClienteRelacion.
    ''' </summary>
    Public Shared Function GuardarRelacionTercero(terceroRelacion As ClienteRelacion) As (ApiResponse, ClienteRelacion)
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/SetRelacionTercero", terceroRelacion)
        Dim terceroRelaModif = New ClienteRelacion
        If resp.Resultado = ApiEstado.OK Then
            Dim lstTerceroRela As List(Of ClienteRelacion) = JsonConvert.DeserializeObject(Of List(Of ClienteRelacion))(resp.ObjetoRes.ToString)
            If lstTerceroRela.Count > 0 Then
                terceroRelaModif = lstTerceroRela(0)
            Else
                terceroRelaModif = Nothing
            End If
        End If
        Return (resp, terceroRelaModif)
    End Function

    ''' <summary>
    ''' On success the message is a fixed confirmation text. Otherwise it is the server's
    ''' DetalleTexto. The cached ListaCatalogo still holds the deleted row.
    ''' </summary>
    Public Shared Function EliminarCatalogo(codTabla As Integer, codCatalogo As String) As (ApiResponse, String)
        Dim firmaBusca = New With {.CodigoTabla = codTabla, .CodigoCatalogo = codCatalogo}
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/EliminarCatalogo", firmaBusca)
        Dim msjCatalogo As String = ""
        If resp.Resultado = ApiEstado.OK Then
            msjCatalogo = "Catalogo eliminado correctamente"
        Else
            msjCatalogo = resp.DetalleTexto
        End If
        Return (resp, msjCatalogo)
    End Function

    ''' <summary>
    ''' Numeric Nothing defaults become 0 (no filter). Unlike catalogs and tables, currencies keep
    ''' their state in Vigente as "1" or "0" rather than Estado "V"/"I".
    ''' </summary>
    Public Shared Function GetDivisas(Optional numeroDivisa As Integer = Nothing, Optional codDivisa As String = Nothing, Optional esVigente As Nullable(Of Boolean) = Nothing) As (ApiResponse, List(Of Divisa))
        Dim divisaBusca = New With {.Numero = numeroDivisa, .Codigo = codDivisa, .Vigente = esVigente}
        Dim resp As New ApiResponse
        Dim lstDivisas = New List(Of Divisa)
        If ListaDivisas.Count > 0 Then
            resp = New ApiResponse With {.Estado = "OK"}
            lstDivisas = ListaDivisas
        Else
            GetDivisasFecha()
            lstDivisas = ListaDivisas
        End If

        Try
            ' A Nothing esVigente leaves every currency. True keeps Vigente "1", and False keeps
            ' "0".
            If divisaBusca.Vigente.HasValue Then
                If divisaBusca.Vigente Then
                    lstDivisas = lstDivisas.Where(Function(t) t.Vigente = "1").ToList()
                Else
                    lstDivisas = lstDivisas.Where(Function(t) t.Vigente = "0").ToList()
                End If
            End If
            If divisaBusca.Numero > 0 Then
                lstDivisas = lstDivisas.Where(Function(t) t.Numero = divisaBusca.Numero).ToList
            End If
            If divisaBusca.Codigo > 0 Then
                lstDivisas = lstDivisas.Where(Function(t) t.Codigo = divisaBusca.Codigo).ToList
            End If
        Catch ex As Exception

        End Try
        Return (resp, lstDivisas)
    End Function

    ''' <summary>
    ''' Same sync chain with "Tablas" row id 13 and local table "DatosDivisas". Its Catch is empty,
    ''' so a failure here is not logged, unlike the other syncs, and ListaDivisas keeps its previous
    ''' value.
    ''' </summary>
    Public Shared Sub GetDivisasFecha()
        Try
            Dim lstDivisas As List(Of Divisa) = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of Divisa)("DatosDivisas")
            Dim Tablas As IList(Of BdLocalTablas) = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas")
            Dim BdTablaFecha As BdLocalTablas = If(Tablas.Count() > 0, Tablas.Where(Function(x) x.id = 13).FirstOrDefault, Nothing)
            Dim FechaUltima = New With {.FechaBusca = ""}
            If Not IsNothing(BdTablaFecha) Then
                FechaUltima.FechaBusca = Format(BdTablaFecha.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss")
            End If
            Dim LstDivisaDB As List(Of Divisa) = New List(Of Divisa)
            Dim DatSincronizaDB As DatosSincroniza = New DatosSincroniza
            Dim APIResp As ApiResponse = Api.ApiPOST("/General/GetGeneral.asmx/GetDivisasFecha", FechaUltima)
            If APIResp.Resultado = ApiEstado.OK Then
                DatSincronizaDB = JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(APIResp.ObjetoRes.ToString)))
                LstDivisaDB = JsonConvert.DeserializeObject(Of List(Of Divisa))(DatSincronizaDB.DatosJson)
            End If
            If LstDivisaDB.Count > 0 Then
                DatabaseSesion.DatabaseActual.GuardarLista_InsertaOactualiza(Of Divisa)(LstDivisaDB, "DatosDivisas")
                lstDivisas = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of Divisa)("DatosDivisas")
                BdTablaFecha = New BdLocalTablas With {.id = 13, .FechaUltSincronizacion = DatSincronizaDB.FechaActualiza, .NombreTabla = "DatosDivisas"}
                DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(Of BdLocalTablas)(BdTablaFecha, "Tablas")
            End If
            ListaDivisas = lstDivisas
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' An OK answer without a payload gives Nothing. A failure gives a new empty Divisa.
    ''' </summary>
    Public Shared Function GetDivisaPorCodigo(codDivisa As String) As (ApiResponse, Divisa)
        Dim divisaBusca = New With {.Codigo = codDivisa}
        Dim resp As ApiResponse
        resp = Api.ApiPOST("/General/GetGeneral.asmx/GetDivisaPorCodigo", divisaBusca)
        Dim JDivisa As New Divisa
        If resp.Resultado = ApiEstado.OK Then
            If Not IsNothing(resp.ObjetoRes) Then
                JDivisa = JsonConvert.DeserializeObject(Of Divisa)(resp.ObjetoRes.ToString)
            Else
                JDivisa = Nothing
            End If
        End If
        Return (resp, JDivisa)
    End Function

    ''' <summary>
    ''' The server answers with a single object rather than a list. ListaDivisas is not refreshed.
    ''' </summary>
    Public Shared Function GuardarDivisa(divisaActual As Divisa) As (ApiResponse, Divisa)
        Dim resp As ApiResponse
        resp = Api.ApiPOST("/General/SetGeneral.asmx/SetDivisa", divisaActual)
        Dim JDivisa As New Divisa
        If resp.Resultado = ApiEstado.OK Then
            JDivisa = JsonConvert.DeserializeObject(Of Divisa)(resp.ObjetoRes.ToString)
        End If
        Return (resp, JDivisa)
    End Function

    Public Shared Function GetSaldoTerceroPorCuenta(codCuenta As String, mDesde As Integer, mHasta As Integer) As (ApiResponse, List(Of SaldosTerceros))
        ' The same account code is sent as both CuentaDesde and CuentaHasta, so the range covers
        ' exactly one account across months mDesde to mHasta. An OK answer with an empty list
        ' returns Nothing.
        Dim filtroConsulta = New With {.CuentaDesde = codCuenta, .CuentaHasta = codCuenta, .MesDesde = mDesde, .MesHasta = mHasta}
        Dim resp As ApiResponse
        resp = Api.ApiPOST("/General/GetGeneral.asmx/GetSaldoTerceroPorCuenta", filtroConsulta)
        Dim lstResp As New List(Of SaldosTerceros)
        If resp.Resultado = ApiEstado.OK Then
            Dim ListaResp As List(Of SaldosTerceros) = JsonConvert.DeserializeObject(Of List(Of SaldosTerceros))(resp.ObjetoRes.ToString)
            If ListaResp.Count > 0 Then
                lstResp = ListaResp
            Else
                lstResp = Nothing
            End If
        End If
        Return (resp, lstResp)
    End Function

    ''' <summary>
    ''' Api.TimeoutSegundos is shared by every call. Finally puts it back to 0 even when ApiPOST
    ''' throws, so later requests do not keep the -1 set for this long job. An exception still
    ''' propagates to the caller.
    ''' </summary>
    Public Shared Function ValidarCampos(revalidarCampos As Boolean) As ApiResponse
        Dim firmaBusca = New With {.RevalidarCampos = revalidarCampos}
        Api.TimeoutSegundos = -1
        Dim resp As ApiResponse
        Try
            resp = Api.ApiPOST("/General/SetGeneral.asmx/ActualizarCampos", firmaBusca)
        Finally
            Api.TimeoutSegundos = 0
        End Try
        Return resp
    End Function

    ''' <summary>
    ''' Same timeout handling as ValidarCampos. The table name travels as DatosTabla.
    ''' </summary>
    Public Shared Function ValidarCamposTabla(NombreTabla As String) As ApiResponse
        Dim firmaBusca = New With {.DatosTabla = NombreTabla}
        Api.TimeoutSegundos = -1
        Dim resp As ApiResponse
        Try
            resp = Api.ApiPOST("/General/SetGeneral.asmx/ActualizaCamposTabla", firmaBusca)
        Finally
            Api.TimeoutSegundos = 0
        End Try
        Return resp
    End Function

    ''' <summary>
    ''' Same timeout handling, with "{}" as the body since the job takes no arguments.
    ''' </summary>
    Public Shared Function ActualizarTransacciones() As ApiResponse
        Api.TimeoutSegundos = -1
        Dim resp As ApiResponse
        Try
            resp = Api.ApiPOST("/General/SetGeneral.asmx/ActualizarTransacciones", "{}")
        Finally
            Api.TimeoutSegundos = 0
        End Try
        Return resp
    End Function

    ''' <summary>
    ''' Every option is sent as a field of one body. OficinasCierre Nothing and CentroCosto 0 are
    ''' sent as they are. The timeout is widened for the run and restored in Finally.
    ''' </summary>
    Public Shared Function EjecutarCierre(Optional pasarContabilidad As Boolean = True, Optional pasarInventario As Boolean = True, Optional pasarSaldos As Boolean = True, Optional Definitivo As Boolean = False, Optional NitCierre As Long = 0, Optional OficinasCierre As List(Of CierreOficina) = Nothing, Optional CentroCosto As Integer = 0, Optional CuentaGananciasPerdidas As String = Nothing, Optional CuentaUtilidad As String = Nothing) As ApiResponse
        Dim resp As ApiResponse
        Dim FirmaBusca = New With {.PasarContabilidad = pasarContabilidad, .PasarInventario = pasarInventario, .PasarSaldos = pasarSaldos, .Definitivo = Definitivo, .NitCierre = NitCierre, .OficinasCierre = OficinasCierre, .CentroCosto = CentroCosto, .CuentaGananciasPerdidas = CuentaGananciasPerdidas, .CuentaUtilidad = CuentaUtilidad}
        Api.TimeoutSegundos = -1
        Try
            resp = Api.ApiPOST("/General/SetGeneral.asmx/ProcesarCierre", FirmaBusca)
        Finally
            Api.TimeoutSegundos = 0
        End Try
        Return resp
    End Function
    ''' <summary>
    ''' A trial variant that also sends the ProcesoCierre record and the extra account options.
    ''' pasarActivos goes out under the field name PasarActivosFijos. Timeout handling is the same
    ''' as EjecutarCierre.
    ''' </summary>
    Public Shared Function EjecutarCierrePrueba(registroCierre As ProcesoCierre, Optional omitirTercerosSinRelacion As Boolean = True, Optional CerrarCtasDisponible As Boolean = False, Optional CerrarCtasImpuesto As Boolean = False, Optional pasarContabilidad As Boolean = True, Optional pasarInventario As Boolean = True, Optional pasarActivos As Boolean = True, Optional pasarSaldos As Boolean = True, Optional Definitivo As Boolean = False, Optional NitCierre As Long = 0, Optional OficinasCierre As List(Of CierreOficina) = Nothing, Optional CentroCosto As Integer = 0, Optional CuentaGananciasPerdidas As String = Nothing, Optional CuentaUtilidad As String = Nothing) As ApiResponse
        Dim resp As ApiResponse
        Dim FirmaBusca = New With {.RegistroCierre = registroCierre, .OmitirTercerosSinRelacion = omitirTercerosSinRelacion, .CerrarCtasDisponible = CerrarCtasDisponible, .CerrarCtasImpuesto = CerrarCtasImpuesto, .PasarContabilidad = pasarContabilidad, .PasarInventario = pasarInventario, .PasarActivosFijos = pasarActivos, .PasarSaldos = pasarSaldos, .Definitivo = Definitivo, .NitCierre = NitCierre, .OficinasCierre = OficinasCierre, .CentroCosto = CentroCosto, .CuentaGananciasPerdidas = CuentaGananciasPerdidas, .CuentaUtilidad = CuentaUtilidad}
        Api.TimeoutSegundos = -1
        Try
            resp = Api.ApiPOST("/General/SetGeneral.asmx/ProcesarCierrePrueba", FirmaBusca)
        Finally
            Api.TimeoutSegundos = 0
        End Try
        Return resp
    End Function
    ''' <summary>
    ''' Returns the detail rows of one close identified by its code. A failure gives an empty list.
    ''' </summary>
    Public Shared Function GetProcesoCierreDetalle(CodigoCierre As String) As (ApiResponse, List(Of ProcesoCierreDetalles))
        Dim firmaBusca = New With {.Codigo = CodigoCierre}
        Dim resp As ApiResponse
        resp = Api.ApiPOST("/General/GetGeneral.asmx/GetProcesoCierreDetalle", firmaBusca)
        Dim lstProcesos As New List(Of ProcesoCierreDetalles)
        If resp.Resultado = ApiEstado.OK Then
            Dim ConsProcesos As List(Of ProcesoCierreDetalles) = JsonConvert.DeserializeObject(Of List(Of ProcesoCierreDetalles))(resp.ObjetoRes.ToString)
            lstProcesos = ConsProcesos
        End If
        Return (resp, lstProcesos)
    End Function

    ''' <summary>
    ''' The message is the server's DetalleTexto whether or not the check passed. Callers tell the
    ''' two apart through resp.Resultado.
    ''' </summary>
    Public Shared Function ValidaFechaCierre() As (ApiResponse, String)
        Dim resp As ApiResponse
        resp = Api.ApiPOST("/General/SetGeneral.asmx/ValidaFechaCierre", "{}")
        Dim Msg As String = ""
        If resp.Resultado = ApiEstado.OK Then
            Msg = resp.DetalleTexto
        Else
            Msg = resp.DetalleTexto
        End If
        Return (resp, Msg)
    End Function

    ''' <summary>
    ''' Posts the EmailCorreo as is and returns the raw response.
    ''' </summary>
    Public Shared Function EnviarCorreo(email As EmailCorreo) As ApiResponse
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/EnviarCorreo", email)
        Return resp
    End Function

    ''' <summary>
    ''' Posts the whole ClienteEstab. Success gives a fixed confirmation, and failure gives the
    ''' server's DetalleTexto.
    ''' </summary>
    Public Shared Function EliminarTerceroEstablecimiento(TerceroEstab As ClienteEstab) As (ApiResponse, String)
        Dim resp As ApiResponse
        resp = Api.ApiPOST("/General/SetGeneral.asmx/EliminarEstablecimientoTercero", TerceroEstab)
        Dim msgModificado As String
        If resp.Resultado = ApiEstado.OK Then
            msgModificado = "Establecimiento del tercero eliminado correctamente."
        Else
            msgModificado = resp.DetalleTexto
        End If
        Return (resp, msgModificado)
    End Function
    ''' <summary>
    ''' Same pattern for contacts: the whole ClienteContacto is posted, with a fixed text on
    ''' success.
    ''' </summary>
    Public Shared Function EliminarContactoTercero(ContactoTercero As ClienteContacto) As (ApiResponse, String)
        Dim resp As ApiResponse
        resp = Api.ApiPOST("/General/SetGeneral.asmx/EliminarContactoTercero", ContactoTercero)
        Dim msgModificado As String
        If resp.Resultado = ApiEstado.OK Then
            msgModificado = "Contacto del tercero eliminado correctamente."
        Else
            msgModificado = resp.DetalleTexto
        End If
        Return (resp, msgModificado)
    End Function
    ''' <summary>
    ''' Both branches return DetalleTexto, so the message on success is whatever the server wrote.
    ''' </summary>
    Public Shared Function EliminarRelacionTercero(Identificacion As Long, IdentificacionRelaciona As Long) As (ApiResponse, String)
        Dim resp As ApiResponse
        Dim firmaBusca = New With {.Identificacion = Identificacion, .IdentificacionRelaciona = IdentificacionRelaciona}
        resp = Api.ApiPOST("/General/SetGeneral.asmx/EliminarRelacionTercero", firmaBusca)
        Dim msg As String = ""
        If resp.Resultado = ApiEstado.OK Then
            msg = resp.DetalleTexto
        Else
            msg = resp.DetalleTexto
        End If
        Return (resp, msg)
    End Function

    ''' <summary>
    ''' Lists the year databases of one company number. A failure gives an empty list.
    ''' </summary>
    Public Shared Function GetAñosEmpresa(empresa As Integer) As (ApiResponse, List(Of EmpresaAñoDatabase))
        Dim firmaBusca = New With {.Empresa = empresa}
        Dim resp As ApiResponse
        resp = Api.ApiPOST("/General/GetGeneral.asmx/GetAñosEmpresa", firmaBusca)
        Dim lstAños As New List(Of EmpresaAñoDatabase)
        If resp.Resultado = ApiEstado.OK Then
            lstAños = JsonConvert.DeserializeObject(Of List(Of EmpresaAñoDatabase))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstAños)
    End Function

    ''' <summary>
    ''' The server returns the saved department as one object. ListaDepartamentos is not updated.
    ''' </summary>
    Public Shared Function GuardarDepartamento(DepartamentoActual As Departamentos) As (ApiResponse, Departamentos)
        Dim resp As ApiResponse
        resp = Api.ApiPOST("/General/SetGeneral.asmx/SetDepartamento", DepartamentoActual)
        Dim JDepartamento As New Departamentos
        If resp.Resultado = ApiEstado.OK Then
            JDepartamento = JsonConvert.DeserializeObject(Of Departamentos)(resp.ObjetoRes.ToString)
        End If
        Return (resp, JDepartamento)
    End Function

    ''' <summary>
    ''' The server returns the saved municipality as one object. ListaMunicipios is not updated.
    ''' </summary>
    Public Shared Function GuardarMunicipio(MunicipioActual As Municipios) As (ApiResponse, Municipios)
        Dim resp As ApiResponse
        resp = Api.ApiPOST("/General/SetGeneral.asmx/SetMunicipio", MunicipioActual)
        Dim JMunicipio As New Municipios
        If resp.Resultado = ApiEstado.OK Then
            JMunicipio = JsonConvert.DeserializeObject(Of Municipios)(resp.ObjetoRes.ToString)
        End If
        Return (resp, JMunicipio)
    End Function

    ''' <summary>
    ''' secuencial 0, tipo Nothing and esVigente Nothing are sent as they are. A failure gives an
    ''' empty list.
    ''' </summary>
    Public Shared Function GetPlantillas(Optional secuencial As Integer = 0, Optional tipo As String = Nothing, Optional esVigente As Nullable(Of Boolean) = Nothing) As (ApiResponse, List(Of Plantilla))
        Dim FirmaBusca = New With {.Secuencial = secuencial, .Tipo = tipo, .Vigente = esVigente}
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetPlantillas", FirmaBusca)
        Dim lstPlantilla As New List(Of Plantilla)
        If resp.Resultado = ApiEstado.OK Then
            lstPlantilla = JsonConvert.DeserializeObject(Of List(Of Plantilla))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstPlantilla)
    End Function

    Public Shared Function GuardarPlantilla(plantilla As Plantilla) As ApiResponse
        Dim resp As ApiResponse
        resp = Api.ApiPOST("/General/SetGeneral.asmx/SetPlantilla", plantilla)
        Return resp
    End Function

    Public Shared Function EliminarPlantilla(Secuencial As Integer) As ApiResponse
        Dim firmaBusca = New With {.Secuencial = Secuencial}
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/EliminarPlantilla", firmaBusca)
        Return resp
    End Function

#Region "Conceptos de exogena"
    ''' <summary>
    ''' Sends the concept code as Codigo to GetConceptosExogena, which is a different endpoint from
    ''' GetExogenaConceptos below, where it is sent as Concepto.
    ''' </summary>
    Public Shared Function GetConceptosExogena(Optional codConcepto As Integer = 0) As (ApiResponse, List(Of ExogenaConcepto))
        Dim FirmaBusca = New With {.Codigo = codConcepto}
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetConceptosExogena", FirmaBusca)
        Dim lstConcepto As New List(Of ExogenaConcepto)
        If resp.Resultado = ApiEstado.OK Then
            lstConcepto = JsonConvert.DeserializeObject(Of List(Of ExogenaConcepto))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstConcepto)
    End Function
#End Region

    Public Shared Function GetOficinasCierre(Optional codConcepto As Integer = 0) As (ApiResponse, List(Of CierreOficina))
        ' Posts "{}" and returns the offices for the close.
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetOficinasCierre", "{}")
        Dim lstOficinas As New List(Of CierreOficina)
        If resp.Resultado = ApiEstado.OK Then
            lstOficinas = JsonConvert.DeserializeObject(Of List(Of CierreOficina))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstOficinas)
    End Function

#Region "Exogena Version Formato"
    ''' <summary>
    ''' A Date left at Nothing is DateTime.MinValue and is sent as that value in the Año field.
    ''' </summary>
    Public Shared Function GetExogenaVersionFormato(Optional Año As Date = Nothing) As (ApiResponse, List(Of ExogenaVersionFormato))
        Dim FirmaBusca = New With {.Año = Año}
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetExogenaVersionFormatos", FirmaBusca)
        Dim lstVersiones As New List(Of ExogenaVersionFormato)
        If resp.Resultado = ApiEstado.OK Then
            lstVersiones = JsonConvert.DeserializeObject(Of List(Of ExogenaVersionFormato))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstVersiones)
    End Function

    Public Shared Function GuardarExogenaVersionFormato(VersionActual As ExogenaVersionFormato, Optional SiImportDtos As Boolean = False, Optional AñoImport As Integer = 0, Optional ConFormato As Boolean = False, Optional ConColumnas As Boolean = False, Optional ConParametros As Boolean = False) As (ApiResponse, ExogenaVersionFormato)
        ' SiImportDtos travels as SiImportDatos. The remaining flags choose what AñoImport brings
        ' along: formats, columns or parameters.
        Dim FirmaBusca = New With {.VersionActual = VersionActual, .SiImportDatos = SiImportDtos, .AñoImport = AñoImport, .ConFormato = ConFormato, .ConColumnas = ConColumnas, .ConParametros = ConParametros}
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/SetExogenaVersionFormato", FirmaBusca)
        Dim Version = New ExogenaVersionFormato
        If resp.Resultado = ApiEstado.OK Then
            Version = JsonConvert.DeserializeObject(Of ExogenaVersionFormato)(resp.ObjetoRes.ToString)
        End If
        Return (resp, Version)
    End Function

    ''' <summary>
    ''' A fixed confirmation on success, the server's DetalleTexto otherwise.
    ''' </summary>
    Public Shared Function EliminarExogenaVersionFormato(VersionActual As ExogenaVersionFormato) As (ApiResponse, String)
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/EliminarVersionFormato", VersionActual)
        Dim msg As String = ""
        If resp.Resultado = ApiEstado.OK Then
            msg = "Version eliminada correctamente."
        Else
            msg = resp.DetalleTexto
        End If
        Return (resp, msg)
    End Function
#End Region

#Region "Exogena Formatos"
    ''' <summary>
    ''' Concepto 0 (the default) is sent as is. A failure gives an empty list.
    ''' </summary>
    Public Shared Function GetExogenaConceptos(Optional Concepto As Integer = 0) As (ApiResponse, List(Of ExogenaConcepto))
        Dim FirmaBusca = New With {.Concepto = Concepto}
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetExogenaConcepto", FirmaBusca)
        Dim lstConceptos As New List(Of ExogenaConcepto)
        If resp.Resultado = ApiEstado.OK Then
            lstConceptos = JsonConvert.DeserializeObject(Of List(Of ExogenaConcepto))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstConceptos)
    End Function
    ''' <summary>
    ''' Returns the saved concept as one object. On failure the result is a new empty
    ''' ExogenaConcepto.
    ''' </summary>
    Public Shared Function GuardarExogenaConcepto(ConceptoActual As ExogenaConcepto) As (ApiResponse, ExogenaConcepto)
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/SetExogenaConcepto", ConceptoActual)
        Dim NuevoConcepto = New ExogenaConcepto
        If resp.Resultado = ApiEstado.OK Then
            NuevoConcepto = JsonConvert.DeserializeObject(Of ExogenaConcepto)(resp.ObjetoRes.ToString)
        End If
        Return (resp, NuevoConcepto)
    End Function
    Public Shared Function EliminarExogenaConcepto(ConceptoActual As ExogenaConcepto) As (ApiResponse, String)
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/EliminarExogenaConcepto", ConceptoActual)
        Dim msg As String = ""
        If resp.Resultado = ApiEstado.OK Then
            msg = "Concepto eliminado correctamente."
        Else
            msg = resp.DetalleTexto
        End If
        Return (resp, msg)
    End Function
#End Region

#Region "Exogena Formatos"
    ''' <summary>
    ''' Lists formats of one version, identified by its Secuencial.
    ''' </summary>
    Public Shared Function GetExogenaFormatoPorVersion(SecuencialVersion As Integer) As (ApiResponse, List(Of ExogenaFormatoPorVersionConsulta))
        Dim FirmaBusca = New With {.Secuencial = SecuencialVersion}
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetExogenaFormatoPorVersion", FirmaBusca)
        Dim lstFormatos As New List(Of ExogenaFormatoPorVersionConsulta)
        If resp.Resultado = ApiEstado.OK Then
            lstFormatos = JsonConvert.DeserializeObject(Of List(Of ExogenaFormatoPorVersionConsulta))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstFormatos)
    End Function
    ''' <summary>
    ''' Returns the saved format. On failure the result is a new empty ExogenaFormato.
    ''' </summary>
    Public Shared Function GuardarExogenaFormato(FormatoActual As ExogenaFormato) As (ApiResponse, ExogenaFormato)
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/SetExogenaFormato", FormatoActual)
        Dim NuevoFormato = New ExogenaFormato
        If resp.Resultado = ApiEstado.OK Then
            NuevoFormato = JsonConvert.DeserializeObject(Of ExogenaFormato)(resp.ObjetoRes.ToString)
        End If
        Return (resp, NuevoFormato)
    End Function
    Public Shared Function EliminarExogenaFormato(FormatoActual As ExogenaFormato) As (ApiResponse, String)
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/EliminarExogenaFormato", FormatoActual)
        Dim msg As String = ""
        If resp.Resultado = ApiEstado.OK Then
            msg = "Formato eliminado correctamente."
        Else
            msg = resp.DetalleTexto
        End If
        Return (resp, msg)
    End Function
#End Region

#Region "Exogena Columnas"
    Public Shared Function GetExogenaColumnas(Optional CodigoFormato As Integer = 0, Optional NumeroColumna As Integer = 0) As (ApiResponse, List(Of ExogenaColumnas))
        ' CodigoFormato is sent under the field name CodigoFomarto, as written.
        Dim FirmaBusca = New With {.CodigoFomarto = CodigoFormato, .NumeroColumna = NumeroColumna}
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetExogenaColumnas", FirmaBusca)
        Dim lstColumnas As New List(Of ExogenaColumnas)
        If resp.Resultado = ApiEstado.OK Then
            lstColumnas = JsonConvert.DeserializeObject(Of List(Of ExogenaColumnas))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstColumnas)
    End Function

    Public Shared Function GetExogenaInfoColumnas(Optional CodigoFormato As Integer = 0, Optional NumeroColumna As Integer = 0) As (ApiResponse, List(Of InfoColumnaMostrar))
        ' The body is "{}", so the server returns every column info row.
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetExogenaInfoColumnas", "{}")
        Dim lstInfoColumnas As New List(Of InfoColumnaMostrar)
        If resp.Resultado = ApiEstado.OK Then
            lstInfoColumnas = JsonConvert.DeserializeObject(Of List(Of InfoColumnaMostrar))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstInfoColumnas)
    End Function

    ''' <summary>
    ''' Returns the saved column. On failure the result is a new empty ExogenaColumnas.
    ''' </summary>
    Public Shared Function GuardarExogenaColumna(ColumnaActual As ExogenaColumnas) As (ApiResponse, ExogenaColumnas)
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/SetExogenaColumna", ColumnaActual)
        Dim NuevaColumna = New ExogenaColumnas
        If resp.Resultado = ApiEstado.OK Then
            NuevaColumna = JsonConvert.DeserializeObject(Of ExogenaColumnas)(resp.ObjetoRes.ToString)
        End If
        Return (resp, NuevaColumna)
    End Function
    ''' <summary>
    ''' A fixed confirmation on success, the server's DetalleTexto otherwise.
    ''' </summary>
    Public Shared Function EliminarExogenaColumna(ColumnaActual As ExogenaColumnas) As (ApiResponse, String)
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/EliminarExogenaColumna", ColumnaActual)
        Dim msg As String = ""
        If resp.Resultado = ApiEstado.OK Then
            msg = "Columna eliminada correctamente."
        Else
            msg = resp.DetalleTexto
        End If

        Return (resp, msg)
    End Function
#End Region


    ''' <summary>
    ''' Returns the saved process as one object. On failure the result is a new empty
    ''' ComprobanteProceso.
    ''' </summary>
    Public Shared Function GuardarComprobanteProceso(ComprobanteProcesoActual As ComprobanteProceso) As (ApiResponse, ComprobanteProceso)
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/SetComprobanteProceso", ComprobanteProcesoActual)
        Dim NuevoProceso = New ComprobanteProceso
        If resp.Resultado = ApiEstado.OK Then
            NuevoProceso = JsonConvert.DeserializeObject(Of ComprobanteProceso)(resp.ObjetoRes.ToString)
        End If
        Return (resp, NuevoProceso)
    End Function
#Region "Exogena Configuraciones"
    ''' <summary>
    ''' SecuencialFormato 0 (the default) is sent as is.
    ''' </summary>
    Public Shared Function GetExogenaConfiguracionPorFormato(Optional SecuencialFormato As Integer = 0) As (ApiResponse, List(Of ExogenaConfiguracionConsulta))
        Dim FirmaBusca = New With {.SecuencialFormato = SecuencialFormato}
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetExogenaConfiguracionPorFormato", FirmaBusca)
        Dim lstConfigurcion As New List(Of ExogenaConfiguracionConsulta)
        If resp.Resultado = ApiEstado.OK Then
            lstConfigurcion = JsonConvert.DeserializeObject(Of List(Of ExogenaConfiguracionConsulta))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstConfigurcion)
    End Function
    ''' <summary>
    ''' The record is identified by the triple of ap, proceso and oficina.
    ''' </summary>
    Public Shared Function EliminarComprobanteProceso(ap As String, proceso As String, oficina As Integer) As (ApiResponse, String)
        Dim FirmaBusca = New With {.Ap = ap, .Proceso = proceso, .Oficina = oficina}
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/EliminarComprobanteProceso", FirmaBusca)
        Dim msg As String = ""
        If resp.Resultado = ApiEstado.OK Then
            msg = "Proceso eliminado correctamente"
        Else
            msg = resp.DetalleTexto
        End If
        Return (resp, msg)
    End Function
    Public Shared Function GuardarExogenaConfiguracion(ConfiguracionActual As ExogenaConfiguracion) As (ApiResponse, ExogenaConfiguracion)
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/SetExogenaConfiguracion", ConfiguracionActual)
        Dim NuevaConfiguracion = New ExogenaConfiguracion
        If resp.Resultado = ApiEstado.OK Then
            NuevaConfiguracion = JsonConvert.DeserializeObject(Of ExogenaConfiguracion)(resp.ObjetoRes.ToString)
        End If
        Return (resp, NuevaConfiguracion)
    End Function
    ''' <summary>
    ''' Sends the configuration together with the format it belongs to, under configuracionActual
    ''' and formatoActual.
    ''' </summary>
    Public Shared Function EliminarExogenaConfiguracion(FormatoActual As ExogenaFormatoPorVersionConsulta, ConfiguracionActual As ExogenaConfiguracion) As (ApiResponse, String)
        Dim FirmaBusca = New With {.configuracionActual = ConfiguracionActual, .formatoActual = FormatoActual}
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/EliminarExogenaConfiguracion", FirmaBusca)
        Dim msg As String = ""
        If resp.Resultado = ApiEstado.OK Then
            msg = "Configuracion eliminada correctamente"
        Else
            msg = resp.DetalleTexto
        End If
        Return (resp, msg)
    End Function
#End Region

    ''' <summary>
    ''' The column list, the final-data flag, the configuration and the small-amounts option all go
    ''' in one body. The server builds the column names.
    ''' </summary>
    Public Shared Function GetColumnasSegunExogenaColumnas(Columnas As List(Of ExogenaColumnas), EsDatosFinales As Boolean, ListaConfiguracion As List(Of ExogenaConfiguracionConsulta), Optional ManejaMenoresCuantias As Boolean = False) As (ApiResponse, List(Of ListaNombreColumnas))
        Dim FirmaBusca = New With {.Columnas = Columnas, .EsDatosFinales = EsDatosFinales, .ListaConfiguracion = ListaConfiguracion, .ManejaMenoresCuantias = ManejaMenoresCuantias}
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetColumnasSegunExogenaColumnas", FirmaBusca)
        Dim lstColumnas As New List(Of ListaNombreColumnas)
        If resp.Resultado = ApiEstado.OK Then
            lstColumnas = JsonConvert.DeserializeObject(Of List(Of ListaNombreColumnas))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstColumnas)
    End Function
    ''' <summary>
    ''' ListaConfiguracion is sent as ConfiguracionActual. The timeout is widened during the call
    ''' and restored in Finally. Newtonsoft.Json builds the DataTable from the JSON rows, and the
    ''' table stays empty and column-less on failure.
    ''' </summary>
    Public Shared Function GetExogenaProcesaInformacion(FormatoCargado As ExogenaFormatoPorVersionConsulta, ListaConfiguracion As List(Of ExogenaConfiguracionConsulta), Columnas As List(Of ExogenaColumnas)) As (ApiResponse, DataTable)
        Dim FirmaBusca = New With {.FormatoCargado = FormatoCargado, .ConfiguracionActual = ListaConfiguracion, .Columnas = Columnas}
        Api.TimeoutSegundos = -1
        Dim resp As ApiResponse
        Try
            resp = Api.ApiPOST("/General/GetGeneral.asmx/GetExogenaProcesaInformacion", FirmaBusca)
        Finally
            Api.TimeoutSegundos = 0
        End Try
        Dim Tabla As New DataTable
        If resp.Resultado = ApiEstado.OK Then
            Tabla = JsonConvert.DeserializeObject(Of DataTable)(resp.ObjetoRes.ToString)
        End If
        Return (resp, Tabla)
    End Function
    ''' <summary>
    ''' Same as GetExogenaProcesaInformacion, plus the dynamic columns, and with the same timeout
    ''' handling.
    ''' </summary>
    Public Shared Function GetExogenaInformacionFinal(FormatoCargado As ExogenaFormatoPorVersionConsulta, ListaConfiguracion As List(Of ExogenaConfiguracionConsulta), Columnas As List(Of ExogenaColumnas), ColumnasDinamicas As List(Of ListaNombreColumnas)) As (ApiResponse, DataTable)
        Dim FirmaBusca = New With {.FormatoCargado = FormatoCargado, .ConfiguracionActual = ListaConfiguracion, .Columnas = Columnas, .ColumnasDinamicas = ColumnasDinamicas}
        Api.TimeoutSegundos = -1
        Dim resp As ApiResponse
        Try
            resp = Api.ApiPOST("/General/GetGeneral.asmx/GetExogenaInformacionFinal", FirmaBusca)
        Finally
            Api.TimeoutSegundos = 0
        End Try
        Dim Tabla As New DataTable
        If resp.Resultado = ApiEstado.OK Then
            Tabla = JsonConvert.DeserializeObject(Of DataTable)(resp.ObjetoRes.ToString)
        End If
        Return (resp, Tabla)
    End Function
    ''' <summary>
    ''' The format code travels as CodFormato.
    ''' </summary>
    Public Shared Function GetExogenaResumenInformacionCuentaPorFormato(CodigoFormato As String) As (ApiResponse, List(Of ExogenaResultadoInformacionConsulta))
        Dim FirmaBusca = New With {.CodFormato = CodigoFormato}
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetResumenInformacionCuentaPorFormato", FirmaBusca)
        Dim lstInformacion As New List(Of ExogenaResultadoInformacionConsulta)
        If resp.Resultado = ApiEstado.OK Then
            lstInformacion = JsonConvert.DeserializeObject(Of List(Of ExogenaResultadoInformacionConsulta))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstInformacion)
    End Function

    ''' <summary>
    ''' The timeout is widened for the import. The payload is deserialized whenever it is present,
    ''' even if Resultado is not OK, so clients returned alongside an error response still reach the
    ''' caller.
    ''' </summary>
    Public Shared Function SetImportarClientes(Lstterceros As List(Of Cliente)) As (ApiResponse, List(Of Cliente))
        Dim FirmaBusca = New With {.Terceros = Lstterceros}
        Api.TimeoutSegundos = -1
        Dim resp As ApiResponse
        Try
            resp = Api.ApiPOST("/General/SetGeneral.asmx/SetImportarClientes", FirmaBusca)
        Finally
            Api.TimeoutSegundos = 0
        End Try
        Dim lstClientes = New List(Of Cliente)
        If Not IsNothing(resp.ObjetoRes) Then
            lstClientes = JsonConvert.DeserializeObject(Of List(Of Cliente))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstClientes)
    End Function

    ''' <summary>
    ''' The list is passed as Object and wrapped in ListadoClientes, so any serializable shape is
    ''' sent as given.
    ''' </summary>
    Public Shared Function ActualizarDatosCliente(listadoClientes As Object) As (ApiResponse, String)
        Dim FirmaBusca = New With {.ListadoClientes = listadoClientes}
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/ActualizarDatosCliente", FirmaBusca)
        Dim msg As String
        If resp.Resultado = ApiEstado.OK Then
            msg = "Terceros actualizados correctamente."
        Else
            msg = resp.DetalleTexto
        End If
        Return (resp, msg)
    End Function

    ''' <summary>
    ''' The message is "OK" only on success. Otherwise it stays "", and details are in resp.
    ''' </summary>
    Public Shared Function CambiarCompatibilidadSQL() As (ApiResponse, String)
        Dim resp As ApiResponse
        resp = Api.ApiPOST("/General/SetGeneral.asmx/CambiarCompatibilidadSQL", "{}")
        Dim msg As String = ""
        If resp.Resultado = ApiEstado.OK Then
            msg = "OK"
        End If
        Return (resp, msg)
    End Function

    ''' <summary>
    ''' Asks the server directly each time. This list does not touch ListaTerceros.
    ''' </summary>
    Public Shared Function GetTerceroResponsable() As (ApiResponse, List(Of Cliente))
        Dim resp = New ApiResponse
        Dim lstTerceros As New List(Of Cliente)

        resp = Api.ApiPOST("/General/GetGeneral.asmx/GetTerceroResponsable", "{}")
        If resp.Resultado = ApiEstado.OK Then
            lstTerceros = JsonConvert.DeserializeObject(Of List(Of Cliente))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstTerceros)
    End Function

    ''' <summary>
    ''' Formulario Nothing is sent as a null field.
    ''' </summary>
    Public Shared Function GetValoresPredeterminados(Oficina As Integer, Optional Formulario As Integer? = Nothing) As (ApiResponse, List(Of ValoresPredeterminados))
        Dim FirmaBusca = New With {.Oficina = Oficina, .Formulario = Formulario}
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetValoresPredeterminados", FirmaBusca)
        Dim lstValores As New List(Of ValoresPredeterminados)
        If resp.Resultado = ApiEstado.OK Then
            lstValores = JsonConvert.DeserializeObject(Of List(Of ValoresPredeterminados))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstValores)
    End Function

    ''' <summary>
    ''' Returns every image row. A failure gives an empty list.
    ''' </summary>
    Public Shared Function GetConsultorPreciosImagenes() As (ApiResponse, List(Of ConsultorPreciosImagenes))
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetConsultorPreciosImagenes", "{}")
        Dim lstImagenes As New List(Of ConsultorPreciosImagenes)
        If resp.Resultado = ApiEstado.OK Then
            lstImagenes = JsonConvert.DeserializeObject(Of List(Of ConsultorPreciosImagenes))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstImagenes)
    End Function

    ''' <summary>
    ''' Returns the raw response. The saved image is not read back.
    ''' </summary>
    Public Shared Function GuardarConsultorPreciosImagenes(ImagenConsultorActual As ConsultorPreciosImagenes) As ApiResponse
        Dim resp As ApiResponse
        resp = Api.ApiPOST("/General/SetGeneral.asmx/SetConsultorPreciosImagenes", ImagenConsultorActual)
        Return resp
    End Function

    Public Shared Function EliminarConsultorPreciosImagenes(IdImagenConsultor As Integer) As ApiResponse
        Dim firmaBusca = New With {.IdImagen = IdImagenConsultor}
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/EliminarConsultorPreciosImagenes", firmaBusca)
        Return resp
    End Function

#Region "Consultor de precios parametros"
    ''' <summary>
    ''' On failure the result is a new empty ConsultorPreciosParametros rather than Nothing.
    ''' </summary>
    Public Shared Function GetParametrosConsultorPrecios() As (ApiResponse, ConsultorPreciosParametros)
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetParametrosConsultorPrecios", "{}")
        Dim consultorParametros As New ConsultorPreciosParametros
        If resp.Resultado = ApiEstado.OK Then
            consultorParametros = JsonConvert.DeserializeObject(Of ConsultorPreciosParametros)(resp.ObjetoRes.ToString)
        End If
        Return (resp, consultorParametros)
    End Function

    Public Shared Function GuardarParametrosConsultorPrecios(parametros As ConsultorPreciosParametros) As ApiResponse
        Dim resp As ApiResponse
        resp = Api.ApiPOST("/General/SetGeneral.asmx/SetParametrosConsultorPrecios", parametros)
        Return resp
    End Function
#End Region

    ''' <summary>
    ''' Returns the raw response without setting ModoPrimo.
    ''' </summary>
    Public Shared Function ConsultarSiEsModoPrimo() As ApiResponse
        Dim resp As ApiResponse
        resp = Api.ApiPOST("/General/GetGeneral.asmx/ConsultarSiEsModoPrimo", "{}")
        Return resp
    End Function

    ''' <summary>
    ''' A simple round trip, used to check that the server answers.
    ''' </summary>
    Public Shared Function VerificaConexionServidor() As ApiResponse
        Dim resp As ApiResponse
        resp = Api.ApiPOST("/General/GetGeneral.asmx/VerificarConexionServidor", "{}")
        Return resp
    End Function

    ''' <summary>
    ''' Tercero 0 (the default) is sent as is. The list is read only when the answer is OK and
    ''' carries a payload.
    ''' </summary>
    Public Shared Function GetTercerosSinMovimiento(Optional Tercero As Long = 0) As (ApiResponse, List(Of Cliente))
        Dim FirmaBusca = New With {.Tercero = Tercero}
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetTercerosSinMovimiento", FirmaBusca)
        Dim lstTerceros = New List(Of Cliente)
        If resp.Resultado = ApiEstado.OK AndAlso Not IsNothing(resp.ObjetoRes) Then
            lstTerceros = JsonConvert.DeserializeObject(Of List(Of Cliente))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstTerceros)
    End Function

    ''' <summary>
    ''' The list is wrapped in ListaTerceros. A fixed confirmation on success, the server's
    ''' DetalleTexto otherwise.
    ''' </summary>
    Public Shared Function EliminarTerceroSinMovimiento(listaTerceros As List(Of Cliente)) As (ApiResponse, String)
        Dim FirmaBusca = New With {.ListaTerceros = listaTerceros}
        Dim resp As ApiResponse
        resp = Api.ApiPOST("/General/SetGeneral.asmx/EliminarTerceroSinMovimiento", FirmaBusca)
        Dim msgTerceros As String = ""
        If resp.Resultado = ApiEstado.OK Then
            msgTerceros = "Terceros eliminados correctamente"
        Else
            msgTerceros = resp.DetalleTexto
        End If
        Return (resp, msgTerceros)
    End Function

    ''' <summary>Deletes the given third parties: the server deletes only those without movements.</summary>
    Public Shared Function EliminarCliente(listaTerceros As List(Of Cliente)) As (ApiResponse, String)
        Return EliminarTerceroSinMovimiento(listaTerceros)
    End Function

    ''' <summary>
    ''' columnaOrderBy Nothing is sent as a null field. The response is returned raw.
    ''' </summary>
    Public Shared Function ActualizarColumnaConNumerosConsecutivos(nombreTabla As String, columnaTabla As String, Optional columnaOrderBy As String = Nothing) As ApiResponse
        Dim firmaBusca = New With {.NombreTabla = nombreTabla, .NombreColumna = columnaTabla, .ColumnaOrderBy = columnaOrderBy}
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/ActualizarColumnaConNumerosConsecutivos", firmaBusca)
        Return resp
    End Function

    ''' <summary>
    ''' solicitudGuardada stays an empty SolicitaPermisoTransaccion when the call fails or returns no
    ''' payload.
    ''' </summary>
    Public Shared Function EnviarSolicitudTransaccion(datosSolicitud As SolicitaPermisoTransaccion) As (ApiResponse, SolicitaPermisoTransaccion)
        Dim firmaBusca = New With {.DatosSolicitud = datosSolicitud}
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/SetSolicitudPermisoTransaccion", firmaBusca)
        Dim solicitudGuardada As New SolicitaPermisoTransaccion
        If resp.Resultado = ApiEstado.OK AndAlso resp.ObjetoRes IsNot Nothing Then
            solicitudGuardada = JsonConvert.DeserializeObject(Of SolicitaPermisoTransaccion)(resp.ObjetoRes.ToString)
        End If
        Return (resp, solicitudGuardada)
    End Function

    ''' <summary>
    ''' Secuencial 0 (the default) is sent as is. The list is read only when the answer is OK and
    ''' has a payload.
    ''' </summary>
    Public Shared Function GetSolicitudesTransaccion(Optional secuencial As Integer = 0) As (ApiResponse, List(Of SolicitaPermisoTransaccion))
        Dim firmaBusca = New With {.Secuencial = secuencial}
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetSolicitudesTransaccion", firmaBusca)
        Dim lstSoliTrans = New List(Of SolicitaPermisoTransaccion)
        If resp.Resultado = ApiEstado.OK AndAlso resp.ObjetoRes IsNot Nothing Then
            lstSoliTrans = JsonConvert.DeserializeObject(Of List(Of SolicitaPermisoTransaccion))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstSoliTrans)
    End Function

    ''' <summary>
    ''' Sends the answered request wrapped as DatosTransaccion and returns the raw response.
    ''' </summary>
    Public Shared Function SetRespuestaSolicitudTransaccion(datosResTransaccion As SolicitaPermisoTransaccion) As ApiResponse
        Dim firmaBusca = New With {.DatosTransaccion = datosResTransaccion}
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/ActualizarDatosTransaccion", firmaBusca)
        Return resp
    End Function

    ''' <summary>
    ''' TipoRetencion travels as TipoImpuesto. A failure gives an empty list.
    ''' </summary>
    Public Shared Function GetRetencionCliente(Optional Tercero As Long = 0, Optional TipoRetencion As Integer = 0) As (ApiResponse, List(Of ClientesRetencion))
        Dim FirmaBusca = New With {.Tercero = Tercero, .TipoImpuesto = TipoRetencion}
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetRetencionTercero", FirmaBusca)
        Dim lstRetenCLiente = New List(Of ClientesRetencion)
        If resp.Resultado = ApiEstado.OK Then
            lstRetenCLiente = JsonConvert.DeserializeObject(Of List(Of ClientesRetencion))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstRetenCLiente)
    End Function
    Public Shared Function EliminarClienteRetencion(Tercero As Long, TipoRetencion As Integer, Aplica As Boolean) As (ApiResponse, String)
        ' Tercero, TipoRetencion and Aplica together pick the row to remove.
        Dim FirmaBusca = New With {.Tercero = Tercero, .TipoRetencion = TipoRetencion, .Aplica = Aplica}
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/EliminarRetencionCliente", FirmaBusca)
        Dim msg As String = ""
        If resp.Resultado = ApiEstado.OK Then
            msg = "Retencion eliminada correctamente del tercero."
        Else
            msg = resp.DetalleTexto
        End If
        Return (resp, msg)
    End Function
    ''' <summary>Withholding rows of a third party (by its Secuencial); Secuencial 0 gives all its rows.</summary>
    Public Shared Function GetClientesRetencion(Secuencial As Integer, SecuencialTercero As Integer) As (ApiResponse, List(Of ClientesRetencion))
        Dim FirmaBusca = New With {.Secuencial = Secuencial, .SecuencialTercero = SecuencialTercero}
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetClientesRetencion", FirmaBusca)
        Dim lstRetenCLiente = New List(Of ClientesRetencion)
        If resp.Resultado = ApiEstado.OK Then
            lstRetenCLiente = JsonConvert.DeserializeObject(Of List(Of ClientesRetencion))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstRetenCLiente)
    End Function
    ''' <summary>Deletes one withholding row of a third party by its Secuencial.</summary>
    Public Shared Function EliminarClientesRetencion(Secuencial As Integer) As (ApiResponse, String)
        Dim FirmaBusca = New With {.Secuencial = Secuencial}
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/EliminarClientesRetencion", FirmaBusca)
        Dim msg As String = ""
        If resp.Resultado = ApiEstado.OK Then
            msg = "Retencion eliminada correctamente del tercero."
        Else
            msg = resp.DetalleTexto
        End If
        Return (resp, msg)
    End Function
    Public Shared Function GuardarClienteRetencion(clienteRet As ClientesRetencion) As ApiResponse
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/SetClienteRetencion", clienteRet)
        Return resp
    End Function

    ''' <summary>Saves a withholding of a third party (GuardarClienteRetencion).</summary>
    Public Shared Function GuardarClientesRetencion(clienteRet As ClientesRetencion) As ApiResponse
        Return GuardarClienteRetencion(clienteRet)
    End Function

    ''' <summary>
    ''' Lists the databases of one company number.
    ''' </summary>
    Public Shared Function GetBaseDatosPorEmpresa(NumeroEmpresa As String) As (ApiResponse, List(Of GestionBaseDatos))
        Dim FirmaBusca = New With {.NumeroEmpresa = NumeroEmpresa}
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetBaseDatosEmpresa", FirmaBusca)
        Dim lstBaseDatos As New List(Of GestionBaseDatos)
        If resp.Resultado = ApiEstado.OK Then
            lstBaseDatos = JsonConvert.DeserializeObject(Of List(Of GestionBaseDatos))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstBaseDatos)
    End Function
    Public Shared Function SetGenerarCopiaBD(NombreBDs As String) As ApiResponse
        Dim FirmaBusca = New With {.NombreBDs = NombreBDs}
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/SetGenerarCopiaBD", FirmaBusca)
        Return resp
    End Function
    ''' <summary>
    ''' Returns the raw response of the file deletion.
    ''' </summary>
    Public Shared Function EliminarArchivosFTP(NombreArchivo As String) As ApiResponse
        Dim FirmaBusca = New With {.NombreArchivo = NombreArchivo}
        Dim resp = Api.ApiPOST("/General/Setgeneral.asmx/BorrarArchivoFTP", FirmaBusca)
        Return resp
    End Function


    ''' <summary>
    ''' The timeout is widened during validation and restored in Finally. Every Detalle text is
    ''' appended as a ReporteError with Objeto "Error". Example: two errors in the payload plus one
    ''' Detalle line give three rows.
    ''' </summary>
    Public Shared Function ValidarProcedimientosAlmacenados() As (ApiResponse, List(Of ReporteError))
        Api.TimeoutSegundos = -1
        Dim resp As ApiResponse
        Try
            resp = Api.ApiPOST("/General/SetGeneral.asmx/ValidarProcedimientosAlmacenados", "{}")
        Finally
            Api.TimeoutSegundos = 0
        End Try
        Dim listaError As New List(Of ReporteError)
        If Not IsNothing(resp.ObjetoRes) Then
            listaError = JsonConvert.DeserializeObject(Of List(Of ReporteError))(resp.ObjetoRes.ToString)
        End If
        If resp.Detalle.Count > 0 Then
            For Each errorTexto In resp.Detalle
                listaError.Add(New ReporteError With {.Objeto = "Error", .TextoError = errorTexto})
            Next
        End If
        Return (resp, listaError)
    End Function
    ''' <summary>
    ''' Returns the table versions of the company database.
    ''' </summary>
    Public Shared Function GetVersionTablasEmpresa() As (ApiResponse, List(Of DatabaseVersion))
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetVersionTablasEmpresa", "{}")
        Dim ListaVersiones As New List(Of DatabaseVersion)
        If resp.Resultado = ApiEstado.OK Then
            ListaVersiones = JsonConvert.DeserializeObject(Of List(Of DatabaseVersion))(resp.ObjetoRes.ToString)
        End If
        Return (resp, ListaVersiones)
    End Function

    ''' <summary>
    ''' The list is read only when the answer is OK and has a payload.
    ''' </summary>
    Public Shared Function GetInformacionBD() As (ApiResponse, List(Of InformacionBD))
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetInformacionBD", "{}")
        Dim ListaBD As New List(Of InformacionBD)
        If resp.Resultado = ApiEstado.OK AndAlso Not IsNothing(resp.ObjetoRes) Then
            ListaBD = JsonConvert.DeserializeObject(Of List(Of InformacionBD))(resp.ObjetoRes.ToString)
        End If
        Return (resp, ListaBD)
    End Function

    ''' <summary>
    ''' The database name travels as BaseDatos.
    ''' </summary>
    Public Shared Function GetInformacionTablasBD(baseDatos As String) As (ApiResponse, List(Of InformacionTablasBD))
        Dim firmaBusca = New With {.BaseDatos = baseDatos}
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetInformacionTablasBD", firmaBusca)
        Dim ListaTablas As New List(Of InformacionTablasBD)
        If resp.Resultado = ApiEstado.OK AndAlso Not IsNothing(resp.ObjetoRes) Then
            ListaTablas = JsonConvert.DeserializeObject(Of List(Of InformacionTablasBD))(resp.ObjetoRes.ToString)
        End If
        Return (resp, ListaTablas)
    End Function

    Public Shared Function VerificarEstadoBaseDatos() As ApiResponse
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/VerificarEstadoBaseDatos", "{}")
        Return resp
    End Function
    ''' <summary>
    ''' The timeout is widened during the space release and restored in Finally.
    ''' </summary>
    Public Shared Function LiberarEspacioBaseDatos(baseDatos As String) As ApiResponse
        Dim firmaBusca = New With {.BaseDatos = baseDatos}
        Api.TimeoutSegundos = -1
        Dim resp As ApiResponse
        Try
            resp = Api.ApiPOST("/General/SetGeneral.asmx/LiberarEspacioBaseDatos", firmaBusca)
        Finally
            Api.TimeoutSegundos = 0
        End Try
        Return resp
    End Function

    ''' <summary>
    ''' Sends both the table and database names.
    ''' </summary>
    Public Shared Function GetInformacionColumnasTabla(baseDatos As String, TablaActual As String) As (ApiResponse, List(Of InformacionColumnas))
        Dim firmaBusca = New With {.Tabla = TablaActual, .BaseDatos = baseDatos}
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetInformacionColumnasTabla", firmaBusca)
        Dim ListaCol As New List(Of InformacionColumnas)
        If resp.Resultado = ApiEstado.OK AndAlso Not IsNothing(resp.ObjetoRes) Then
            ListaCol = JsonConvert.DeserializeObject(Of List(Of InformacionColumnas))(resp.ObjetoRes.ToString)
        End If
        Return (resp, ListaCol)
    End Function

    ''' <summary>
    ''' Returns Nothing, not an empty object, when the call fails or has no payload.
    ''' </summary>
    Public Shared Function GetEntidadPublicaPorNit(nit As Long) As (ApiResponse, EntidadPublica)
        Dim FirmaBusca = New With {.Nit = nit}
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetEntidadPublicaPorNit", FirmaBusca)
        Dim EntidadPublica As EntidadPublica = Nothing
        If resp.Resultado = ApiEstado.OK AndAlso Not IsNothing(resp.ObjetoRes) Then
            EntidadPublica = JsonConvert.DeserializeObject(Of EntidadPublica)(resp.ObjetoRes.ToString)
        End If
        Return (resp, EntidadPublica)
    End Function

    ''' <summary>
    ''' The list is read only when the answer is OK and has a payload.
    ''' </summary>
    Public Shared Function GetEntidadPublica() As (ApiResponse, List(Of EntidadPublica))
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetEntidadPublica", "{}")
        Dim EntidadPublica As New List(Of EntidadPublica)
        If resp.Resultado = ApiEstado.OK AndAlso Not IsNothing(resp.ObjetoRes) Then
            EntidadPublica = JsonConvert.DeserializeObject(Of List(Of EntidadPublica))(resp.ObjetoRes.ToString)
        End If
        Return (resp, EntidadPublica)
    End Function

    ''' <summary>
    ''' vigente is a plain Boolean, so it is always sent (as Vigencia), with False as the default. A
    ''' caller cannot ask for "any state" this way.
    ''' </summary>
    Public Shared Function GetCargos(Optional id As Integer = 0, Optional centroCosto As Integer = 0, Optional dependencia As Integer = 0, Optional vigente As Boolean = False) As (ApiResponse, List(Of Cargo))
        Dim FirmaBusca = New With {.Id = id, .CentroCosto = centroCosto, .Dependencia = dependencia, .Vigencia = vigente}
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetCargos", FirmaBusca)
        Dim lstCargos As New List(Of Cargo)
        If resp.Resultado = ApiEstado.OK AndAlso Not IsNothing(resp.ObjetoRes) Then
            lstCargos = JsonConvert.DeserializeObject(Of List(Of Cargo))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstCargos)
    End Function
    ''' <summary>
    ''' Returns Nothing when the call fails or has no payload.
    ''' </summary>
    Public Shared Function GetCargoPorId(id As Integer) As (ApiResponse, Cargo)
        Dim FirmaBusca = New With {.Id = id}
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetCargoPorId", FirmaBusca)
        Dim Modelo As Cargo = Nothing
        If resp.Resultado = ApiEstado.OK AndAlso Not IsNothing(resp.ObjetoRes) Then
            Modelo = JsonConvert.DeserializeObject(Of Cargo)(resp.ObjetoRes.ToString)
        End If
        Return (resp, Modelo)
    End Function
    Public Shared Function GuardarCargo(cargoActual As Cargo) As ApiResponse
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/SetCargo", cargoActual)
        Return resp
    End Function
    Public Shared Function EliminarCargo(id As Integer) As ApiResponse
        Dim FirmaBusca = New With {.Id = id}
        Dim resp = Api.ApiPOST("/General/Setgeneral.asmx/EliminarCargo", FirmaBusca)
        Return resp
    End Function

    ''' <summary>
    ''' vigente Boolean defaults to False when Nothing is given. traerSoloArea Nothing is sent as a
    ''' null field.
    ''' </summary>
    Public Shared Function GetAreas(Optional id As Integer = 0, Optional centroCosto As Integer = 0, Optional vigente As Boolean = Nothing, Optional traerSoloArea As Nullable(Of Boolean) = Nothing) As (ApiResponse, List(Of Area))
        Dim FirmaBusca = New With {.Id = id, .CentroCosto = centroCosto, .Vigente = vigente, .TraerSoloArea = traerSoloArea}
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetAreas", FirmaBusca)
        Dim lstAreas As New List(Of Area)
        If resp.Resultado = ApiEstado.OK AndAlso resp.ObjetoRes IsNot Nothing Then
            lstAreas = JsonConvert.DeserializeObject(Of List(Of Area))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstAreas)
    End Function
    ''' <summary>
    ''' Returns Nothing when the call fails or has no payload.
    ''' </summary>
    Public Shared Function GetAreaPorId(id As Integer) As (ApiResponse, Area)
        Dim FirmaBusca = New With {.Id = id}
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetAreaPorId", FirmaBusca)
        Dim Modelo As Area = Nothing
        If resp.Resultado = ApiEstado.OK AndAlso resp.ObjetoRes IsNot Nothing Then
            Modelo = JsonConvert.DeserializeObject(Of Area)(resp.ObjetoRes.ToString)
        End If
        Return (resp, Modelo)
    End Function
    Public Shared Function GuardarArea(areaActual As Area) As ApiResponse
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/SetArea", areaActual)
        Return resp
    End Function
    Public Shared Function EliminarArea(id As Integer) As ApiResponse
        ' The Id travels inside an inline anonymous object.
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/EliminarArea", New With {.Id = id})
        Return resp
    End Function

    Public Shared Function ProductoActualizaAñoAnterior() As ApiResponse
        ' Posts "{}" and returns the raw response.
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/ProductoActualizaAñoAnterior", "{}")
        Return resp
    End Function

#Region "Reportes Personalizados"
    Public Shared Function GuardarReporte(reporte As ReporteDiseños) As ApiResponse
        Dim resp = Api.ApiPOST("/General/SetGeneral.asmx/SetReporte", reporte)
        Return resp
    End Function

    ''' <summary>
    ''' esVigente Nothing is sent as a null Vigente field. A failure gives an empty list.
    ''' </summary>
    Public Shared Function GetReportesPersonalizados(Optional esVigente As Nullable(Of Boolean) = Nothing) As (ApiResponse, List(Of ReporteDiseños))
        Dim FirmaBusca = New With {.Vigente = esVigente}
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetReportes", FirmaBusca)
        Dim lstReportes As New List(Of ReporteDiseños)
        If resp.Resultado = ApiEstado.OK Then
            lstReportes = JsonConvert.DeserializeObject(Of List(Of ReporteDiseños))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstReportes)
    End Function

#End Region
    ''' <summary>
    ''' Busca todas las secciones presupuestales que se encuentren en la BD
    ''' </summary>
    Public Shared Function GetSeccionPresupuestalEmpresa() As (ApiResponse, List(Of SeccionPresupuestal))
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetSeccionPresupuestalEmpresa", "{}")
        Dim lst As New List(Of SeccionPresupuestal)
        If resp.Resultado = ApiEstado.OK AndAlso Not IsNothing(resp.ObjetoRes) Then
            lst = JsonConvert.DeserializeObject(Of List(Of SeccionPresupuestal))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lst)
    End Function

    Public Shared Function GetHistorioObjetos(TipoObjeto As Integer, Optional CodigoModifica As String = Nothing, Optional IncluirObjeto As Boolean = True) As (ApiResponse, List(Of AuditoriaObjeto))
        ' IncluirObjeto defaults to True. The list is read only when the answer is OK and has a
        ' payload.
        Dim FirmaBusca = New With {.TipoObjeto = TipoObjeto, .CodigoModifica = CodigoModifica, .IncluirObjeto = IncluirObjeto}
        Dim resp = Api.ApiPOST("/General/GetGeneral.asmx/GetHistorioObjetos", FirmaBusca)
        Dim lstDatos = New List(Of AuditoriaObjeto)
        If resp.Resultado = ApiEstado.OK AndAlso Not IsNothing(resp.ObjetoRes) Then
            lstDatos = JsonConvert.DeserializeObject(Of List(Of AuditoriaObjeto))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lstDatos)
    End Function

End Class
