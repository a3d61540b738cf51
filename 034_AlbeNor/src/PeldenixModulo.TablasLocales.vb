' Keeps the client's locally cached reference data in step with the server and with the screens
' that display it. ActualizarObservadores raises refresh events through the shared Observable,
' either for one event type or as a long fixed sequence. GetParametrosGenerales fetches the
' general inventory parameters from the server. When those parameters carry a positive sequence
' number, it stores them in the local database and reads them back. The private helpers in the
' Datos Locales region read a record from the local Tablas table, unpack base64 compressed JSON
' payloads, map cache table names to fixed numbers, and turn server deletion records into local
' table names and Ids using the in-memory lists held by ApiFacturacion, ApiGeneral and
' ApiContabilidad.
Imports System.Net.WebRequestMethods
Imports DevExpress.Mvvm.Native
Imports System.Windows.Forms
Imports DevExpress.Xpf
Imports VelraRo
Imports BelneLio
Imports ElreNor
Imports BelveRo
Imports ZalvaBex
Imports System.ComponentModel.Design
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports DevExpress.Xpf.Grid
Imports DevExpress.Xpf.Editors
Imports SolvoTra
Imports DevExpress.Spreadsheet
Imports DevExpress.Docs
Imports DevExpress.XtraPrinting
Imports DevExpress.Pdf
Imports PeldenixOffline
Imports MelnoLia

