' Wraps billing and inventory web API calls. Each method packs its arguments into an anonymous
' object, or sends the model object directly, and posts it through Api.ApiPOST. On ApiEstado.OK it
' deserializes ObjetoRes with Newtonsoft.Json into the return type. Every method returns a tuple
' whose first item is the raw ApiResponse, so callers must check it: on failure the second item is
' an empty list, a default object, Nothing, or the server's detail text. Promotional pricing also
' uses a local cache. GetPromocionesFecha syncs promotions from the server into the local table
' "DatosPrecioPromocion" and into the shared ListaPromociones. ConsultarPrecioPromocionLocal picks
' the best match from that list, and ConsultarPrecioPromocion asks the server only when no cached
' promotion applies.
Imports System.Management
Imports System.Net.Mail
Imports System.Net.NetworkInformation
Imports Newtonsoft.Json
Imports VelraRo
Imports BelneLio
Imports PeldenixOffline


Partial Public Class ApiFacturacion

    ''' <summary>
    ''' Both filters are optional and go out as null properties when omitted. Property names
    ''' inferred from the parameters (CodProducto, Descripcion) become the JSON keys the endpoint
    ''' receives. On any non-OK result the caller gets an empty list, never Nothing.
    ''' </summary>
    Public Shared Function GetInformeProdCambiaPrecio(Optional ByVal CodProducto As String = Nothing, Optional ByVal Descripcion As String = Nothing) As (r As ApiResponse, res As List(Of InformeProductosCambianPrecio))
        ' Creando Boveda para{variables/constantes}
        Dim parameterBoveda = New With {CodProducto, Descripcion}
        ' Comunicacion WEBAPI
        Dim response = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetInformeProdCambianPrecio", parameterBoveda, Nothing, False)
        ' validar respuesta webapi
        Dim resultado As New List(Of InformeProductosCambianPrecio)
        If response.Resultado = ApiEstado.OK Then
            ' si fue exitosa la respuesta
            ' proceso de limpieza y formateo de salidas
            resultado = JsonConvert.DeserializeObject(Of List(Of InformeProductosCambianPrecio))(response.ObjetoRes.ToString)
        End If
        Return (response, resultado)
    End Function

    ''' <summary>
    ''' Posts the configuration object itself as the body, without a wrapper, and returns the copy
    ''' the server sends back. On failure res is a freshly constructed RangoComisionVentasConfig, so
    ''' only r tells success from failure.
    ''' </summary>
    Public Shared Function GuardarRangoConfiguracionVenta(ByVal rangoConfiguracionActual As RangoComisionVentasConfig) As (r As ApiResponse, res As RangoComisionVentasConfig)
        Dim response = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetRangoConfiguracionVenta", rangoConfiguracionActual, Nothing, False)
        ' validar respuesta webapi
        Dim resultado As New RangoComisionVentasConfig
        If response.Resultado = ApiEstado.OK Then
            ' si fue exitosa la respuesta
            ' proceso de limpieza y formateo de salidas
            resultado = JsonConvert.DeserializeObject(Of RangoComisionVentasConfig)(response.ObjetoRes.ToString)
        End If
        Return (response, resultado)
    End Function

    ''' <summary>
    ''' The range code is sent under the key CodigoRango. Anonymous-type property names become JSON
    ''' keys, so renaming the property changes what the server receives.
    ''' </summary>
    Public Shared Function EliminarRangoComisionVenta(codRangoComision As Integer) As (r As ApiResponse, res As String)
        ' Creando Boveda para{variables/constantes}
        Dim parameterBoveda = New With {.CodigoRango = codRangoComision}
        Dim response = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/EliminarRangoComisionVenta", parameterBoveda, Nothing, False)
        Dim resultado As String
        If response.Resultado = ApiEstado.OK Then
            resultado = "Rango eliminado correctamente"
        Else
            ' On failure the server's own detail text replaces the fixed success message, so res
            ' is always displayable text.
            resultado = response.DetalleTexto()
        End If
        Return (response, resultado)
    End Function

    ''' <summary>
    ''' Unlike the matching save method, which posts the object directly, deletion wraps the whole
    ''' configuration under the key Configuracion.
    ''' </summary>
    Public Shared Function EliminarRangoConfiguracionVenta(rangoConfiguracionActual As RangoComisionVentasConfig) As (r As ApiResponse, res As String)
        ' Creando Boveda para parametros
        Dim parameterBoveda = New With {.Configuracion = rangoConfiguracionActual}
        Dim response = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/EliminarRangoConfiguracionVenta", parameterBoveda, Nothing, False)
        Dim resultado As String
        If response.Resultado = ApiEstado.OK Then
            resultado = "Configuracion eliminada correctamente"
        Else
            resultado = response.DetalleTexto()
        End If
        Return (response, resultado)
    End Function

    ''' <summary>
    ''' Posts the literal "{}" in place of a parameter object. Returns an empty list when the call
    ''' is not OK.
    ''' </summary>
    Public Shared Function GetInformeRangosComisionesVentas() As (r As ApiResponse, res As List(Of RangoComisionVentas))
        Dim response = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetInformeRangosComisionesVentas", "{}", Nothing, False)
        Dim resultado As New List(Of RangoComisionVentas)
        If response.Resultado = ApiEstado.OK Then
            resultado = JsonConvert.DeserializeObject(Of List(Of RangoComisionVentas))(response.ObjetoRes.ToString)
        End If
        Return (response, resultado)
    End Function

    ''' <summary>
    ''' Optional Integer parameters defaulting to Nothing become 0, so omitting either code sends 0
    ''' rather than null. The tuple names differ from the other methods here: res is the ApiResponse
    ''' and ListaConfiguracion is the data.
    ''' </summary>
    Public Shared Function GetRangoConfiguracion(Optional ByVal codRango As Integer = Nothing, Optional codConfiguracion As Integer = Nothing) As (res As ApiResponse, ListaConfiguracion As List(Of RangoComisionConfig))
        Dim parameterBoveda = New With {.CodigoRango = codRango, .CodigoConfiguracion = codConfiguracion}
        Dim response = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetRangoConfiguracion", parameterBoveda, Nothing, False)
        ' validar respuesta webapi
        Dim ListaConfiguracion As New List(Of RangoComisionConfig)
        If response.Resultado = ApiEstado.OK Then
            ' si fue exitosa la respuesta
            ' proceso de limpieza y formateo de salidas
            ListaConfiguracion = JsonConvert.DeserializeObject(Of List(Of RangoComisionConfig))(response.ObjetoRes.ToString)
        End If
        Return (response, ListaConfiguracion)
    End Function

    ''' <summary>
    ''' Same pattern as the sales variant: posts the RangoComision as is and returns the server's
    ''' copy, or a default instance when the call fails.
    ''' </summary>
    Public Shared Function GuardarRangoComision(ByVal rangoComisionActual As RangoComision) As (r As ApiResponse, res As RangoComision)
        Dim response = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetRangoComision", rangoComisionActual, Nothing, False)
        ' validar respuesta webapi
        Dim resultado As New RangoComision
        If response.Resultado = ApiEstado.OK Then
            ' si fue exitosa la respuesta
            ' proceso de limpieza y formateo de salidas
            resultado = JsonConvert.DeserializeObject(Of RangoComision)(response.ObjetoRes.ToString)
        End If
        Return (response, resultado)
    End Function

    ''' <summary>
    ''' Posts the RangoComisionConfig unchanged. res is a new empty RangoComisionConfig unless the
    ''' response is OK.
    ''' </summary>
    Public Shared Function GuardarRangoConfiguracion(ByVal rangoConfiguracionActual As RangoComisionConfig) As (r As ApiResponse, res As RangoComisionConfig)
        Dim response = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/SetRangoConfiguracion", rangoConfiguracionActual, Nothing, False)
        ' validar respuesta webapi
        Dim resultado As New RangoComisionConfig
        If response.Resultado = ApiEstado.OK Then
            ' si fue exitosa la respuesta
            ' proceso de limpieza y formateo de salidas
            resultado = JsonConvert.DeserializeObject(Of RangoComisionConfig)(response.ObjetoRes.ToString)
        End If
        Return (response, resultado)
    End Function

    ''' <summary>
    ''' Same key, CodigoRango, as the sales-range delete, but it targets the EliminarRangoComision
    ''' endpoint.
    ''' </summary>
    Public Shared Function EliminarRangoComision(codRangoComision As Integer) As (r As ApiResponse, res As String)
        ' Creando Boveda para{variables/constantes}
        Dim parameterBoveda = New With {.CodigoRango = codRangoComision}
        Dim response = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/EliminarRangoComision", parameterBoveda, Nothing, False)
        Dim resultado As String
        If response.Resultado = ApiEstado.OK Then
            resultado = "Rango eliminado correctamente"
        Else
            resultado = response.DetalleTexto()
        End If
        Return (response, resultado)
    End Function

    ''' <summary>
    ''' The configuration is wrapped under Configuracion, as in the sales-configuration delete.
    ''' </summary>
    Public Shared Function EliminarRangoConfiguracion(rangoConfiguracionActual As RangoComisionConfig) As (r As ApiResponse, res As String)
        ' Creando Boveda para parametros
        Dim parameterBoveda = New With {.Configuracion = rangoConfiguracionActual}
        Dim response = Api.ApiPOST("/Facturacion/SetFacturacion.asmx/EliminarRangoConfiguracion", parameterBoveda, Nothing, False)
        Dim resultado As String
        If response.Resultado = ApiEstado.OK Then
            resultado = "Configuracion eliminada correctamente"
        Else
            resultado = response.DetalleTexto()
        End If
        Return (response, resultado)
    End Function

    ''' <summary>
    ''' No parameters: the literal "{}" is posted. A failure yields an empty list.
    ''' </summary>
    Public Shared Function GetInformeRangosComisiones() As (r As ApiResponse, res As List(Of RangoComision))
        Dim response = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetInformeRangosComisiones", "{}", Nothing, False)
        Dim resultado As New List(Of RangoComision)
        If response.Resultado = ApiEstado.OK Then
            resultado = JsonConvert.DeserializeObject(Of List(Of RangoComision))(response.ObjetoRes.ToString)
        End If
        Return (response, resultado)
    End Function

    ''' <summary>
    ''' All five filters are required. Office, date range and seller range are sent under explicit
    ''' PascalCase keys.
    ''' </summary>
    Public Shared Function GetVentasVendedores(ByVal oficina As Integer, ByVal fechaDesde As Date,
                                              ByVal fechaHasta As Date, ByVal vendedorDesde As Integer,
                                              ByVal vendedorHasta As Integer
                                              ) As (r As ApiResponse, res As List(Of VentasVendedor))
        ' Creando Boveda para parametros
        Dim parameterBoveda = New With {.Oficina = oficina, .FechaDesde = fechaDesde, .FechaHasta = fechaHasta, .VendedorDesde = vendedorDesde, .VendedorHasta = vendedorHasta}
        Dim response = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetVentasVendedores", parameterBoveda, Nothing, False)
        Dim resultado As New List(Of VentasVendedor)
        If response.Resultado = ApiEstado.OK Then
            ' si fue exitosa la respuesta
            ' proceso de limpieza y formateo de salidas
            resultado = JsonConvert.DeserializeObject(Of List(Of VentasVendedor))(response.ObjetoRes.ToString)
        End If
        Return (response, resultado)
    End Function

#Region "Precios Promocionales"
    ''' <summary>
    ''' Tries the cached promotions first, then the server. A cached match returns immediately with
    ''' a synthesized response, so the server is contacted only when nothing local applies.
    ''' </summary>
    Public Shared Function ConsultarPrecioPromocion(oficina As Integer, Cantidad As Decimal, fechaVenta As Date,
                           Producto As Producto, Presentacion As Presentacion, Optional tercero As Long = 0,
                           Optional aplicaTerceroIncluye As Boolean = False) As (r As ApiResponse, res As PrecioPromocion)

        'Creando boveda para envio de parametros y respuesta desde vb, para enviar al API
        Dim parameterBoveda = New With {.Oficina = oficina, Cantidad, .FechaVenta = fechaVenta, Producto, Presentacion, .Tercero = tercero, .AplicaTerceroIncluye = aplicaTerceroIncluye}

        'Hacemos validación por cache con local
        If ListaPromociones.Count <= 0 Then
            ' Called only for its side effect of filling ListaPromociones; the returned tuple is
            ' discarded. If both the sync and the local table yield nothing, the list stays empty
            ' and every later call repeats this sync attempt.
            GetPromocionesFecha()
        End If

        ' Se valida por cache
        Dim respuesta = ConsultarPrecioPromocionLocal(oficina, Cantidad, fechaVenta, Producto, Presentacion, tercero, aplicaTerceroIncluye)

        ' validar respuesta por cache
        If (Not respuesta Is Nothing) Then
            ' Built locally with Estado 0 and a detail note marking it as a cache answer.
            ' ObjetoRes holds the PrecioPromocion object itself rather than JSON text.
            Dim resp As New ApiResponse() With {
            .Estado = 0,
            .Detalle = New List(Of String) From {"Respuesta local desde cache."},
            .ObjetoRes = respuesta
            }

            ' The same object is returned as both ObjetoRes and res. It is the instance held in
            ' ListaPromociones.
            Return (resp, respuesta)
        Else
            'Llamamos a nuestro metodo de consultar precio promocion
            Dim response = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/ConsultarPrecioPromocion", parameterBoveda, Nothing, False)

            ' validar respuesta webapi
            Dim resultado As PrecioPromocion = Nothing
            ' ObjetoRes is also checked for Nothing, so an OK response without a promotion leaves
            ' resultado as Nothing, meaning no promotion applies.
            If response.Resultado = ApiEstado.OK And Not IsNothing(response.ObjetoRes) Then
                ' si fue exitosa la respuesta
                ' proceso de limpieza y formateo de salidas
                resultado = JsonConvert.DeserializeObject(Of PrecioPromocion)(response.ObjetoRes.ToString)
            End If
            Return (response, resultado)
        End If
    End Function

    ''' <summary>
    ''' Asks the server directly for one product under a specific promotion code. It bypasses the
    ''' local cache entirely, and resultado stays Nothing unless the response is OK and carries an
    ''' object.
    ''' </summary>
    Public Shared Function GetPrecioProductoEnPromocion(producto As String, presentacion As Integer, factor As Decimal, cantidad As Decimal,
                                                        fecha As Date, oficina As Integer, codPromo As Integer) As (r As ApiResponse, res As PrecioPromocion)
        Dim parameterBoveda = New With {.Producto = producto, .Presentacion = presentacion, .Factor = factor, .Cantidad = cantidad,
                                        .Fecha = fecha, .Oficina = oficina, .CodPromo = codPromo}
        Dim response = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetPrecioProductoEnPromocion", parameterBoveda, Nothing, False)
        Dim resultado As PrecioPromocion = Nothing
        If response.Resultado = ApiEstado.OK And Not IsNothing(response.ObjetoRes) Then
            resultado = JsonConvert.DeserializeObject(Of PrecioPromocion)(response.ObjetoRes.ToString)
        End If
        Return (response, resultado)
    End Function

    ''' <summary>
    ''' Filters ListaPromociones by office, optionally by customer, and by expiry. It then pairs
    ''' each remaining promotion with every product rule that matches the item and quantity, and
    ''' keeps the pair with the highest promotion Secuencial. Ties go to the highest rule
    ''' Secuencial. An empty cache or no match returns Nothing.
    ''' </summary>
    Public Shared Function ConsultarPrecioPromocionLocal(ByVal Oficina As Integer,
                                            ByVal Cantidad As Decimal,
                                            ByVal FechaVenta As Date,
                                            ByVal Producto As Producto,
                                            Presentacion As Presentacion,
                                            Optional Tercero As Long = 0,
                                            Optional AplicaTerceroIncluye As Boolean = False) As PrecioPromocion

        'Instanciamos Listas
        Dim filtroPromos As List(Of PrecioPromocion)
        Dim PromocionEncontrada As PrecioPromocion = Nothing

        'Sentencia Linq para filtrar
        If ListaPromociones.Count = 0 Then
            PromocionEncontrada = Nothing
        Else
            ' A promotion with Oficina 0 applies to every office. For a sale at office 3,
            ' promotions with Oficina 0 or 3 remain.
            filtroPromos = ListaPromociones.Where(Function(x) x.Oficina = 0 Or x.Oficina = Oficina).ToList

            If AplicaTerceroIncluye Then
                ' The customer restriction is checked only on request. Otherwise TerceroIncluye
                ' is ignored completely.
                filtroPromos = filtroPromos.Where(Function(x) ValidaTerceroIncluye(x.TerceroIncluye, Tercero)).ToList
            End If

            ' Expiry is inclusive, so a promotion whose FechaFin equals the sale date still
            ' applies.
            filtroPromos = filtroPromos.Where(Function(x) x.FechaFin >= FechaVenta).ToList

            ' One promotion can list several product rules, so each candidate is kept as a
            ' (promotion, rule) pair for the ranking below.
            Dim listaFiltradaPromo As New List(Of (promo As PrecioPromocion, Config As PrecioPromoConfig))

            For Each promo In filtroPromos
                For Each Config In promo.Productos
                    Dim cumpleRequerimiento As Boolean = False

                    ' "P" needs the exact product code plus a matching presentation, where
                    ' Presenta 0 accepts any presentation. "M" compares the brand number as text.
                    ' "S" and "C" accept either the product code or the category number. Any other
                    ' TipoPromo never matches.
                    Select Case Config.TipoPromo
                        Case "P"
                            If Config.Codigo = Producto.Codigo AndAlso (Config.Presenta = 0 Or Config.Presenta = Presentacion.CodigoPresentacion) Then
                                cumpleRequerimiento = True
                            End If
                        Case "M"
                            ' Marca is turned into its string form, so Config.Codigo must use the
                            ' same text. For brand 7 that is "7".
                            If Config.Codigo = Producto.Marca.ToString Then
                                cumpleRequerimiento = True
                            End If
                        Case "S", "C"
                            If Config.Codigo = Producto.Codigo OrElse Config.Codigo = Producto.Categoria.ToString Then
                                cumpleRequerimiento = True
                            End If
                    End Select

                    Dim cumpleCantidad As Boolean = True
                    ' Both bounds are inclusive. With CantMin 10 and CantMax 20, quantities 10 and
                    ' 20 qualify and 21 does not. When PorCantidad is False, any quantity
                    ' qualifies.
                    If Config.PorCantidad Then
                        cumpleCantidad = (Cantidad >= Config.CantMin) AndAlso (Cantidad <= Config.CantMax)
                    End If

                    If cumpleRequerimiento Then
                        If cumpleCantidad = True Then
                            listaFiltradaPromo.Add((promo, Config))
                        End If
                    End If
                Next
            Next

            ' Ordenar primero por promo.Secuencial, luego por Config.Secuencial (ambos descendentes)
            Dim sortedList = listaFiltradaPromo.
    OrderByDescending(Function(p) p.promo.Secuencial). ' Primero por promo.Secuencial (de mayor a menor)
    ThenByDescending(Function(p) p.Config.Secuencial) ' Luego por Config.Secuencial (de mayor a menor)

            ' Tomar el primer elemento (el de mayor Secuencial)
            Dim topCandidate = sortedList.FirstOrDefault()

            ' The ranking compares promotion Secuencial first. Promotion 5 with rules 1 and 3
            ' loses to promotion 8 with rule 2, so the result is promotion 8 with rule 2. On an
            ' empty list FirstOrDefault returns a default tuple whose promo is Nothing, hence this
            ' check.
            If topCandidate.promo IsNot Nothing Then


                ' Puedes retornar el promo del mejor candidato si lo prefieres
                topCandidate.promo.codPromoConfg = topCandidate.Config.Secuencial
                ' The winning rule's Secuencial, Porcentaje and Presenta are written onto the
                ' cached promotion object itself. The returned instance is the one in
                ' ListaPromociones, and a later lookup overwrites these fields.
                topCandidate.promo.Porcentaje = topCandidate.Config.Porcentaje
                topCandidate.promo.Presenta = topCandidate.Config.Presenta
                PromocionEncontrada = topCandidate.promo
            Else
                ' Si no hay promoción que aplique
                PromocionEncontrada = Nothing
            End If
        End If

        ' Nothing means no promotion applies, including when the cache is empty.
        Return PromocionEncontrada

    End Function

    ''' <summary>
    ''' Incremental sync. It reads the stored promotions and the last sync time, asks the server for
    ''' changes since then, and upserts any returned rows. It records the server's new timestamp,
    ''' then publishes the local table into ListaPromociones and returns it.
    ''' </summary>
    Public Shared Function GetPromocionesFecha() As (r As ApiResponse, res As List(Of PrecioPromocion))
        'Iniciamos y Declaramos
        Dim Respuesta As New ApiResponse
        Dim resultado = New List(Of PrecioPromocion)
        Dim PromocionesLocal = New List(Of PrecioPromocion)
        Dim rSincroniza As BdLocalTablas
        Dim DatosServidor As New DatosSincroniza
        ' FechaBusca stays empty unless a sync record for this table is found below.
        Dim Sincronizaparamet = New With {.FechaBusca = ""}
        Try
            'Traemos Informacion guardada en tabla local
            PromocionesLocal = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of PrecioPromocion)("DatosPrecioPromocion")

            'Traer Fecha de validacion
            'Primero validamos si ya tenemos registros en la BD para la tabla
            Dim tablas = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas")

            ' The sync record is the row with id 26 in "Tablas". The same id is written back after
            ' a successful update, so the two values must stay equal.
            rSincroniza = If(tablas.Count > 0, tablas.FirstOrDefault(Function(x) x.id = 26), Nothing)

            'Si ya hay resgistro
            If Not IsNothing(rSincroniza) Then
                'tomamos la fecha de la tabla
                Sincronizaparamet.FechaBusca = Format(rSincroniza.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss")
            End If

            'Llamado a Servidor
            Try
                ' The last sync time is sent day-first as "dd/MM/yyyy HH:mm:ss". Any failure in
                ' the call or in decoding is caught here and leaves resultado empty, so the method
                ' falls through to the promotions already read locally.
                Respuesta = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetListaPromocionesFecha", Sincronizaparamet, Nothing, False)

                'validar si la respuesta es optima
                If Respuesta.Resultado = ApiEstado.OK Then
                    'Leemos y almacenamos en trabla local
                    DatosServidor = JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(Respuesta.ObjetoRes.ToString)))
                    ' ObjetoRes is Base64 text of compressed data. Once decompressed it is a
                    ' DatosSincroniza whose DatosJson holds the promotion list and whose
                    ' FechaActualiza becomes the next sync time.
                    resultado = JsonConvert.DeserializeObject(Of List(Of PrecioPromocion))(DatosServidor.DatosJson)
                End If
            Catch ex As Exception

            End Try

            'Validamos si nos llegaron registros para actualizar
            If resultado.Count > 0 Then
                'Almacenamos registros si hay actualizacion
                DatabaseSesion.DatabaseActual.GuardarLista_InsertaOactualiza(resultado, "DatosPrecioPromocion")

                'traemos la informacion ya actualizada
                PromocionesLocal = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of PrecioPromocion)("DatosPrecioPromocion")

                'Actualizamos tabla de sincronizacion
                rSincroniza = New BdLocalTablas() With
                                  {
                                      .id = 26,
                                      .FechaUltSincronizacion = DatosServidor.FechaActualiza,
                                      .NombreTabla = "DatosPrecioPromocion"
                                  }

                ' The sync time is saved only after the promotions are stored. If storing throws,
                ' the old time is kept and the next sync requests the same changes again.
                DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(rSincroniza, "Tablas")

            End If

        Catch ex As Exception
            ' Local database errors are logged offline under the table name instead of
            ' propagating. Execution continues to publish whatever local list was last read.
            Helper.GuardarErroresOffline(ex.Message, "DatosPrecioPromocion")
        End Try

        ' ListaPromociones is always replaced, even after an error. If the very first local read
        ' failed, it becomes the empty list created at the start.
        ListaPromociones = PromocionesLocal

        ' Respuesta remains a default ApiResponse when the server call was never completed.
        Return (Respuesta, PromocionesLocal)
    End Function

    ''' <summary>
    ''' Reads a JSON object such as {"incluye":[0],"excluye":[45]}, where 0 in incluye admits every
    ''' customer. With that value, customer 12 gives True and customer 45 gives False. A null or
    ''' empty field gives True. Non-empty JSON without an incluye key gives False. Unparseable JSON
    ''' also gives True via the catch, as does the literal null, because dereferencing Nothing
    ''' throws.
    ''' </summary>
    Private Shared Function ValidaTerceroIncluye(ByVal json As String, ByVal tercero As Long) As Boolean
        Dim resultado As Boolean

        ' Esta vacio el campo
        If String.IsNullOrEmpty(json) Then
            Return True
        End If

        Try
            ' deserializamos contenido
            Dim jsonObject = JsonConvert.DeserializeObject(Of Dictionary(Of String, List(Of Long)))(json)

            ' validamos si el cliente esta en incluyen o si estan todos los cliente en el incluye
            Dim incluye = jsonObject.ContainsKey("incluye") AndAlso (jsonObject("incluye").Contains(tercero) Or jsonObject("incluye").Contains(0))
            Dim excluye = jsonObject.ContainsKey("excluye") AndAlso jsonObject("excluye").Contains(tercero)

            ' retornamos si hay incluye y no hay excluyentes
            resultado = incluye AndAlso Not excluye
        Catch
            ' En caso de error se asume que no aplica
            resultado = True
        End Try

        Return resultado
    End Function
