' Serves billing reference data and saves inventory documents through a remote web service.
' Sellers, VAT types and payment forms are kept in shared lists. Each getter fills its list only
' when the list is empty, by calling its matching *Fecha method. That method reads the local
' database table, asks the service for rows changed since the last sync date stored in the
' "Tablas" table, and upserts them. The getter then filters the cached list in memory. Sales zones
' and document saves go to the service on every call.
Imports Newtonsoft.Json
Imports VelraRo
Imports PeldenixOffline

Partial Public Class ApiFacturacion

#Region "Variables Globales"
    Private Const IdTablaPrecioPromocion As Integer = 26

#End Region

#Region "Propiedades"
    ''' <summary>
    ''' These lists are process-wide caches shared by every caller. An empty list is what makes a
    ''' getter load data, so a list that is legitimately empty is reloaded on each call.
    ''' </summary>
    Public Shared Property ListaProductos As List(Of Producto) = New List(Of Producto)

    Public Shared Property ListaVendedores As List(Of Vendedor) = New List(Of Vendedor)
    Public Shared Property ListaBodegas As List(Of Bodegas) = New List(Of Bodegas)
    Public Shared Property ListaFormasPago As List(Of FormaPago) = New List(Of FormaPago)
    Public Shared Property ListaPresentaciones As List(Of Presentacion) = New List(Of Presentacion)
    Public Shared Property ListaPerfilImpuesto As List(Of PerfilImpuesto) = New List(Of PerfilImpuesto)
    Public Shared Property ListaIvaTipos As List(Of IvaTipo) = New List(Of IvaTipo)
    Public Shared Property ListaPerfilImpuestoConfiguracion As List(Of PerfilImpuestoConfiguracion) = New List(Of PerfilImpuestoConfiguracion)
    Public Shared Property ListaSeriales As List(Of Seriales) = New List(Of Seriales)
    Public Shared Property ListaExistenciaBodega As List(Of ProductoBodega) = New List(Of ProductoBodega)
    Public Shared Property ListaPromociones As List(Of PrecioPromocion) = New List(Of PrecioPromocion)
    Public Shared Property ListaListaPrecios As List(Of ListaPrecios) = New List(Of ListaPrecios)
    Public Shared Property ListaCargosDeducciones As List(Of CargoDeduccionesConcepto) = New List(Of CargoDeduccionesConcepto)

    Public Shared Property ListaConfiguracionProductosIndividualizados As List(Of ProductoConfiguracionIND) = New List(Of ProductoConfiguracionIND)

#End Region
#Region "Documentos"

    Public Shared Function GuardarDocumento(documento As RequestDocumentoInventario) As (ApiResponse, DocumentoInventario)
        ' The document is stamped with the billing machine's details before it is posted.
        documento.Documento.MaquinaFacturadora = HelpersFacturacion.ObtenerInformacionPC()
        Dim res = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetDocumentoInventario", documento, Nothing, False)
        Dim objDocumento = New DocumentoInventario
        ' If the call fails or returns nothing, the result holds a new, empty DocumentoInventario
        ' rather than Nothing. Callers should check the ApiResponse to tell success from failure.
        If res.Resultado = ApiEstado.OK AndAlso Not IsNothing(res.ObjetoRes) Then

            ' The service answers with a list, and only its first element is returned.
            Dim datos = JsonConvert.DeserializeObject(Of List(Of DocumentoInventario))(res.ObjetoRes.ToString)
            If datos.Count > 0 Then objDocumento = datos(0)

        End If

        Return (res, objDocumento)
    End Function