Partial Public Class PeldenixModulo

    ''' <summary>
    ''' Raises refresh notifications through the shared Observable. The parameter is an enum that
    ''' defaults to Nothing, and for an enum Nothing means its zero value. The test on the next line
    ''' therefore treats a passed member whose value is zero the same as no argument, so the full
    ''' sequence is raised instead of that single event.
    ''' </summary>
    Public Shared Sub ActualizarObservadores(Optional ActualizarObservadorEspecifico As TiposEventosObservables = Nothing)

        If ActualizarObservadorEspecifico <> Nothing Then
            Observable.Notify(ActualizarObservadorEspecifico)
        Else
            ' Without an argument, Notify is called once per line below, in this order. Event
            ' types that appear on several lines, such as ActualizarListaDatosLocales,
            ' ActualizarComprobantes or ActualizarParametrosNomina, are raised as many times as
            ' they appear in a single call.
            Observable.Notify(TiposEventosObservables.ActualizarListaDatosLocales)
            Observable.Notify(TiposEventosObservables.ActualizarVendedores)
            Observable.Notify(TiposEventosObservables.ActualizarTerceros)
            Observable.Notify(TiposEventosObservables.ActualizarListasPrecios)
            Observable.Notify(TiposEventosObservables.ActualizarListaDatosLocales)
            Observable.Notify(TiposEventosObservables.ActualizarBodegas)
            Observable.Notify(TiposEventosObservables.ActualizarListaDatosLocales)
            Observable.Notify(TiposEventosObservables.ActualizarListaDatosLocales)
            Observable.Notify(TiposEventosObservables.ActualizarTablasCatalogo)
            Observable.Notify(TiposEventosObservables.ActualizarCuentas)
            Observable.Notify(TiposEventosObservables.ActualizarComprobantes)
            Observable.Notify(TiposEventosObservables.ActualizarTercerosConEstab)
            Observable.Notify(TiposEventosObservables.ActualizarListaDatosLocales)
            Observable.Notify(TiposEventosObservables.ActualizarCentrosCosto)
            Observable.Notify(TiposEventosObservables.ActualizarEmpresas)
            Observable.Notify(TiposEventosObservables.ActualizarProductos)
            Observable.Notify(TiposEventosObservables.ActualizarComprobantes)
            Observable.Notify(TiposEventosObservables.ActualizarComprobantes)

            ' The sequence continues with payroll, tax, banking, user, role and plan event types.
            ' Adding, removing or reordering lines changes the order and the number of times
            ' Notify is called for those types.
            Observable.Notify(TiposEventosObservables.ActualizarTiposComprobante)
            Observable.Notify(TiposEventosObservables.ActualizarParametrosNomina)
            Observable.Notify(TiposEventosObservables.ActualizarProductos)
            Observable.Notify(TiposEventosObservables.ActualizarCuentas)
            Observable.Notify(TiposEventosObservables.ActualizarParametrosNomina)
            Observable.Notify(TiposEventosObservables.ActualizarParametrosNomina)
            Observable.Notify(TiposEventosObservables.ActualizarListaDatosLocales)
            Observable.Notify(TiposEventosObservables.ActualizarParametrosNomina)
            Observable.Notify(TiposEventosObservables.ActualizarCargosTercero)
            Observable.Notify(TiposEventosObservables.ActualizarListaDatosLocales)
            Observable.Notify(TiposEventosObservables.ActualizarListaDatosLocales)
            Observable.Notify(TiposEventosObservables.ActualizarPerfilImpuesto)
            Observable.Notify(TiposEventosObservables.ActualizarBodegas)
            Observable.Notify(TiposEventosObservables.ActualizarDivisas)
            Observable.Notify(TiposEventosObservables.ActualizarFormasPago)
            Observable.Notify(TiposEventosObservables.ActualizarPerfilImpuesto)
            Observable.Notify(TiposEventosObservables.ActualizarProductos)
            Observable.Notify(TiposEventosObservables.ActualizarDocumentosOffline)
            Observable.Notify(TiposEventosObservables.ActualizarCargosDeducciones)
            Observable.Notify(TiposEventosObservables.ActualizarTiposIva)
            Observable.Notify(TiposEventosObservables.ActualizarListaDatosLocales)
            Observable.Notify(TiposEventosObservables.ActualizarListaDatosLocales)
            Observable.Notify(TiposEventosObservables.ActualizarParametrosNomina)
            Observable.Notify(TiposEventosObservables.ActualizarDepartamentos)
            Observable.Notify(TiposEventosObservables.ActualizarCuentas)
            Observable.Notify(TiposEventosObservables.ActualizarParametrosNomina)
            Observable.Notify(TiposEventosObservables.ActualizarTiposComprobante)
            Observable.Notify(TiposEventosObservables.ActualizarComprobantes)
            Observable.Notify(TiposEventosObservables.ActualizarMunicipios)
            Observable.Notify(TiposEventosObservables.ActualizarComprobantes)
            Observable.Notify(TiposEventosObservables.ActualizarOficinas)
            Observable.Notify(TiposEventosObservables.ActualizarPromociones)
            Observable.Notify(TiposEventosObservables.ActualizarProductos)
            Observable.Notify(TiposEventosObservables.ActualizarTerceros)
            Observable.Notify(TiposEventosObservables.ActualizarNominaConceptos)
            Observable.Notify(TiposEventosObservables.ActualizarParametrosNomina)
            Observable.Notify(TiposEventosObservables.ActualizarParametrosNomina)
            Observable.Notify(TiposEventosObservables.ActualizarListaDatosLocales)
            Observable.Notify(TiposEventosObservables.ActualizarListaDatosLocales)
            Observable.Notify(TiposEventosObservables.ActualizarListaDatosLocales)
            Observable.Notify(TiposEventosObservables.ActualizarUsuarios)
            Observable.Notify(TiposEventosObservables.ActualizarRoles)
            Observable.Notify(TiposEventosObservables.ActualizarRoles)
            Observable.Notify(TiposEventosObservables.ActualizarOficinas)
            Observable.Notify(TiposEventosObservables.ActualizarCajas)
            Observable.Notify(TiposEventosObservables.ActualizarParametrosNomina)
            Observable.Notify(TiposEventosObservables.ActualizarParametrosNomina)
            Observable.Notify(TiposEventosObservables.ActualizarCargosTercero)
            Observable.Notify(TiposEventosObservables.ActualizarBanco)
            Observable.Notify(TiposEventosObservables.ActualizarCuentaBancaria)
            Observable.Notify(TiposEventosObservables.ActualizarNominaNovedades)
            Observable.Notify(TiposEventosObservables.ActualizarNominaNovedades)
            Observable.Notify(TiposEventosObservables.ActualizarParametrosNomina)
            Observable.Notify(TiposEventosObservables.ActualizarListaDatosLocales)
            Observable.Notify(TiposEventosObservables.ActualizarNominaConceptos)
            Observable.Notify(TiposEventosObservables.ActualizarInformacionPlanEmpresa)
            Observable.Notify(TiposEventosObservables.ActualizarInformacionPlanEmpresa)

        End If


    End Sub

    ''' <summary>
    ''' Requests the general inventory parameters for the given sequence number and returns both the
    ''' raw ApiResponse and the parameters. This lets the caller check the outcome of the call even
    ''' when the parameters are only a default instance.
    ''' </summary>
    Public Shared Function GetParametrosGenerales(Optional secuencial As Integer = 0) As (APIresponse As ApiResponse, ParametrosGenerales As ParametrosGeneralesInv)
        ' The sequence number is wrapped in an anonymous object whose only property is Secuencial,
        ' and that object is the payload handed to ApiPOST for the inventory service.
        Dim SolicitarSecuencial = New With {.Secuencial = secuencial}
        Dim RespuestaApi = Api.ApiPOST("/Inventario/GetInventario.asmx/GetParametrosGenerales", SolicitarSecuencial, Nothing, False)
        ' Starts as an empty instance, so when the response is not OK the caller receives default
        ' parameters rather than Nothing.
        Dim ResParametros As New ParametrosGeneralesInv
        If RespuestaApi.Resultado = ApiEstado.OK Then
            If Not IsNothing(RespuestaApi.ObjetoRes) Then
                ' The response object is turned into its string form and parsed as JSON. If that
                ' JSON is the literal null, the result is Nothing, and the checks below leave it
                ' as Nothing for the return.
                ResParametros = Newtonsoft.Json.JsonConvert.DeserializeObject(Of ParametrosGeneralesInv)(RespuestaApi.ObjetoRes.ToString)
            Else
                ' A successful response with no payload still yields a usable default instance,
                ' which has no positive Secuencial and so is never cached.
                ResParametros = New ParametrosGeneralesInv
            End If
            If Not IsNothing(ResParametros) Then
                ' Only parameters with a positive Secuencial are cached. For example, a response
                ' with Secuencial 5 is stored and then reread, while one with Secuencial 0 is
                ' returned as received without touching the local database.
                If (ResParametros.Secuencial > 0) Then
                    ' A save result greater than zero counts as success. The parameters are then
                    ' reread from the ParametrosGenerales table as the row with ID 0, so the
                    ' caller gets the locally stored copy rather than the deserialized one. A
                    ' result of zero or less returns the deserialized object unchanged.
                    If (GuardarEnBdLocalObjeto(Of ParametrosGeneralesInv)(ResParametros, "ParametrosGenerales") > 0) Then
                        ResParametros = DatabaseSesion.DatabaseActual.TraerObjetoTablaPorCondicion(Of ParametrosGeneralesInv)(Function(x) x.ID = 0, "ParametrosGenerales")
                    End If
                End If
            End If
        End If
        Return (RespuestaApi, ResParametros)
    End Function
    Public Shared Property ErrorDatosLocales As ErrorDatosLocales

#Region "Datos Locales"
    ''' <summary>
    ''' Reads the BdLocalTablas record whose id equals the given number from the local database's
    ''' Tablas table, through the shared DatabaseSesion.DatabaseActual connection.
    ''' </summary>
    Private Shared Function ObtenerBdLocal(numBdLocal As Integer) As BdLocalTablas
        Return DatabaseSesion.DatabaseActual.TraerObjetoTablaPorCondicion(Of BdLocalTablas)(Function(x) x.id = numBdLocal, "Tablas")
    End Function

    ''' <summary>
    ''' Reverses the storage format of cached payloads. Base64 text is decoded to bytes,
    ''' VelraRo.Helper.DecompressString turns those bytes back into JSON text, and Newtonsoft
    ''' deserializes that text into T. Text that is not valid base64 makes Convert.FromBase64String
    ''' throw a FormatException before decompression is attempted.
    ''' </summary>
    Private Shared Function DeserializarDatos(Of T)(base64String As String) As T
        Dim JsonDatos As String = VelraRo.Helper.DecompressString(Convert.FromBase64String(base64String))
        Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of T)(JsonDatos)
    End Function


    ''' <summary>
    ''' Maps a local cache table name to its fixed table number, 0 through 27. The first item is the
    ''' number. The second item is True only when the name matches none of the cases. For example,
    ''' "DatosBodegas" gives (14, False) while an unknown name gives (0, True). Because
    ''' "DatosCliente" also yields 0, callers must read the flag, not the number, to tell an unknown
    ''' name apart.
    ''' </summary>
    Private Shared Function ObtenerNumeroTablaLocal(NomTablaLocal As Object) As (numTabla As Integer, existeTabla As Boolean)
        Dim numeroTabla As Integer = 0
        Dim existeNumeroTabla As Boolean = False

        ' The argument is typed Object, so any value that does not equal one of these exact
        ' strings, including Nothing or a non-string, falls through to Case Else.
        Select Case NomTablaLocal

            Case "DatosCliente"
                numeroTabla = 0
            Case "DatosCuentas"
                numeroTabla = 1
            Case "DatosProducto"
                numeroTabla = 2
            Case "DatosClienteEstab"
                numeroTabla = 3
            Case "DatosTablasCatalogo"
                numeroTabla = 4
            Case "DatosCatalogo"
                numeroTabla = 5
            Case "DatosCentrosCosto"
                numeroTabla = 6
            Case "DatosPaises"
                numeroTabla = 7
            Case "DatosDepartamentos"
                numeroTabla = 8
            Case "DatosMunicipios"
                numeroTabla = 9
            Case "DatosVendedores"
                numeroTabla = 10
            Case "DatosComprobantes"
                numeroTabla = 11
            Case "DatosComprobantesResDian"
                numeroTabla = 12
            Case "DatosDivisas"
                numeroTabla = 13
            Case "DatosBodegas"
                numeroTabla = 14
            Case "DatosFormaPago"
                numeroTabla = 15
            Case "DatosPresentacion"
                numeroTabla = 16
            Case "DatosPerfilImpuesto"
                numeroTabla = 17
            Case "DatosPerfilImpuestoConfig"
                numeroTabla = 18
            Case "DatosSeriales"
                numeroTabla = 19
            Case "DatosProductoBodega"
                numeroTabla = 20
            Case "DatosListaPrecios"
                numeroTabla = 21
            Case "DatosDocumentos"
                numeroTabla = 22
            Case "DatosCargosDeducciones"
                numeroTabla = 23
            Case "DatosIvaTipo"
                numeroTabla = 24
            Case "AuditoriaEliminados"
                numeroTabla = 25
            Case "DatosPrecioPromocion"
                numeroTabla = 26
            Case "DatosOficina"
                numeroTabla = 27
            Case Else
                existeNumeroTabla = True

        End Select
        Return (numeroTabla, existeNumeroTabla)


    End Function

    ''' <summary>
    ''' Converts a server deletion record (server table name plus IDTabla) into the local cache's
    ''' table name and Id. The result is filled in only when the table name is one of those below
    ''' and the Id is found in the matching in-memory list. Otherwise the result is Nothing.
    ''' </summary>
    Private Shared Function SeleccionarDatosTabla(itemEliminado As DatosEliminados) As DatosTablaLocal
        ' Starts with an empty NombreTabla, and only a matched branch fills it. The return
        ' statement uses that emptiness to choose between this object and Nothing.
        Dim DatosEliminado As New DatosTablaLocal
        ' Each branch compares the server table name with one fixed name and then searches the
        ' matching in-memory list. A deletion is mapped only if the record is still present in
        ' that list. For example, Tabla "IN_Bodega" with IDTabla 7 gives ("DatosBodegas", 7) when
        ' ListaBodegas holds Id 7, and Nothing when it does not. The lists must already be
        ' populated, since FirstOrDefault on a Nothing list throws ArgumentNullException.
        If itemEliminado.Tabla = "IN_Bodega" Then
            Dim itemBuscar = ApiFacturacion.ListaBodegas.FirstOrDefault(Function(x) x.Id = itemEliminado.IDTabla)
            If Not IsNothing(itemBuscar) Then
                ' Every local name assigned in these branches is also one that
                ' ObtenerNumeroTablaLocal recognises, so a non-Nothing result can always be
                ' resolved to a table number.
                DatosEliminado.NombreTabla = "DatosBodegas"
                ' The Id is copied from the found item, and the search condition guarantees it
                ' equals IDTabla.
                DatosEliminado.Id = itemBuscar.Id
            End If
        Else If itemEliminado.Tabla = "IN_Conceptos" Then
            Dim itemBuscar = ApiFacturacion.ListaCargosDeducciones.FirstOrDefault(Function(x) x.Id = itemEliminado.IDTabla)
            If Not IsNothing(itemBuscar) Then
                DatosEliminado.NombreTabla = "DatosCargosDeducciones"
                DatosEliminado.Id = itemBuscar.Id
            End If
        Else If itemEliminado.Tabla = "G_Catalogo" Then
            Dim itemBuscar = ApiGeneral.ListaCatalogo.FirstOrDefault(Function(x) x.Id = itemEliminado.IDTabla)
            If Not IsNothing(itemBuscar) Then
                DatosEliminado.NombreTabla = "DatosCatalogo"
                DatosEliminado.Id = itemBuscar.Id
            End If
        Else If itemEliminado.Tabla = "CT_CentroCostos" Then
            Dim itemBuscar = ApiContabilidad.ListaCentrosCosto.FirstOrDefault(Function(x) x.Id = itemEliminado.IDTabla)
            If Not IsNothing(itemBuscar) Then
                DatosEliminado.NombreTabla = "DatosCentrosCosto"
                DatosEliminado.Id = itemBuscar.Id
            End If
        Else If itemEliminado.Tabla = "G_Clientes" Then
            ' Terceros, Cuentas and Productos expose their key as ID rather than Id, so those
            ' three branches search and copy that property instead.
            Dim itemBuscar = ApiGeneral.ListaTerceros.FirstOrDefault(Function(x) x.ID = itemEliminado.IDTabla)
            If Not IsNothing(itemBuscar) Then
                DatosEliminado.NombreTabla = "DatosCliente"
                DatosEliminado.Id = itemBuscar.ID
            End If
        Else If itemEliminado.Tabla = "G_ClientesEstab" Then
            Dim itemBuscar = ApiGeneral.ListaTercerosEstab.FirstOrDefault(Function(x) x.Id = itemEliminado.IDTabla)
            If Not IsNothing(itemBuscar) Then
                DatosEliminado.NombreTabla = "DatosClienteEstab"
                DatosEliminado.Id = itemBuscar.Id
            End If
        Else If itemEliminado.Tabla = "CT_Comprobantes" Then
            Dim itemBuscar = ApiContabilidad.ListaComprobantes.FirstOrDefault(Function(x) x.Id = itemEliminado.IDTabla)
            If Not IsNothing(itemBuscar) Then
                DatosEliminado.NombreTabla = "DatosComprobantes"
                DatosEliminado.Id = itemBuscar.Id
            End If
        Else If itemEliminado.Tabla = "CT_ComprobanteResDIAN" Then
            ' Resolutions and plain comprobantes come from separate server tables and map to
            ' separate local tables, each checked against its own list.
            Dim itemBuscar = ApiContabilidad.ListaComprobantesResDian.FirstOrDefault(Function(x) x.Id = itemEliminado.IDTabla)
            If Not IsNothing(itemBuscar) Then
                DatosEliminado.NombreTabla = "DatosComprobantesResDian"
                DatosEliminado.Id = itemBuscar.Id
            End If
        Else If itemEliminado.Tabla = "CT_PlandeCuentas" Then
            Dim itemBuscar = ApiContabilidad.ListaCuentas.FirstOrDefault(Function(x) x.ID = itemEliminado.IDTabla)
            If Not IsNothing(itemBuscar) Then
                DatosEliminado.NombreTabla = "DatosCuentas"
                DatosEliminado.Id = itemBuscar.ID
            End If
        Else If itemEliminado.Tabla = "G_Departamento" Then
            Dim itemBuscar = ApiGeneral.ListaDepartamentos.FirstOrDefault(Function(x) x.Id = itemEliminado.IDTabla)
            If Not IsNothing(itemBuscar) Then
                DatosEliminado.NombreTabla = "DatosDepartamentos"
                DatosEliminado.Id = itemBuscar.Id
            End If
        Else If itemEliminado.Tabla = "CT_FormaPago" Then
            Dim itemBuscar = ApiFacturacion.ListaFormasPago.FirstOrDefault(Function(x) x.Id = itemEliminado.IDTabla)
            If Not IsNothing(itemBuscar) Then
                DatosEliminado.NombreTabla = "DatosFormaPago"
                DatosEliminado.Id = itemBuscar.Id
            End If
        Else If itemEliminado.Tabla = "IN_TipoIva" Then
            Dim itemBuscar = ApiFacturacion.ListaIvaTipos.FirstOrDefault(Function(x) x.Id = itemEliminado.IDTabla)
            If Not IsNothing(itemBuscar) Then
                DatosEliminado.NombreTabla = "DatosIvaTipo"
                DatosEliminado.Id = itemBuscar.Id
            End If
        Else If itemEliminado.Tabla = "IN_ListaPrecios" Then
            Dim itemBuscar = ApiFacturacion.ListaListaPrecios.FirstOrDefault(Function(x) x.Id = itemEliminado.IDTabla)
            If Not IsNothing(itemBuscar) Then
                DatosEliminado.NombreTabla = "DatosListaPrecios"
                DatosEliminado.Id = itemBuscar.Id
            End If
        Else If itemEliminado.Tabla = "G_Municipio" Then
            Dim itemBuscar = ApiGeneral.ListaMunicipios.FirstOrDefault(Function(x) x.Id = itemEliminado.IDTabla)
            If Not IsNothing(itemBuscar) Then
                DatosEliminado.NombreTabla = "DatosMunicipios"
                DatosEliminado.Id = itemBuscar.Id
            End If
        Else If itemEliminado.Tabla = "G_Pais" Then
            Dim itemBuscar = ApiGeneral.ListaPaises.FirstOrDefault(Function(x) x.Id = itemEliminado.IDTabla)
            If Not IsNothing(itemBuscar) Then
                DatosEliminado.NombreTabla = "DatosPaises"
                DatosEliminado.Id = itemBuscar.Id
            End If
        Else If itemEliminado.Tabla = "IN_PerfilImpuesto" Then
            Dim itemBuscar = ApiFacturacion.ListaPerfilImpuesto.FirstOrDefault(Function(x) x.Id = itemEliminado.IDTabla)
            If Not IsNothing(itemBuscar) Then
                DatosEliminado.NombreTabla = "DatosPerfilImpuesto"
                DatosEliminado.Id = itemBuscar.Id
            End If
        Else If itemEliminado.Tabla = "IN_PerfilImpuestoConfig" Then
            Dim itemBuscar = ApiFacturacion.ListaPerfilImpuestoConfiguracion.FirstOrDefault(Function(x) x.Id = itemEliminado.IDTabla)
            If Not IsNothing(itemBuscar) Then
                DatosEliminado.NombreTabla = "DatosPerfilImpuestoConfig"
                DatosEliminado.Id = itemBuscar.Id
            End If
        Else If itemEliminado.Tabla = "IN_Presentacion" Then
            Dim itemBuscar = ApiFacturacion.ListaPresentaciones.FirstOrDefault(Function(x) x.Id = itemEliminado.IDTabla)
            If Not IsNothing(itemBuscar) Then
                DatosEliminado.NombreTabla = "DatosPresentacion"
                DatosEliminado.Id = itemBuscar.Id
            End If
        Else If itemEliminado.Tabla = "IN_Producto" Then
            Dim itemBuscar = ApiFacturacion.ListaProductos.FirstOrDefault(Function(x) x.ID = itemEliminado.IDTabla)
            If Not IsNothing(itemBuscar) Then
                DatosEliminado.NombreTabla = "DatosProducto"
                DatosEliminado.Id = itemBuscar.ID
            End If
        Else If itemEliminado.Tabla = "G_Tablas" Then
            ' G_Tablas maps to DatosTablasCatalogo, while G_Catalogo above maps to DatosCatalogo,
            ' so the two local tables are handled independently.
            Dim itemBuscar = ApiGeneral.ListaTablas.FirstOrDefault(Function(x) x.Id = itemEliminado.IDTabla)
            If Not IsNothing(itemBuscar) Then
                DatosEliminado.NombreTabla = "DatosTablasCatalogo"
                DatosEliminado.Id = itemBuscar.Id
            End If
        Else If itemEliminado.Tabla = "IN_Vendedor" Then
            ' Server table names with no branch leave NombreTabla empty and give Nothing. This
            ' includes names for local tables such as DatosPrecioPromocion or DatosOficina, which
            ' ObtenerNumeroTablaLocal knows but no branch here produces.
            Dim itemBuscar = ApiFacturacion.ListaVendedores.FirstOrDefault(Function(x) x.Id = itemEliminado.IDTabla)
            If Not IsNothing(itemBuscar) Then
                DatosEliminado.NombreTabla = "DatosVendedores"
                DatosEliminado.Id = itemBuscar.Id
            End If

        End If
        ' A deletion that maps to no local table gives Nothing, so the caller skips it.
        Return If(String.IsNullOrEmpty(DatosEliminado.NombreTabla), Nothing, DatosEliminado)
    End Function

#End Region


End Class
