' Wraps inventory and billing web-service calls for product-related catalogs. Presentations,
' tax-profile configuration and price lists are kept in step with the server by an incremental
' sync. Each sync reads the local table, looks up that catalog's last sync mark in the "Tablas"
' table by a fixed id, posts the mark and decompresses the reply. It then upserts any rows that
' came back, stores the server's new mark and publishes the local rows to a class-level list. The
' tax-configuration and price-list getters filter those cached lists in memory and trigger the
' sync first when a list is empty. The remaining methods are thin POST wrappers that return the
' ApiResponse with either the parsed result or a message.
Imports VelraRo
Imports BelneLio
Imports Newtonsoft.Json
Imports ElreNor
Imports PeldenixOffline


Partial Public Class ApiFacturacion


#Region "Presentacion *************************************************"

    ''' <summary>
    ''' Publishes to ListaPresentaciones whatever the local table holds after an optional delta
    ''' download from the server. Any exception is logged through GuardarErroresOffline and leaves
    ''' ListaPresentaciones as it was.
    ''' </summary>
    Public Shared Sub GetPresentacionesFecha()
        Try
            Dim listaPresentacionesRet As List(Of Presentacion)

            ' Local rows are read before contacting the server, so stored data is still published
            ' when the server fails or sends no changes.
            listaPresentacionesRet = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of Presentacion)("DatosPresentacion")

            Dim ListaTablas = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas")
            Dim TablaPresentacion As BdLocalTablas
            If ListaTablas.Count <= 0 Then
                TablaPresentacion = Nothing
            Else
                ' The row with id 16 in "Tablas" holds the sync mark for presentations; without it
                ' no FechaBusca is sent.
                TablaPresentacion = ListaTablas.FirstOrDefault(Function(x) x.id = 16)
            End If

            Dim parametro = New With {.FechaBusca = ""}

            If Not IsNothing(TablaPresentacion) Then
                ' The mark is sent as day/month/year with a 24-hour clock, so the server side must
                ' parse it in that order.
                parametro.FechaBusca = Format(TablaPresentacion.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss")
            End If

            Dim Lista As New List(Of Presentacion)
            Dim datoSincronizar = New DatosSincroniza
            Dim resp = Api.ApiPOST("/Inventario/GetInventario.asmx/GetPresentacionesFecha", parametro, Nothing, False)

            If resp.Resultado = ApiEstado.OK Then
                ' The payload is Base64 of compressed text; once decoded and decompressed it is a
                ' DatosSincroniza whose DatosJson carries the rows and whose FechaActualiza
                ' carries the server's new mark.
                datoSincronizar = JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(resp.ObjetoRes.ToString)))
                Lista = JsonConvert.DeserializeObject(Of List(Of Presentacion))(datoSincronizar.DatosJson)
            End If

            ' The table is upserted, re-read and given a new mark only when rows arrive. An empty
            ' delta leaves the stored mark unchanged, so the next call asks again from the same
            ' point.
            If Lista.Count > 0 Then
                DatabaseSesion.DatabaseActual.GuardarLista_InsertaOactualiza(Lista, "DatosPresentacion")
                listaPresentacionesRet = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of Presentacion)("DatosPresentacion")

                ' The marker row takes the server's FechaActualiza, not the local clock, and is
                ' upserted under the same id 16 so "Tablas" keeps one row per catalog.
                TablaPresentacion = New BdLocalTablas With {
                    .id = 16,
                    .FechaUltSincronizacion = datoSincronizar.FechaActualiza,
                    .NombreTabla = "DatosPresentacion"
                }
                DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(TablaPresentacion, "Tablas")
            End If

            ' Assigned only after every step has succeeded; an exception earlier skips this line.
            ListaPresentaciones = listaPresentacionesRet

        Catch ex As Exception
            Helper.GuardarErroresOffline(ex.Message, "DatosPresentacion")
        End Try
    End Sub

    ''' <summary>
    ''' On success the message is a fixed confirmation, and otherwise it is the server's
    ''' DetalleTexto, so callers can show the message in either case.
    ''' </summary>
    Public Shared Function EliminarMarca(codMarca As Integer) As (resp As ApiResponse, mensaje As String)
        Dim resp As ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/EliminarMarca", New With {.CodigoMarca = codMarca}, Nothing, False)

        If resp.Resultado = ApiEstado.OK Then
            Return (resp, "Marca eliminada correctamente")
        Else
            Return (resp, resp.DetalleTexto)
        End If
    End Function


#End Region


#Region "Perfil Impuesto Configuración ********************************"

    ''' <summary>
    ''' Each filter applies only when its argument is positive or non-blank, so calling with all
    ''' defaults returns the whole cached list. For example, PerfilImpuesto = 3 with every other
    ''' argument at its default keeps only rows whose PerfilImpuesto is 3.
    ''' </summary>
    Public Shared Function GetPerfilImpConfig(Optional Secuencial As Integer = 0, Optional PerfilImpuesto As Integer = 0, Optional Clase As String = Nothing, Optional CodigoImpuesto As Integer = 0, Optional TipoProducto As String = Nothing) As (resp As ApiResponse, listaPerfilImpConfig As List(Of PerfilImpuestoConfiguracion))
        Dim parametro = New With {Secuencial, PerfilImpuesto, Clase, CodigoImpuesto, TipoProducto}
        Dim resp = New ApiResponse
        Dim listaPerfilImpConfigBusca = New List(Of PerfilImpuestoConfiguracion)
        Try
            If ListaPerfilImpuestoConfiguracion.Count > 0 Then
                ' On a cache hit no request is made and an OK response is built locally. On the
                ' sync path resp stays a freshly constructed ApiResponse without Estado set.
                resp = New ApiResponse With {.Estado = "OK"}
                listaPerfilImpConfigBusca = ListaPerfilImpuestoConfiguracion
            Else
                ' Fills ListaPerfilImpuestoConfiguracion from the local table and any server
                ' delta. Failures inside it are caught and logged there, so execution continues
                ' with whatever the list then holds.
                GetPerfilImpConfigFecha()
                listaPerfilImpConfigBusca = ListaPerfilImpuestoConfiguracion
            End If

            If parametro.Secuencial > 0 Then
                ' Where(...).ToList builds a new list, so filtering never narrows the shared
                ' cache. With no filter at all, the caller receives the shared list itself.
                listaPerfilImpConfigBusca = listaPerfilImpConfigBusca.Where(Function(x) x.Secuencia = parametro.Secuencial).ToList
            End If
            If parametro.PerfilImpuesto > 0 Then
                listaPerfilImpConfigBusca = listaPerfilImpConfigBusca.Where(Function(x) x.PerfilImpuesto = parametro.PerfilImpuesto).ToList
            End If
            If Not String.IsNullOrWhiteSpace(parametro.Clase) Then
                listaPerfilImpConfigBusca = listaPerfilImpConfigBusca.Where(Function(x) x.Clase = parametro.Clase).ToList
            End If
            If parametro.CodigoImpuesto > 0 Then
                listaPerfilImpConfigBusca = listaPerfilImpConfigBusca.Where(Function(x) x.CodigoTipoImpuesto = parametro.CodigoImpuesto).ToList
            End If
            If Not String.IsNullOrWhiteSpace(parametro.TipoProducto) Then
                listaPerfilImpConfigBusca = listaPerfilImpConfigBusca.Where(Function(x) x.TipoProducto = parametro.TipoProducto).ToList
            End If
        Catch ex As Exception
        End Try
        ' If a filter throws, the empty catch swallows the exception and the list filtered up to
        ' that point is returned.
        Return (resp, listaPerfilImpConfigBusca)
    End Function

    ''' <summary>
    ''' Follows the same sync sequence as GetPresentacionesFecha, using sync-row id 18 and the
    ''' "DatosPerfilImpuestoConfig" table.
    ''' </summary>
    Public Shared Sub GetPerfilImpConfigFecha()
        Try
            Dim listaPerfilImpConfig As List(Of PerfilImpuestoConfiguracion)

            listaPerfilImpConfig = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of PerfilImpuestoConfiguracion)("DatosPerfilImpuestoConfig")

            Dim ListaTablas = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas")
            Dim TablaPresentacion As BdLocalTablas
            If ListaTablas.Count <= 0 Then
                TablaPresentacion = Nothing
            Else
                ' Id 18 keys this catalog's sync row; the variable name TablaPresentacion is
                ' reused here for it.
                TablaPresentacion = ListaTablas.FirstOrDefault(Function(x) x.id = 18)
            End If

            Dim parametro = New With {.FechaBusca = ""}

            If Not IsNothing(TablaPresentacion) Then
                parametro.FechaBusca = Format(TablaPresentacion.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss")
            End If

            Dim Lista As New List(Of PerfilImpuestoConfiguracion)
            Dim datoSincronizar = New DatosSincroniza
            Dim resp = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetPerfilImpConfigFecha", parametro, Nothing, False)

            If resp.Resultado = ApiEstado.OK Then
                datoSincronizar = JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(resp.ObjetoRes.ToString)))
                Lista = JsonConvert.DeserializeObject(Of List(Of PerfilImpuestoConfiguracion))(datoSincronizar.DatosJson)
            End If

            If Lista.Count > 0 Then
                DatabaseSesion.DatabaseActual.GuardarLista_InsertaOactualiza(Lista, "DatosPerfilImpuestoConfig")
                listaPerfilImpConfig = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of PerfilImpuestoConfiguracion)("DatosPerfilImpuestoConfig")

                TablaPresentacion = New BdLocalTablas With {
                    .id = 18,
                    .FechaUltSincronizacion = datoSincronizar.FechaActualiza,
                    .NombreTabla = "DatosPerfilImpuestoConfig"
                }
                DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(TablaPresentacion, "Tablas")
            End If

            ' Replaces the cache that GetPerfilImpConfig filters; an exception before this line
            ' leaves it unchanged.
            ListaPerfilImpuestoConfiguracion = listaPerfilImpConfig

        Catch ex As Exception
            Helper.GuardarErroresOffline(ex.Message, "DatosPerfilImpuestoConfig")
        End Try
    End Sub

    ''' <summary>
    ''' Posts the whole object and, on OK, returns the record the server sends back. Otherwise it
    ''' returns an empty new instance, so callers must check resp. ListaPerfilImpuestoConfiguracion
    ''' is not updated here.
    ''' </summary>
    Public Shared Function GuardarPerfilImpConfig(perfilImpConfig As PerfilImpuestoConfiguracion) As (resp As ApiResponse, perfilImpConfigActual As PerfilImpuestoConfiguracion)
        Dim resp As ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetPerfilImpConfig", perfilImpConfig, Nothing, False)
        Dim perfilImpConfignew = New PerfilImpuestoConfiguracion

        If resp.Resultado = ApiEstado.OK Then
            perfilImpConfignew = JsonConvert.DeserializeObject(Of PerfilImpuestoConfiguracion)(resp.ObjetoRes.ToString)
        End If

        Return (resp, perfilImpConfignew)
    End Function


#End Region


#Region "Producto Proveedor *******************************************"

    ''' <summary>
    ''' Queries the server on every call with no local cache; zero and Nothing arguments are sent
    ''' unchanged in the request.
    ''' </summary>
    Public Shared Function GetProductoProveedor(Optional codProducto As String = Nothing, Optional codPresentacion As Integer = 0, Optional codProveedor As Integer = 0) As (resp As ApiResponse, listaProductoProveedor As List(Of ProductoProveedor))
        Dim parametro = New With {.CodProducto = codProducto, .CodPresentacion = codPresentacion, .CodProveedor = codProveedor}
        ' Properties of the anonymous object are serialized as the request's JSON keys, so
        ' renaming them changes what the server receives.
        Dim resp As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetProductoProveedor", parametro, Nothing, False)
        Dim listaProdProv As New List(Of ProductoProveedor)

        If resp.Resultado = ApiEstado.OK Then
            listaProdProv = JsonConvert.DeserializeObject(Of List(Of ProductoProveedor))(resp.ObjetoRes.ToString)
        End If

        Return (resp, listaProdProv)
    End Function

    ''' <summary>
    ''' Returns a blank ProductoProveedor unless the server answers OK with the saved record.
    ''' </summary>
    Public Shared Function GuardarProductoProveedor(productoProveedorActual As ProductoProveedor) As (resp As ApiResponse, productoProveedorActual As ProductoProveedor)
        Dim resp As ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/SetProductoProveedor", productoProveedorActual, Nothing, False)
        Dim ProductProv As New ProductoProveedor

        If resp.Resultado = ApiEstado.OK Then
            ProductProv = JsonConvert.DeserializeObject(Of ProductoProveedor)(resp.ObjetoRes.ToString)
        End If

        Return (resp, ProductProv)
    End Function

    Public Shared Function GuardarProductoProveedorProcedimiento(JsonProductosProv As String) As (resp As ApiResponse, listaProductoProveedor As List(Of ProductoProveedor))
        Dim parametro = New With {.JsonProveedor = JsonProductosProv}
        ' The Finally block restores 0 even if ApiPOST throws, so later calls do not inherit the
        ' -1 setting. An exception still propagates after the reset.
        Api.TimeoutSegundos = -1
        Dim resp As ApiResponse
        Try
            resp = Api.ApiPOST("/Inventario/SetInventario.asmx/SetProductoProveedorProcedimiento", parametro, Nothing, False)
        Finally
            Api.TimeoutSegundos = 0
        End Try
        Dim listaProdProv As New List(Of ProductoProveedor)

        ' The outcome is inverted compared with the other wrappers. A successful call returns an
        ' empty list, and only an Error response that carries a payload is parsed into the list.
        If resp.Resultado = ApiEstado.Error Then
            If Not IsNothing(resp.ObjetoRes) Then
                listaProdProv = JsonConvert.DeserializeObject(Of List(Of ProductoProveedor))(resp.ObjetoRes.ToString)
            End If
        End If

        Return (resp, listaProdProv)
    End Function

    ''' <summary>
    ''' The record is identified by the three-part key of product, presentation and supplier. A
    ''' failed delete returns the server's DetalleTexto as the message.
    ''' </summary>
    Public Shared Function EliminarProductoProveedor(codProducto As String, codPresentacion As Integer, codProveedor As Integer) As (resp As ApiResponse, mensaje As String)
        Dim resp As ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/EliminarProductoProveedor", New With {.CodigoProducto = codProducto, .CodigoPresentacion = codPresentacion, .CodigoProveedor = codProveedor}, Nothing, False)

        If resp.Resultado = ApiEstado.OK Then
            Return (resp, "El Código del Producto se eliminó correctamente")
        Else
            Return (resp, resp.DetalleTexto)
        End If
    End Function