#End Region
#Region "Vendedores"

    ''' <summary>
    ''' An optional Integer or Long left as Nothing arrives as 0, so 0 means "no filter". A Boolean?
    ''' left as Nothing skips the state filter.
    ''' </summary>
    Public Shared Function GetVendedores(Optional codigoVendedor As Integer = Nothing, Optional Vigentes As Boolean? = Nothing, Optional Identificacion As Long = Nothing, Optional VendedorDesde As Integer = Nothing, Optional VendedorHasta As Integer = Nothing, Optional traerOpcionTodos As Boolean? = False) As (ApiResponse, List(Of Vendedor))



        ' This object only groups the parameters for the filters below. It is not sent anywhere.
        Dim req = New With {
            .Codigo = codigoVendedor,
            .SoloVigentes = Vigentes,
            .NumIdentificacion = Identificacion,
            .VendedorDesde = VendedorDesde,
            .VendedorHasta = VendedorHasta,
            .TraerOpcionTodos = traerOpcionTodos
        }
        ' res is set to Estado "OK" only when the cache was already filled. After a load it stays
        ' a default ApiResponse, because the sync's own response is not returned.
        Dim res As New ApiResponse
        Dim datos As List(Of Vendedor) = New List(Of Vendedor)
        If ListaVendedores.Count > 0 Then
            res = New ApiResponse With {.Estado = "OK"}
            datos = ListaVendedores
        Else
            ' After the sync, ListaVendedores holds the local table's rows even when the service
            ' call failed. If the sync threw, the list stays empty.
            GetVendedoresFecha()
            datos = ListaVendedores
        End If

        Try
            ' True keeps sellers with Estado "V", and False keeps those with "I".
            If Not IsNothing(req.SoloVigentes) Then
                If req.SoloVigentes Then
                    datos = datos.Where(Function(c) c.Estado = "V").ToList
                Else
                    datos = datos.Where(Function(c) c.Estado = "I").ToList
                End If
            End If

            If req.Codigo > 0 Then
                datos = datos.Where(Function(c) c.CodVendedor = req.Codigo).ToList
            End If

            If req.NumIdentificacion > 0 Then
                datos = datos.Where(Function(c) c.Identificacion = req.NumIdentificacion).ToList
            End If
            ' The range applies only when Desde is positive and Hasta is non-zero. Both ends are
            ' inclusive: Desde 5 and Hasta 10 keeps codes 5 through 10.
            If req.VendedorDesde > 0 And req.VendedorHasta Then
                datos = datos.Where(Function(c) c.CodVendedor >= req.VendedorDesde And c.CodVendedor <= req.VendedorHasta).ToList
            End If
            If req.TraerOpcionTodos.HasValue Then
                If req.TraerOpcionTodos Then
                    ' ToList makes a copy, so inserting the extra entry never changes the shared
                    ' cache when no earlier filter has already copied it.
                    datos = datos.ToList
                    ' The pseudo-seller with code 0 is placed first to stand for "all sellers".
                    datos.Insert(0, New Vendedor With {.CodVendedor = 0, .Nombre = "TODOS"})
                End If
            End If
        Catch ex As Exception

        End Try

        Return (res, datos)
    End Function
    Public Shared Sub GetVendedoresFecha()
        Try
            ' The local table is read first, so the cache gets rows even when the service reports
            ' no changes.
            Dim lista As List(Of Vendedor) = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of Vendedor)("DatosVendedores")
            Dim ListaTablas As IList(Of BdLocalTablas) = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas")
            ' The row with id 10 in "Tablas" records when DatosVendedores was last synchronized.
            Dim tablaActual As BdLocalTablas = If(ListaTablas.Count > 0, ListaTablas.FirstOrDefault(Function(x) x.id = 10), Nothing)
            ' An empty FechaBusca is sent when the table has never been synchronized. Otherwise
            ' the date is sent day-first with a 24-hour time.
            Dim req = New With {.FechaBusca = ""}
            If Not IsNothing(tablaActual) Then
                req.FechaBusca = Format(tablaActual.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss")
            End If
            Dim nuevaLista = New List(Of Vendedor)
            Dim datosJson = New DatosSincroniza

            Dim res As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetVendedoresFecha", req, Nothing, False)

            If res.Resultado = ApiEstado.OK Then
                ' The payload is Base64 of a compressed JSON DatosSincroniza, which carries the
                ' changed rows as a JSON string plus the server's FechaActualiza.
                datosJson = JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(res.ObjetoRes.ToString)))
                nuevaLista = JsonConvert.DeserializeObject(Of List(Of Vendedor))(datosJson.DatosJson)
            End If
            ' Only when changes arrive are they upserted. The table is then reread to get the
            ' merged set, and FechaActualiza is stored as the new mark so the next sync asks only
            ' for newer rows.
            If nuevaLista.Count > 0 Then
                DatabaseSesion.DatabaseActual.GuardarLista_InsertaOactualiza(nuevaLista, "DatosVendedores")
                lista = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of Vendedor)("DatosVendedores")
                ''creaectualiza la  FechaSincroniza
                tablaActual = New BdLocalTablas With {.id = 10, .FechaUltSincronizacion = datosJson.FechaActualiza, .NombreTabla = "DatosVendedores"}
                DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(tablaActual, "Tablas")
            End If
            ' This is assigned outside the If, so local rows reach the cache whether or not
            ' anything changed.
            ListaVendedores = lista
        Catch ex As Exception
            ' Errors are logged offline under the table name, and the cached list keeps its
            ' previous contents.
            Helper.GuardarErroresOffline(ex.Message, "DatosVendedores")
        End Try
    End Sub

