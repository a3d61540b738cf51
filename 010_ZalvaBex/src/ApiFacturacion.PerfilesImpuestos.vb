' Wraps calls to the Facturacion and Inventario web services. Each method builds a request body,
' posts it through Api.ApiPOST, and on an OK result turns ObjetoRes into the typed value with
' Json.NET. That value comes back in a tuple alongside the raw ApiResponse. PerfilImpuesto and
' Bodegas lists are the exception: they come from the shared lists ListaPerfilImpuesto and
' ListaBodegas, which are filled once and then filtered in memory. GetPerfilImpuestoFecha fills
' ListaPerfilImpuesto by merging server changes since the last sync into the local
' DatosPerfilImpuesto table. The two PerfilImpuesto deletes also remove the matching rows from
' that local table.
Imports VelraRo
Imports Newtonsoft.Json
Imports ElreNor
Imports BelneLio
Imports PeldenixOffline

Partial Public Class ApiFacturacion


#Region "Contabilidad"

    ''' <summary>
    ''' Posts the PerfilImpuesto itself as the body. When the result is not OK or ObjetoRes is
    ''' Nothing, the returned profile is a fresh empty instance rather than Nothing, so callers must
    ''' check the ApiResponse to tell success apart.
    ''' </summary>
    Public Shared Function GuardarPerfilImpuesto(perfilImp As PerfilImpuesto) As (ApiResponse, PerfilImpuesto)
        Dim resp As ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetPerfilImpuesto", perfilImp)
        Dim perfil As New PerfilImpuesto
        If resp.Resultado = ApiEstado.OK Then
            If Not IsNothing(resp.ObjetoRes) Then
                perfil = JsonConvert.DeserializeObject(Of PerfilImpuesto)(resp.ObjetoRes.ToString())
            End If
        End If
        Return (resp, perfil)
    End Function

    ''' <summary>
    ''' The server does the filtering on every call; unlike GetPerfilImpuesto, nothing is cached
    ''' here.
    ''' </summary>
    Public Shared Function GetPerfilRetencionProducto(Optional Secuencial As Integer = 0, Optional Vigente As Boolean? = Nothing) As (ApiResponse, List(Of PerfilRetencionProducto))
        Dim consulta = New With {.Secuencial = Secuencial, .Vigente = Vigente}
        Dim listaPerfiles As New List(Of PerfilRetencionProducto)
        Dim resp As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetPerfilRetencionProducto", consulta)
        If resp.Resultado = ApiEstado.OK Then
            If Not IsNothing(resp.ObjetoRes) Then
                listaPerfiles = JsonConvert.DeserializeObject(Of List(Of PerfilRetencionProducto))(resp.ObjetoRes.ToString())
            End If
        End If
        Return (resp, listaPerfiles)
    End Function

    Public Shared Function GetPerfilRetencionProductoConfig(Optional PerfilRetencion As Integer = 0) As (ApiResponse, List(Of PerfilRetencionProductoConfiguracion))
        Dim consulta = New With {.PerfilRetencion = PerfilRetencion}

        Dim listaConfiguraciones As New List(Of PerfilRetencionProductoConfiguracion)
        Dim resp As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetPerfilRetencionProductoConfig", consulta)
        If resp.Resultado = ApiEstado.OK Then
            If Not IsNothing(resp.ObjetoRes) Then
                listaConfiguraciones = JsonConvert.DeserializeObject(Of List(Of PerfilRetencionProductoConfiguracion))(resp.ObjetoRes.ToString())
            End If
        End If
        Return (resp, listaConfiguraciones)
    End Function

    ''' <summary>
    ''' The entity goes inside an anonymous object, so the JSON key is PerfilRetencion rather than
    ''' the entity's own fields at top level. Any ObjetoRes the server returns is dropped.
    ''' </summary>
    Public Shared Function GuardarPerfilRetencionProducto(perfilRetencion As PerfilRetencionProducto) As ApiResponse
        Dim consulta = New With {.PerfilRetencion = perfilRetencion}
        Dim resp As ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/GuardarPerfilRetencionProducto", consulta)

        Return (resp)
    End Function

    Public Shared Function GuardarPerfilRetencionProductoConfig(perfilRetencionConfig As PerfilRetencionProductoConfiguracion) As ApiResponse
        Dim consulta = New With {.PerfilRetencionConfig = perfilRetencionConfig}
        Dim resp As ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/GuardarPerfilRetencionProductoConfig", consulta)

        Return (resp)
    End Function

    ''' <summary>
    ''' The message is fixed text on success and the server's DetalleTexto otherwise, so callers can
    ''' show it as is in either case.
    ''' </summary>
    Public Shared Function EliminarPerfilRetencionProducto(codPerfilRetencion As Integer) As (ApiResponse, String)
        Dim consulta = New With {.CodPerfilRetencion = codPerfilRetencion}
        Dim resp As ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/EliminarPerfilRetencionProducto", consulta)
        Dim mensaje As String = ""
        If resp.Resultado = ApiEstado.OK Then
            mensaje = "Perfil de retencion eliminado correctamente"
        Else
            mensaje = resp.DetalleTexto()
        End If

        Return (resp, mensaje)
    End Function

    Public Shared Function EliminarPerfilRetencionProductoConfig(codPerfilRetencionConfig As Integer) As (ApiResponse, String)
        Dim consulta = New With {.CodPerfilRetencionConfig = codPerfilRetencionConfig}
        Dim resp As ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/EliminarPerfilRetencionProductoConfig", consulta)
        Dim mensaje As String = ""
        If resp.Resultado = ApiEstado.OK Then
            mensaje = "Configuracion del perfil eliminada correctamente"
        Else
            mensaje = resp.DetalleTexto()
        End If

        Return (resp, mensaje)
    End Function

    ''' <summary>
    ''' On the cache-hit path resp is built with Estado "OK". On the load path resp stays the
    ''' default-constructed instance, whatever the load produced.
    ''' </summary>
    Public Shared Function GetPerfilImpuesto(Optional Secuencial As Integer = 0, Optional Vigente As Boolean? = Nothing, Optional TraerPerfilConConfig As Boolean = False) As (ApiResponse, List(Of PerfilImpuesto))
        Dim resp As New ApiResponse
        Dim listaPerfiles As New List(Of PerfilImpuesto)
        Dim consulta = New With {.Secuencial = Secuencial, .Vigente = Vigente, .TraerPerfilConConfig = TraerPerfilConConfig}

        ' Any exception is swallowed. Each filter assigns only after its ToList completes, so the
        ' list returned is the one from the last step that succeeded.
        Try
            ' If ListaPerfilImpuesto is Nothing, Count throws and the Catch returns the
            ' still-empty new list.
            If ListaPerfilImpuesto.Count > 0 Then
                resp = New ApiResponse With {.Estado = "OK"}
                ' This is the shared list itself. If no filter below applies, the caller receives
                ' the cache instance, and changes to it alter the cache. Each filter that does
                ' apply builds a new list instead.
                listaPerfiles = ListaPerfilImpuesto
            Else
                ' Runs only while the cache is empty. If the load leaves it empty, every call
                ' repeats the database read and API request.
                GetPerfilImpuestoFecha() 'Traer o actualizar la data de la base 
                listaPerfiles = ListaPerfilImpuesto
            End If


            ' Vigente is stored as the string "1" or "0", and Nothing means no filter. For
            ' example, Vigente:=True with Secuencial:=5 keeps only profiles whose Vigente is "1"
            ' and whose Codigo is 5.
            If consulta.Vigente.HasValue Then
                If consulta.Vigente Then
                    listaPerfiles = listaPerfiles.Where(Function(p) p.Vigente = "1").ToList()
                Else
                    listaPerfiles = listaPerfiles.Where(Function(p) p.Vigente = "0").ToList()
                End If
            End If
            If consulta.Secuencial > 0 Then
                listaPerfiles = listaPerfiles.Where(Function(s) s.Codigo = consulta.Secuencial).ToList()
            End If
            If consulta.TraerPerfilConConfig Then
                ' Removes only profiles with TipoProducto "G" that have no PerfilImpConfig
                ' entries; every other type passes. A "G" profile with PerfilImpConfig Nothing
                ' throws here, and the earlier filtered list is returned.
                listaPerfiles = listaPerfiles.Where(Function(p) p.TipoProducto <> "G" OrElse p.PerfilImpConfig.Count > 0).ToList()
            End If
        Catch ex As Exception

        End Try
        Return (resp, listaPerfiles)
    End Function

    ''' <summary>
    ''' Refreshes ListaPerfilImpuesto from the local DatosPerfilImpuesto table plus server changes.
    ''' Any exception is logged offline and skips the final assignment, so the cache keeps its
    ''' previous contents.
    ''' </summary>
    Public Shared Sub GetPerfilImpuestoFecha()

        Try

            Dim resp As ApiResponse
            Dim listaPerfiles As List(Of PerfilImpuesto)
            ' Reads local rows first, so the list already holds stored data when the server
            ' returns no changes.
            listaPerfiles = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of PerfilImpuesto)("DatosPerfilImpuesto")
            Dim tabladeConsulta = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas")
            ' The "Tablas" row with id 17 holds the last sync time for DatosPerfilImpuesto. With
            ' no such row, FechaBusca is sent unchanged.
            Dim TablasConsultas = If(tabladeConsulta.Count > 0, tabladeConsulta.Where(Function(x) x.id = 17).FirstOrDefault, Nothing)
            Dim consulta = New With {.FechaBusca = ""}
            If Not IsNothing(TablasConsultas) Then
                ' Formatted day first with a 24-hour clock, as dd/MM/yyyy HH:mm:ss.
                consulta.FechaBusca = Format(TablasConsultas.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss")
            End If
            Dim ListaPerfilesConsultaFecha As New List(Of PerfilImpuesto)
            Dim Datos As New DatosSincroniza
            resp = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetPerfilImpuestoFecha", consulta)
            If resp.Resultado = ApiEstado.OK Then
                ' ObjetoRes is read as Base64, decompressed, and parsed as DatosSincroniza. Its
                ' DatosJson string is then parsed again as the profile list. If ObjetoRes is
                ' Nothing, ToString throws into the Catch.
                Datos = JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(resp.ObjetoRes.ToString)))
                ListaPerfilesConsultaFecha = JsonConvert.DeserializeObject(Of List(Of PerfilImpuesto))(Datos.DatosJson)
            End If
            ' Runs only when changes arrived, so the sync time moves forward only then. The table
            ' is reloaded after the upsert so the list holds unchanged rows together with merged
            ' ones.
            If ListaPerfilesConsultaFecha.Count > 0 Then
                DatabaseSesion.DatabaseActual.GuardarLista_InsertaOactualiza(ListaPerfilesConsultaFecha, "DatosPerfilImpuesto")
                listaPerfiles = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of PerfilImpuesto)("DatosPerfilImpuesto")
                ' Saves the server's FechaActualiza as the new sync point, so the next call asks
                ' only for later changes.
                TablasConsultas = New BdLocalTablas With {.id = 17, .FechaUltSincronizacion = Datos.FechaActualiza, .NombreTabla = "DatosPerfilImpuesto"}
                DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(TablasConsultas, "Tablas")


            End If
            ListaPerfilImpuesto = listaPerfiles
        Catch ex As Exception
            Helper.GuardarErroresOffline(ex.Message, "DatosPerfilImpuesto")
        End Try

    End Sub

    ''' <summary>
    ''' The local row is deleted only after the server confirms. A local failure is ignored and the
    ''' success message stays. ListaPerfilImpuesto is not changed here.
    ''' </summary>
    Public Shared Function EliminarPerfilImpConfig(codPerfilImpConfig As Integer) As (ApiResponse, String)
        Dim consulta = New With {.CodigoPerfilImpConfig = codPerfilImpConfig}
        Dim resp As ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/EliminarPerfilImpConfig", consulta)
        Dim mensaje As String
        If resp.Resultado = ApiEstado.OK Then
            mensaje = "Configuracion de perfil impuesto eliminado correctamente"
            Try
                DatabaseSesion.DatabaseActual.BorrarDatosPerfilImpuestoConfigPorCodigo(codPerfilImpConfig)
            Catch ex As Exception

            End Try
        Else
            mensaje = resp.DetalleTexto()
        End If

        Return (resp, mensaje)
    End Function

    ''' <summary>
    ''' ObjetoRes is read without a Nothing check, so an OK response with no object raises
    ''' NullReferenceException to the caller. The same holds for the methods below that deserialize
    ''' on OK.
    ''' </summary>
    Public Shared Function GuardarVendedor(vendedorActual As Vendedor) As (ApiResponse, Vendedor)
        Dim resp As ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetVendedor", vendedorActual)
        Dim vendedor As New Vendedor
        If resp.Resultado = ApiEstado.OK Then
            vendedor = JsonConvert.DeserializeObject(Of Vendedor)(resp.ObjetoRes.ToString())
        End If
        Return (resp, vendedor)
    End Function

    ''' <summary>
    ''' Same order as EliminarPerfilImpConfig: server delete, then a best-effort local delete
    ''' through BorrarDatosPerfilImpuestoPorCodigo.
    ''' </summary>
    Public Shared Function EliminarPerfilImpuesto(codPerfilImp As Integer) As (ApiResponse, String)
        Dim consulta = New With {.CodPerfilImpuesto = codPerfilImp}
        Dim resp As ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/EliminarPerfilImpuesto", consulta)
        Dim mensaje As String
        If resp.Resultado = ApiEstado.OK Then
            mensaje = "Perfil impuesto eliminado correctamente"
            Try
                DatabaseSesion.DatabaseActual.BorrarDatosPerfilImpuestoPorCodigo(codPerfilImp)
            Catch ex As Exception

            End Try
        Else
            mensaje = resp.DetalleTexto()

        End If
        Return (resp, mensaje)
    End Function

    Public Shared Function GetDocumentosInventarioBusqueda(
        Optional fechaDesde As DateTime? = Nothing, Optional fechaHasta As DateTime? = Nothing, Optional Tercero As Long? = Nothing, Optional tipoDocumento As String = Nothing,
        Optional producto As String = Nothing, Optional usuario As String = Nothing, Optional contabilizado As Boolean? = Nothing, Optional anulado As Boolean? = Nothing,
        Optional actualizado As Boolean? = Nothing, Optional EsDocumentoExterno As Boolean? = Nothing) As (ApiResponse, List(Of DocumentoInventarioConsulta))

        ' All filters are sent as given, Nothing included, and none is applied on the client. The
        ' property names become the JSON keys.
        Dim consulta = New With {.fechaDesde = fechaDesde, .fechaHasta = fechaHasta, .Tercero = Tercero, .tipoDocumento = tipoDocumento, .producto = producto, .usuario = usuario,
            .contabilizado = contabilizado, .anulado = anulado, .actualizado = actualizado, .EsDocumentoExterno = EsDocumentoExterno}
        Dim resp As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetDocumentosInventarioBusqueda", consulta)
        Dim documentos As New List(Of DocumentoInventarioConsulta)
        If resp.Resultado = ApiEstado.OK Then
            documentos = JsonConvert.DeserializeObject(Of List(Of DocumentoInventarioConsulta))(resp.ObjetoRes.ToString())
        End If

        Return (resp, documentos)
    End Function

    ''' <summary>
    ''' Documents found by a named server query (Filtro) for the value or date given.
    ''' </summary>
    Public Shared Function Consultar(Filtro As DocumentoInventarioConsulta.FiltroConsultaSQL, Optional Valor As String = Nothing, Optional Fecha As DateTime? = Nothing) As (ApiResponse, List(Of DocumentoInventarioConsulta))
        Dim consulta = New With {.Filtro = Filtro, .Valor = Valor, .Fecha = Fecha}
        Dim resp As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/Consultar", consulta)
        Dim documentos As New List(Of DocumentoInventarioConsulta)
        If resp.Resultado = ApiEstado.OK Then
            documentos = JsonConvert.DeserializeObject(Of List(Of DocumentoInventarioConsulta))(resp.ObjetoRes.ToString())
        End If
        Return (resp, documentos)
    End Function

    ''' <summary>
    ''' The three values go to the server as given, and the result is the server's list without
    ''' further filtering.
    ''' </summary>
    Public Shared Function GetDocumentosInventarioBusquedaAñosAnterioresPorFiltros(IdTipoComp As Integer, TipoComp As String, SecComp As Integer) As (ApiResponse, List(Of DocumentoInventarioConsulta))
        Dim consulta = New With {.IdTipoComp = IdTipoComp, .TipoComp = TipoComp, .SecComp = SecComp}
        Dim resp As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetDocumentosInventarioBusquedaAñosAnterioresPorFiltros", consulta)
        Dim documentos As New List(Of DocumentoInventarioConsulta)
        If resp.Resultado = ApiEstado.OK Then
            documentos = JsonConvert.DeserializeObject(Of List(Of DocumentoInventarioConsulta))(resp.ObjetoRes.ToString())
        End If

        Return (resp, documentos)
    End Function

    'Configuracion de inventario fisico
    Public Shared Function GetProductoConfiguracionIND(Optional codigo As Integer = 0, Optional soloVigentes As Boolean? = Nothing) As (ApiResponse, List(Of ProductoConfiguracionIND))
        ' Targets the Inventario service rather than Facturacion, like the two IND methods below.
        Dim consulta = New With {.Codigo = codigo, .SoloVigentes = soloVigentes}
        Dim resp As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetProductoConfiguracionIND", consulta)
        Dim listaconfiguracion As New List(Of ProductoConfiguracionIND)
        If resp.Resultado = ApiEstado.OK Then
            listaconfiguracion = JsonConvert.DeserializeObject(Of List(Of ProductoConfiguracionIND))(resp.ObjetoRes.ToString())
        End If
        Return (resp, listaconfiguracion)
    End Function


    ''' <summary>
    ''' Posts the configuration itself as the body and returns the server's copy on OK, or an empty
    ''' instance otherwise.
    ''' </summary>
    Public Shared Function GuardarProductoConfiguracionIND(configuracionActual As ProductoConfiguracionIND) As (ApiResponse, ProductoConfiguracionIND)
        Dim resp As ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/SetProductoConfiguracionIND", configuracionActual)
        Dim configuracion As New ProductoConfiguracionIND
        If resp.Resultado = ApiEstado.OK Then
            configuracion = JsonConvert.DeserializeObject(Of ProductoConfiguracionIND)(resp.ObjetoRes.ToString())
        End If
        Return (resp, configuracion)
    End Function

    Public Shared Function GetProductoCampoIND(Optional codigo As Integer = 0, Optional configuracion As Integer = 0) As (ApiResponse, List(Of ProductoConfiguracionINDCampos))
        Dim consulta = New With {.Codigo = codigo, .Configuracion = configuracion}
        Dim resp As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetProductoCampoIND", consulta)
        Dim listaconfiguracion As New List(Of ProductoConfiguracionINDCampos)
        If resp.Resultado = ApiEstado.OK Then
            listaconfiguracion = JsonConvert.DeserializeObject(Of List(Of ProductoConfiguracionINDCampos))(resp.ObjetoRes.ToString())
        End If
        Return (resp, listaconfiguracion)
    End Function


    Public Shared Function GetMovimientosInventarioPorDocumento(Documento As Integer) As (ApiResponse, List(Of MovimientoInventario))
        Dim consulta = New With {.Documento = Documento}
        Dim resp As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetMovimientosInventarioPorDocumento", consulta)

        Dim listadoMov As List(Of MovimientoInventario) = New List(Of MovimientoInventario)
        If resp.Resultado = ApiEstado.OK Then
            listadoMov = JsonConvert.DeserializeObject(Of List(Of MovimientoInventario))(resp.ObjetoRes.ToString())
        End If
        Return (resp, listadoMov)
    End Function

    ''' <summary>
    ''' Uses the same cache pattern as GetPerfilImpuesto, but the cache load runs outside the Try.
    ''' Errors from GetBodegasFecha, or ListaBodegas being Nothing, reach the caller. resp becomes
    ''' "OK" when the cache holds rows, or when the load fills it.
    ''' </summary>
    Public Shared Function GetBodegas(Optional codigo As Integer = 0, Optional oficina As Integer = 0, Optional vigente As Boolean? = Nothing, Optional subObjetos As Boolean? = Nothing) As (ApiResponse, List(Of Bodegas))
        Dim consulta = New With {.Codigo = codigo, .Oficina = oficina, .Estado = vigente, .SubObjetos = subObjetos}
        Dim resp As New ApiResponse
        Dim listaEmpresa As New List(Of Bodegas)
        If ListaBodegas.Count > 0 Then
            resp = New ApiResponse With {.Estado = "OK"}

            listaEmpresa = ListaBodegas
        Else
            GetBodegasFecha()

            If ListaBodegas.Count > 0 Then
                resp = New ApiResponse With {.Estado = "OK"}
            End If
            listaEmpresa = ListaBodegas
        End If
        Try

            ' vigente maps to the stored Estado: True keeps "A", False keeps "I", and Nothing
            ' keeps both.
            If consulta.Estado.HasValue Then
                If consulta.Estado Then
                    listaEmpresa = listaEmpresa.Where(Function(b) b.Estado = "A").ToList
                Else
                    listaEmpresa = listaEmpresa.Where(Function(b) b.Estado = "I").ToList
                End If
            End If
            ' A zero codigo or oficina means no filter. For example, codigo 3 with oficina 2 keeps
            ' only warehouses whose Codigo is 3 and whose Oficina is 2.
            If consulta.Codigo > 0 Then
                listaEmpresa = listaEmpresa.Where(Function(b) b.Codigo = consulta.Codigo).ToList()
            End If
            If consulta.Oficina > 0 Then
                listaEmpresa = listaEmpresa.Where(Function(b) b.Oficina = consulta.Oficina).ToList()
            End If
        Catch ex As Exception

        End Try

        Return (resp, listaEmpresa)
    End Function

#End Region

End Class