#End Region


#Region "Producto Cod Barras ******************************************"

    ''' <summary>
    ''' Like GetProductoProveedor, this is a live server query with no local cache.
    ''' </summary>
    Public Shared Function GetProductoCodBarras(Optional codBarras As String = Nothing, Optional codProducto As String = Nothing, Optional codPresentacion As Integer = 0) As (resp As ApiResponse, listaProductoCodBarras As List(Of ProductoCodBarras))
        Dim parametro = New With {.CodBarras = codBarras, .CodProducto = codProducto, .CodPresentacion = codPresentacion}
        Dim resp As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/GetProductoCodBarras", parametro, Nothing, False)
        Dim ProdCodBarras As New List(Of ProductoCodBarras)

        If resp.Resultado = ApiEstado.OK Then
            ProdCodBarras = JsonConvert.DeserializeObject(Of List(Of ProductoCodBarras))(resp.ObjetoRes.ToString)
        End If

        Return (resp, ProdCodBarras)
    End Function

    Public Shared Function GuardarProductoCodBarras(ProductoCodBarrasActual As ProductoCodBarras) As (resp As ApiResponse, ProductoCodBarrasActual As ProductoCodBarras)
        Dim resp As ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/SetProductoCodBarras", ProductoCodBarrasActual, Nothing, False)
        Dim prodcod As New ProductoCodBarras

        If resp.Resultado = ApiEstado.OK Then
            ' An OK response without a payload yields a blank ProductoCodBarras instead of a
            ' failed parse.
            If Not IsNothing(resp.ObjetoRes) Then
                prodcod = JsonConvert.DeserializeObject(Of ProductoCodBarras)(resp.ObjetoRes.ToString)
            End If
        End If

        Return (resp, prodcod)
    End Function

    Public Shared Function EliminarProductoCodBarras(CodigoBarras As String, Producto As String, Presentacion As Integer) As (resp As ApiResponse, mensaje As String)
        ' The key names CodigoBarrasProducto, Producto and Presenta form the request body and must
        ' stay as they are.
        Dim resp As ApiResponse = Api.ApiPOST("/Inventario/SetInventario.asmx/EliminarProductoCodBarras", New With {.CodigoBarrasProducto = CodigoBarras, .Producto = Producto, .Presenta = Presentacion}, Nothing, False)

        If resp.Resultado = ApiEstado.OK Then
            Return (resp, "El Código de Barras de la Presentación se eliminó correctamente")
        Else
            Return (resp, resp.DetalleTexto)
        End If
    End Function

#End Region


#Region "Lista Precios"

    ''' <summary>
    ''' Each nullable Boolean works in three states. Nothing skips its filter, and True or False
    ''' picks one of two stored codes; for example, soloActivas = True keeps Estado "A" while False
    ''' keeps "I".
    ''' </summary>
    Public Shared Function GetListaPrecios(Optional numeroLista As Integer = 0,
                                           Optional soloActivas As Boolean? = Nothing,
                                           Optional ControlOficinas As Boolean? = Nothing,
                                           Optional OfiAsignada As Integer = 0,
                                           Optional tipoLista As Boolean? = Nothing) As (resp As ApiResponse, listaLista As List(Of ListaPrecios))
        Dim parametro = New With {.NumeroLista = numeroLista, .SoloActivas = soloActivas, .ControlOficinas = ControlOficinas, .OfiAsignada = OfiAsignada, .TipoLista = tipoLista}
        Dim resp As New ApiResponse
        Dim listalisp As New List(Of ListaPrecios)
        Try
            If ListaListaPrecios.Count > 0 Then
                ' A cache hit returns a locally built OK response. When GetListaPreciosFecha has
                ' to run, resp stays unset as in GetPerfilImpConfig.
                resp = New ApiResponse With {.Estado = "OK"}
                listalisp = ListaListaPrecios
            Else
                GetListaPreciosFecha()
                listalisp = ListaListaPrecios
            End If

            If parametro.NumeroLista > 0 Then
                listalisp = listalisp.Where(Function(l) l.NumeroLista = parametro.NumeroLista).ToList
            End If
            If parametro.SoloActivas.HasValue Then
                If parametro.SoloActivas Then
                    listalisp = listalisp.Where(Function(l) l.Estado = "A").ToList
                Else
                    listalisp = listalisp.Where(Function(l) l.Estado = "I").ToList
                End If
            End If
            If parametro.ControlOficinas.HasValue Then
                If parametro.ControlOficinas Then
                    listalisp = listalisp.Where(Function(l) l.ControlOficina = 1).ToList
                Else
                    listalisp = listalisp.Where(Function(l) l.ControlOficina = 0).ToList
                End If
            End If
            ' Zero means every office; otherwise the office must be listed in the comma-separated
            ' OficinasAsignadas.
            If parametro.OfiAsignada > 0 Then
                ' Wrapping both sides in commas avoids partial matches. With OficinasAsignadas
                ' "2,15" and OfiAsignada 5, ",2,15," does not contain ",5,", so the list is
                ' excluded, while OfiAsignada 15 matches.
                listalisp = listalisp.Where(Function(l) ("," & l.OficinasAsignadas & ",").Contains("," & parametro.OfiAsignada & ",")).ToList
            End If
            If parametro.TipoLista.HasValue Then
                If parametro.TipoLista Then
                    ' True selects TipoLista "0" and False selects "1".
                    listalisp = listalisp.Where(Function(l) l.TipoLista = "0").ToList
                Else
                    listalisp = listalisp.Where(Function(l) l.TipoLista = "1").ToList
                End If
            End If
        Catch ex As Exception
        End Try

        Return (resp, listalisp)
    End Function

    ''' <summary>
    ''' Follows the same sync sequence as GetPresentacionesFecha, using sync-row id 21 and the
    ''' "DatosListaPrecios" table.
    ''' </summary>
    Public Shared Sub GetListaPreciosFecha()
        Try
            Dim listaListaPre As List(Of ListaPrecios)

            listaListaPre = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of ListaPrecios)("DatosListaPrecios")

            Dim ListaTablas = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas")
            Dim TablaPresentacion As BdLocalTablas
            If ListaTablas.Count <= 0 Then
                TablaPresentacion = Nothing
            Else
                ' Id 21 keys the price-list sync row in "Tablas".
                TablaPresentacion = ListaTablas.FirstOrDefault(Function(x) x.id = 21)
            End If

            Dim parametro = New With {.FechaBusca = ""}

            If Not IsNothing(TablaPresentacion) Then
                parametro.FechaBusca = Format(TablaPresentacion.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss")
            End If

            Dim Lista As New List(Of ListaPrecios)
            Dim datoSincronizar = New DatosSincroniza
            Dim resp = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetListaPreciosFecha", parametro, Nothing, False)

            If resp.Resultado = ApiEstado.OK Then
                datoSincronizar = JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(resp.ObjetoRes.ToString)))
                Lista = JsonConvert.DeserializeObject(Of List(Of ListaPrecios))(datoSincronizar.DatosJson)
            End If

            ' Only a non-empty delta upserts the rows and advances the id-21 mark.
            If Lista.Count > 0 Then
                DatabaseSesion.DatabaseActual.GuardarLista_InsertaOactualiza(Lista, "DatosListaPrecios")
                listaListaPre = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of ListaPrecios)("DatosListaPrecios")

                TablaPresentacion = New BdLocalTablas With {
                .id = 21,
                .FechaUltSincronizacion = datoSincronizar.FechaActualiza,
                .NombreTabla = "DatosListaPrecios"
            }
                DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(TablaPresentacion, "Tablas")
            End If

            ' Replaces the cache that GetListaPrecios filters; any exception before this line
            ' leaves it unchanged.
            ListaListaPrecios = listaListaPre

        Catch ex As Exception
            Helper.GuardarErroresOffline(ex.Message, "DatosListaPrecios")
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Posts the document and returns the server's copy on OK, or an empty DocumentoOtros
    ''' otherwise.
    ''' </summary>
    Public Shared Function GuardarDocumentroOtros(DocumenoOtroActual As DocumentoOtros) As (resp As ApiResponse, DocumenoOtroActual As DocumentoOtros)
        Dim resp As ApiResponse = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetDocumentoOtros", DocumenoOtroActual, Nothing, False)
        Dim prodcod As New DocumentoOtros

        If resp.Resultado = ApiEstado.OK Then
            prodcod = JsonConvert.DeserializeObject(Of DocumentoOtros)(resp.ObjetoRes.ToString)
        End If

        Return (resp, prodcod)
    End Function

    Public Shared Function GetDocumentoOtros(Optional Documento As Integer = 0, Optional Clase As String = Nothing, Optional Tercero As Long = 0) As (resp As ApiResponse, listaProductoCodBarras As List(Of DocumentoOtros))
        ' The anonymous type takes its property names from the variables, so the JSON keys are
        ' Documento, Clase and Tercero.
        Dim parametro = New With {Documento, Clase, Tercero}
        Dim resp As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetDocumentoOtros", parametro, Nothing, False)
        Dim ProdCodBarras As New List(Of DocumentoOtros)

        If resp.Resultado = ApiEstado.OK Then
            ' A non-OK response returns an empty list, together with resp for the caller to
            ' inspect.
            ProdCodBarras = JsonConvert.DeserializeObject(Of List(Of DocumentoOtros))(resp.ObjetoRes.ToString)
        End If

        Return (resp, ProdCodBarras)
    End Function

End Class