#End Region
#Region "IvaTipo"

    ''' <summary>
    ''' This follows the same cache-then-filter pattern as GetVendedores, with the state read from
    ''' EstadoIva.
    ''' </summary>
    Public Shared Function GetIvaTipo(Optional codIva As Integer = Nothing, Optional Vigente As Boolean? = Nothing, Optional ClaseImp As Integer? = Nothing) As (ApiResponse, List(Of IvaTipo))
        Dim req = New With {
            .CodigoIva = codIva,
            .SoloVigentes = Vigente,
            .ClaseImp = ClaseImp
        }
        Dim res As New ApiResponse
        Dim datos As List(Of IvaTipo) = New List(Of IvaTipo)
        If ListaIvaTipos.Count > 0 Then
            res = New ApiResponse With {.Estado = "OK"}
            datos = ListaIvaTipos
        Else
            GetIvaTipoFecha()
            datos = ListaIvaTipos
        End If

        Try
            If Not IsNothing(req.SoloVigentes) Then
                If req.SoloVigentes Then
                    datos = datos.Where(Function(c) c.EstadoIva = "V").ToList
                Else
                    datos = datos.Where(Function(c) c.EstadoIva = "I").ToList
                End If
            End If
            If req.CodigoIva > 0 Then
                datos = datos.Where(Function(c) c.CodIva = req.CodigoIva).ToList
            End If
            ' Unlike the code filter, this one applies to any supplied value, including 0.
            If Not IsNothing(req.ClaseImp) Then
                datos = datos.Where(Function(c) c.ClaseImp = ClaseImp).ToList
            End If

        Catch ex As Exception

        End Try

        Return (res, datos)
    End Function

    Public Shared Sub GetIvaTipoFecha()
        Try
            Dim lista As List(Of IvaTipo) = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of IvaTipo)("DatosIvaTipo")
            Dim ListaTablas As IList(Of BdLocalTablas) = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas")
            ' The row with id 24 in "Tablas" tracks the last sync of DatosIvaTipo. Apart from the
            ' id, table and endpoint, the flow matches GetVendedoresFecha.
            Dim tablaActual As BdLocalTablas = If(ListaTablas.Count > 0, ListaTablas.FirstOrDefault(Function(x) x.id = 24), Nothing)
            Dim req = New With {.FechaBusca = ""}
            If Not IsNothing(tablaActual) Then
                req.FechaBusca = Format(tablaActual.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss")
            End If
            Dim nuevaLista = New List(Of IvaTipo)
            Dim datosJson = New DatosSincroniza

            Dim res As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetTiposIvaFecha", req, Nothing, False)

            If res.Resultado = ApiEstado.OK Then
                datosJson = JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(res.ObjetoRes.ToString)))
                nuevaLista = JsonConvert.DeserializeObject(Of List(Of IvaTipo))(datosJson.DatosJson)
            End If
            If nuevaLista.Count > 0 Then
                DatabaseSesion.DatabaseActual.GuardarLista_InsertaOactualiza(nuevaLista, "DatosIvaTipo")
                lista = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of IvaTipo)("DatosIvaTipo")
                ''creaectualiza la  FechaSincroniza
                tablaActual = New BdLocalTablas With {.id = 24, .FechaUltSincronizacion = datosJson.FechaActualiza, .NombreTabla = "DatosIvaTipo"}
                DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(tablaActual, "Tablas")
            End If
            ' The cache receives the local rows even when the service returned no changes.
            ListaIvaTipos = lista
        Catch ex As Exception
            Helper.GuardarErroresOffline(ex.Message, "DatosIvaTipo")
        End Try
    End Sub