#End Region

    ''' <summary>
    ''' Three flags choose which movement types to include. Omitted numeric filters are sent as 0
    ''' and omitted product bounds as null. The JSON keys come from the camelCase parameter names.
    ''' </summary>
    Public Shared Function GetComprasVentas(ByVal fechaDesde As Date, ByVal fechaHasta As Date, ByVal incluirCompras As Boolean,
                                            ByVal incluirVentas As Boolean, ByVal incluirAjustes As Boolean, Optional ByVal oficinaDesde As Integer = Nothing,
                                            Optional ByVal oficinaHasta As Integer = Nothing,
                                            Optional ByVal terceroDesde As Long = Nothing,
                                            Optional ByVal terceroHasta As Long = Nothing,
                                            Optional ByVal productoDesde As String = Nothing,
                                            Optional ByVal productoHasta As String = Nothing,
                                            Optional ByVal categoria As Integer = Nothing,
                                            Optional ByVal marca As Integer = Nothing
                                            ) As (r As ApiResponse, res As List(Of ComprasVentas))
        ' Creando Boveda para parametros
        Dim parameterBoveda = New With {fechaDesde, fechaHasta, incluirCompras, incluirVentas, incluirAjustes, oficinaDesde,
            oficinaHasta, terceroDesde, terceroHasta, productoDesde, productoHasta, categoria, marca}
        Dim response = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetComprasVentas", parameterBoveda, Nothing, False)
        Dim resultado As New List(Of ComprasVentas)
        If response.Resultado = ApiEstado.OK Then
            ' si fue exitosa la respuesta
            ' proceso de limpieza y formateo de salidas
            resultado = JsonConvert.DeserializeObject(Of List(Of ComprasVentas))(response.ObjetoRes.ToString)
        End If
        Return (response, resultado)
    End Function

    ''' <summary>
    ''' Month range and day count are required; the remaining filters default to 0 or null. Keys are
    ''' spelled out in PascalCase except Oficina, which is inferred from the parameter.
    ''' </summary>
    Public Shared Function GetCalculoMaximosMinimos(ByVal Oficina As Integer, ByVal mesDesde As Integer, ByVal mesHasta As Integer, ByVal numeroDias As Integer, Optional ByVal productoDesde As String = Nothing, Optional ByVal productoHasta As String = Nothing, Optional ByVal categoria As Integer = Nothing, Optional ByVal bodega As Integer = Nothing, Optional ByVal marca As Integer = Nothing) As (r As ApiResponse, res As List(Of CalculoMaximosMinimos))
        ' Creando Boveda para{variables/constantes}

        Dim parameterBoveda = New With {Oficina, .MesDesde = mesDesde, .MesHasta = mesHasta, .NumeroDias = numeroDias, .ProductoDesde = productoDesde, .ProductoHasta = productoHasta, .Categoria = categoria, .Bodega = bodega, .Marca = marca}
        Dim response = Api.ApiPOST("/Facturacion/GetFacturacion.asmx/GetCalculoMaximosMinimos", parameterBoveda, Nothing, False)
        ' validar respuesta webapi
        Dim resultado As New List(Of CalculoMaximosMinimos)
        If response.Resultado = ApiEstado.OK Then
            ' si fue exitosa la respuesta
            ' proceso de limpieza y formateo de salidas
            resultado = JsonConvert.DeserializeObject(Of List(Of CalculoMaximosMinimos))(response.ObjetoRes.ToString)
        End If
        Return (response, resultado)
    End Function

    ''' <summary>
    ''' Goes to the inventory service, not billing. Keys are inferred from the parameter names, so
    ''' the product bounds are sent as ProductoD and ProductoH.
    ''' </summary>
    Public Shared Function GetRotacionProductos(MesDesde As Integer, MesHasta As Integer, Optional ProductoD As String = Nothing, Optional ProductoH As String = Nothing, Optional Categoria As Integer = Nothing, Optional Bodega As Integer = Nothing, Optional Marca As Integer = Nothing) As (r As ApiResponse, res As List(Of RotacionProductos))
        ' Creando Boveda para{variables/constantes}
        Dim BovedaParametros = New With {MesDesde, MesHasta, ProductoD, ProductoH, Categoria, Bodega, Marca}
        ' Peticion Backend
        Dim response = Api.ApiPOST("/Inventario/GetInventario.asmx/GetRotacionProductos", BovedaParametros, Nothing, False)
        ' validar respuesta webapi
        Dim resultado As New List(Of RotacionProductos)
        If response.Resultado = ApiEstado.OK Then
            ' si fue exitosa la respuesta
            ' proceso de limpieza y formateo de salidas
            resultado = JsonConvert.DeserializeObject(Of List(Of RotacionProductos))(response.ObjetoRes.ToString)
        End If
        Return (response, resultado)
    End Function

    ''' <summary>
    ''' Secuencial defaults to 0 when omitted. An empty list is returned on failure.
    ''' </summary>
    Public Shared Function GetProgramasComercial(Optional Secuencial As Integer = Nothing) As (r As ApiResponse, res As List(Of ProgramaComercial))
        ' Creando Boveda para{variables/constantes}
        Dim BovedaParametro = New With {Secuencial}
        ' Peticion Backend
        Dim response = Api.ApiPOST("/Inventario/GetInventario.asmx/GetProgramasComercial", BovedaParametro, Nothing, False)
        ' validar respuesta webapi
        Dim resultado As New List(Of ProgramaComercial)
        If response.Resultado = ApiEstado.OK Then
            ' si fue exitosa la respuesta
            ' proceso de limpieza y formateo de salidas
            resultado = JsonConvert.DeserializeObject(Of List(Of ProgramaComercial))(response.ObjetoRes.ToString)
        End If
        Return (response, resultado)
    End Function

    ''' <summary>
    ''' The server's ObjetoRes is ignored. On success only the fixed confirmation text is returned;
    ''' otherwise the response detail text is returned.
    ''' </summary>
    Public Shared Function GuardarProgramaComercial(ProgramaActual As ProgramaComercial) As (r As ApiResponse, res As String)
        Dim response = Api.ApiPOST("/Inventario/SetInventario.asmx/SetProgramaComercial", ProgramaActual, Nothing, False)
        Dim resultado As String
        If response.Resultado = ApiEstado.OK Then
            resultado = "Programa Comercial Agregado Correctamente"
        Else
            resultado = response.DetalleTexto()
        End If
        Return (response, resultado)
    End Function

    ''' <summary>
    ''' Sends the program's Secuencial under that key. res is the confirmation text or the server's
    ''' detail.
    ''' </summary>
    Public Shared Function EliminarPrograma(Secuencial As Integer) As (r As ApiResponse, res As String)
        ' Creando Boveda para{variables/constantes}
        Dim BovedaParametro = New With {Secuencial}
        ' Peticion Backend
        Dim response = Api.ApiPOST("/Inventario/SetInventario.asmx/EliminarPrograma", BovedaParametro, Nothing, False)
        Dim resultado As String
        If response.Resultado = ApiEstado.OK Then
            resultado = "Programa Comercial eliminado correctamente"
        Else
            resultado = response.DetalleTexto()
        End If
        Return (response, resultado)
    End Function

    ''' <summary>
    ''' The dates are nullable, so omitted dates go out as null while an omitted codigo goes out as
    ''' 0. The sub-object flag is sent under the key TraerSubObjetos.
    ''' </summary>
    Public Shared Function GetConversionDocumento(Optional codigo As Integer = Nothing, Optional fechaDesde As Date? = Nothing, Optional fechaHasta As Date? = Nothing, Optional traerSubobjetos As Boolean = False) As (r As ApiResponse, res As List(Of ConversionDocumento))
        Dim parameterBoveda = New With {.Codigo = codigo, .FechaDesde = fechaDesde, .FechaHasta = fechaHasta, .TraerSubObjetos = traerSubobjetos}
        Dim response = Api.ApiPOST("/Inventario/GetInventario.asmx/GetConversionDocumento", parameterBoveda, Nothing, False)
        Dim resultado As List(Of ConversionDocumento) = New List(Of ConversionDocumento)
        If response.Resultado = ApiEstado.OK Then
            resultado = JsonConvert.DeserializeObject(Of List(Of ConversionDocumento))(response.ObjetoRes.ToString)
        End If
        Return (response, resultado)
    End Function
End Class