#End Region
#Region "ZonaVentas"
    ''' <summary>
    ''' Nothing is cached here, so every call goes to the service. A failed or empty answer yields
    ''' an empty list alongside the response.
    ''' </summary>
    Public Shared Function GetZonaVentas(Optional codigoVendedor As Integer = Nothing, Optional Vigentes As Boolean? = Nothing) As (ApiResponse, List(Of ZonaVentas))
        Dim req = New With {
            .Codigo = codigoVendedor,
            .SoloVigentes = Vigentes
        }
        Dim res As ApiResponse = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetZonaVentas", req, Nothing, False)
        Dim datos As List(Of ZonaVentas) = New List(Of ZonaVentas)
        If res.Resultado = ApiEstado.OK Then
            Dim data = JsonConvert.DeserializeObject(Of List(Of ZonaVentas))(res.ObjetoRes.ToString)
            If data.Count > 0 Then datos = data
        End If
        Return (res, datos)
    End Function
#End Region
#Region "Forma de Pago"
    ''' <summary>
    ''' This uses the same cache-then-filter pattern. Here the Try also covers the load, so any
    ''' exception returns whatever datos held at that point.
    ''' </summary>
    Public Shared Function GetFormaPago(Optional codigo As Integer = Nothing, Optional Vigentes As Boolean? = Nothing, Optional esVentas As Boolean? = Nothing, Optional esCompras As Boolean? = Nothing, Optional oficina As Integer = Nothing) As (ApiResponse, List(Of FormaPago))
        Dim req = New With {
            .Codigo = codigo,
            .SoloVigente = Vigentes,
            .Ventas = esVentas,
            .Compras = esCompras,
            .Oficina = oficina
        }
        Dim res As New ApiResponse
        Dim datos As List(Of FormaPago) = New List(Of FormaPago)
        Try
            If ListaFormasPago.Count > 0 Then
                ' As with sellers, Estado "OK" is set only when the cache was already filled.
                res = New ApiResponse With {.Estado = "OK"}
                datos = ListaFormasPago
            Else
                GetFormaPagoFecha()
                datos = ListaFormasPago
            End If

            If req.SoloVigente.HasValue Then
                If req.SoloVigente Then
                    datos = datos.Where(Function(c) c.Estado = "V").ToList
                Else
                    datos = datos.Where(Function(c) c.Estado = "I").ToList
                End If
            End If

            ' Ventas_FP and Compras_FP are stored as the strings "1" and "0", so True matches "1"
            ' and False matches "0".
            If req.Ventas.HasValue Then
                If req.Ventas Then
                    datos = datos.Where(Function(c) c.Ventas_FP = "1").ToList
                Else
                    datos = datos.Where(Function(c) c.Ventas_FP = "0").ToList
                End If
            End If

            If req.Compras.HasValue Then
                If req.Compras Then
                    datos = datos.Where(Function(c) c.Compras_FP = "1").ToList
                Else
                    datos = datos.Where(Function(c) c.Compras_FP = "0").ToList
                End If
            End If

            ' A default of 0 means any office; otherwise the office must be listed in the comma-separated
            ' OficinasAsignadas.
            If req.Oficina > 0 Then
                ' Wrapping both sides in commas makes only whole entries match. For
                ' OficinasAsignadas "3,12", the text becomes ",3,12,": office 3 matches ",3,",
                ' while office 1 does not match inside ",12,".
                datos = datos.Where(Function(c) ("," & c.OficinasAsignadas & ",").Contains("," & req.Oficina & ",")).ToList
            End If

        Catch ex As Exception

        End Try
        Return (res, datos)
    End Function

#End Region

End Class
