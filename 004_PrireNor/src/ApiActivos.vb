' Wraps the fixed-asset web service calls in Shared functions. Each one packs its arguments into
' an anonymous object, passes an entity as is, or sends the text {}, then posts it through ApiPOST
' to a GetActivos.asmx or SetActivos.asmx path. Most readers pair the ApiResponse with a list that
' Json.NET parses from ObjetoRes when Resultado is OK, and with an empty list otherwise. Most
' writers pair it with a fixed success text, or with the service's DetalleTexto when Resultado is
' not OK. The class keeps no state of its own. The only shared setting it touches is
' Api.TimeoutSegundos, which is changed around the import call.
Imports VelraRo
Imports VelraRo.Api
Imports Newtonsoft.Json

''' <summary>
''' Holds only Shared functions and no fields, so it is used without an instance and no call depends
''' on an earlier one made through this class.
''' </summary>
Public Class ApiActivos

#Region "ACTIVOFIJO"
    ''' <summary>
    ''' The anonymous type takes its property names from the parameters, so Codigo and
    ''' TraerOpcionTodas are handed to ApiPOST under exactly those names, and renaming a parameter
    ''' renames the field. TraerOpcionTodas is Boolean?, so a caller may also pass Nothing. Omitted
    ''' arguments stay at their defaults: GetActivosFijos() sends Codigo=0 and
    ''' TraerOpcionTodas=False, and the client does no filtering of its own.
    ''' </summary>
    Public Shared Function GetActivosFijos(Optional Codigo As Integer = 0, Optional TraerOpcionTodas As Boolean? = False) As (ApiResponse, List(Of ActivoClase))
        Dim Req = New With {Codigo, TraerOpcionTodas}
        ' The two trailing arguments are the same Nothing and False in every ApiPOST call of this
        ' class.
        Dim Response As ApiResponse = ApiPOST("/Activos/GetActivos.asmx/GetActivosFijos", Req, Nothing, False)
        Dim Lista As List(Of ActivoClase) = New List(Of ActivoClase)
        ' The list starts empty and is replaced only when Resultado is OK, so it is never
        ' Nothing after a failed call. An empty list by itself does not tell an error apart from
        ' zero rows, so check Response.Resultado as well. On success, ObjetoRes is turned into
        ' text and parsed as a JSON array of ActivoClase.
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of ActivoClase))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
    ''' <summary>
    ''' Sends the ActivoClase itself as the body rather than a wrapper, so its own property names
    ''' make up the request. The returned text is a fixed message on OK and DetalleTexto otherwise,
    ''' so test Response.Resultado, not the text, to tell success apart.
    ''' </summary>
    Public Shared Function GuardarActivoFijo(ActivoActual As ActivoClase) As (ApiResponse, String)
        Dim Response As ApiResponse = ApiPOST("/Activos/SetActivos.asmx/SetActivoFijo", ActivoActual, Nothing, False)
        Dim Mensaje As String
        If Response.Resultado = ApiEstado.OK Then Mensaje = "Activo Fijo Agregado Correctamente" Else Mensaje = Response.DetalleTexto
        Return (Response, Mensaje)
    End Function
    ''' <summary>
    ''' Only the code goes out, wrapped as a single Codigo property, and the service decides what
    ''' happens to a code that does not exist.
    ''' </summary>
    Public Shared Function EliminarActivoFijo(Codigo As Integer) As (ApiResponse, String)
        Dim Req = New With {Codigo}
        Dim Response = ApiPOST("/Activos/SetActivos.asmx/EliminarActivo", Req, Nothing, False)
        Dim Mensaje As String
        If Response.Resultado = ApiEstado.OK Then Mensaje = "Activo Fijo correctamente" Else Mensaje = Response.DetalleTexto
        Return (Response, Mensaje)
    End Function
#End Region
#Region "GRUPOACTIVO"
    ''' <summary>
    ''' The key here is CodGrupo rather than Codigo because it follows this parameter's name.
    ''' GetActivosGrupos() sends CodGrupo=0.
    ''' </summary>
    Public Shared Function GetActivosGrupos(Optional CodGrupo As Integer = 0) As (ApiResponse, List(Of ActivoGrupo))
        Dim Req = New With {CodGrupo}
        Dim Response As ApiResponse = ApiPOST("/Activos/GetActivos.asmx/GetActivosGrupos", Req, Nothing, False)
        Dim Lista As List(Of ActivoGrupo) = New List(Of ActivoGrupo)
        ' An OK response must carry ObjetoRes, because ToString on Nothing throws
        ' NullReferenceException. If ObjetoRes holds the JSON text null, Json.NET returns Nothing
        ' and Lista becomes Nothing even on OK.
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of ActivoGrupo))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
    ''' <summary>
    ''' Same flow as GuardarActivoFijo: the ActivoGrupo is the body, and DetalleTexto becomes the
    ''' message on any result other than OK.
    ''' </summary>
    Public Shared Function GuardarGrupoActivo(GrupoActivo As ActivoGrupo) As (ApiResponse, String)
        Dim Response As ApiResponse = ApiPOST("/Activos/SetActivos.asmx/SetGrupoActivo", GrupoActivo, Nothing, False)
        Dim Mensaje As String
        If Response.Resultado = ApiEstado.OK Then Mensaje = "Grupo Activo Fijo Agregado Correctamente" Else Mensaje = Response.DetalleTexto
        Return (Response, Mensaje)
    End Function
    ''' <summary>
    ''' Same shape as EliminarActivoFijo. Only Codigo is sent, and a failure's text comes from the
    ''' service.
    ''' </summary>
    Public Shared Function EliminarGrupoActivo(Codigo As Integer) As (ApiResponse, String)
        Dim Req = New With {Codigo}
        Dim Response = ApiPOST("/Activos/SetActivos.asmx/EliminarGrupoActivo", Req, Nothing, False)
        Dim Mensaje As String
        If Response.Resultado = ApiEstado.OK Then Mensaje = "Grupo Activo Eliminado correctamente" Else Mensaje = Response.DetalleTexto
        Return (Response, Mensaje)
    End Function
#End Region

#Region "TIPOACTIVO"
    ''' <summary>
    ''' Same request shape as GetActivosFijos, posted to GetTiposActivos. GetTiposActivos(3, True)
    ''' sends Codigo=3 and TraerOpcionTodas=True.
    ''' </summary>
    Public Shared Function GetTiposActivos(Optional Codigo As Integer = 0, Optional TraerOpcionTodas As Boolean? = False) As (ApiResponse, List(Of ActivoTipos))
        Dim Req = New With {Codigo, TraerOpcionTodas}
        Dim Response As ApiResponse = ApiPOST("/Activos/GetActivos.asmx/GetTiposActivos", Req, Nothing, False)
        Dim Lista As List(Of ActivoTipos) = New List(Of ActivoTipos)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of ActivoTipos))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
    ''' <summary>
    ''' The ActivoTipos object is the whole body. On failure the message is DetalleTexto.
    ''' </summary>
    Public Shared Function GuardarTipoActivos(TipoActivos As ActivoTipos) As (ApiResponse, String)
        Dim Response As ApiResponse = ApiPOST("/Activos/SetActivos.asmx/SetTipoActivo", TipoActivos, Nothing, False)
        Dim Mensaje As String
        If Response.Resultado = ApiEstado.OK Then Mensaje = "Grupo Tipo Activo Agregado Correctamente" Else Mensaje = Response.DetalleTexto
        Return (Response, Mensaje)
    End Function
    ''' <summary>
    ''' Deletes by a single Integer Codigo, like the group and fixed-asset deletes.
    ''' </summary>
    Public Shared Function EliminarTipoActivo(Codigo As Integer) As (ApiResponse, String)
        Dim Req = New With {Codigo}
        Dim Response = ApiPOST("/Activos/SetActivos.asmx/EliminarTipoActivo", Req, Nothing, False)
        Dim Mensaje As String
        If Response.Resultado = ApiEstado.OK Then Mensaje = "Tipo Activo Eliminado correctamente" Else Mensaje = Response.DetalleTexto
        Return (Response, Mensaje)
    End Function
#End Region

#Region "GetInformeActivoFijo"
    ''' <summary>
    ''' All five filters are Strings that default to Nothing. An omitted filter is still a property
    ''' of the request object, holding Nothing, rather than being left out.
    ''' </summary>
    Public Shared Function GetInformeActivoFijo(Optional Oficina As String = Nothing, Optional ClaseA As String = Nothing, Optional GrupoContable As String = Nothing, Optional TipoA As String = Nothing, Optional Responsable As String = Nothing) As (ApiResponse, List(Of InformeActivosFijos))
        ' GrupoContable and Responsable go out as GrupoC and Respons, while Oficina, ClaseA and
        ' TipoA keep their parameter names. Renaming those two parameters leaves the keys
        ' unchanged, but renaming the explicit members GrupoC or Respons changes them.
        Dim Req = New With {Oficina, ClaseA, .GrupoC = GrupoContable, TipoA, .Respons = Responsable}
        Dim Response As ApiResponse = ApiPOST("/Activos/GetActivos.asmx/GetInformeActivosFijos", Req, Nothing, False)
        Dim ListaInforme As List(Of InformeActivosFijos) = New List(Of InformeActivosFijos)
        If Response.Resultado = ApiEstado.OK Then ListaInforme = JsonConvert.DeserializeObject(Of List(Of InformeActivosFijos))(Response.ObjetoRes.ToString)
        Return (Response, ListaInforme)
    End Function

#End Region

#Region "GetInformeActXCuenta_Balance"
    ''' <summary>
    ''' Thirteen optional filters. Numbers default to 0, strings to Nothing and the two Boolean?
    ''' flags to False, and every one of them is always present in the request.
    ''' </summary>
    Public Shared Function GetInformeActXCuenta_Balance(Optional TipoMenu As String = Nothing, Optional Nivel As Integer = 0, Optional Oficina As Integer = 0, Optional MesDesde As Integer = 0, Optional MesHasta As Integer = 0, Optional CuentaD As String = Nothing, Optional CuentaH As String = Nothing, Optional TipoA As String = Nothing, Optional ClaseA As String = Nothing, Optional TerceroD As String = Nothing, Optional TerceroH As String = Nothing, Optional Consulta As Boolean? = False, Optional traerActivoXCuenta As Boolean? = False) As (ApiResponse, List(Of ConsultaActivoXCuenta))
        ' MesDesde and MesHasta travel as MesD and MesH, and every other field keeps its parameter
        ' name: MesDesde=1 and MesHasta=3 send MesD=1 and MesH=3. The key traerActivoXCuenta keeps
        ' its lower-case first letter.
        Dim Req = New With {TipoMenu, Nivel, Oficina, .MesD = MesDesde, .MesH = MesHasta, CuentaD, CuentaH, TipoA, ClaseA, TerceroD, TerceroH, Consulta, traerActivoXCuenta}
        Dim Response As ApiResponse = ApiPOST("/Activos/GetActivos.asmx/GetInformeActXCuenta_Balance", Req, Nothing, False)
        Dim ListaInforme As List(Of ConsultaActivoXCuenta) = New List(Of ConsultaActivoXCuenta)
        If Response.Resultado = ApiEstado.OK Then ListaInforme = JsonConvert.DeserializeObject(Of List(Of ConsultaActivoXCuenta))(Response.ObjetoRes.ToString)
        Return (Response, ListaInforme)
    End Function

#End Region
#Region "PROCESO DEPRECIAION"
    Public Shared Function GetMeses() As (ApiResponse, List(Of ActivoMeses))
        ' Takes no parameters, so the literal text {} is passed instead of an anonymous object.
        ' This call and GetOficinasConComprobante are the only ones here that send a string.
        Dim Response As ApiResponse = ApiPOST("/Activos/GetActivos.asmx/GetMeses", "{}", Nothing, False)
        Dim ListaMeses As List(Of ActivoMeses) = New List(Of ActivoMeses)
        If Response.Resultado = ApiEstado.OK Then ListaMeses = JsonConvert.DeserializeObject(Of List(Of ActivoMeses))(Response.ObjetoRes.ToString)
        Return (Response, ListaMeses)
    End Function
    ''' <summary>
    ''' Mes is required. FechaIngresa is Date?, so Nothing can be passed when there is no date, and
    ''' it is sent next to Mes under its own name.
    ''' </summary>
    Public Shared Function GetCargarActivosDev(Mes As Integer, FechaIngresa As Date?) As (ApiResponse, List(Of CalculaActivoFijo))
        Dim Req = New With {Mes, FechaIngresa}
        Dim Response As ApiResponse = ApiPOST("/Activos/GetActivos.asmx/GetCargarActivosDev", Req, Nothing, False)
        Dim ListaActivos As List(Of CalculaActivoFijo) = New List(Of CalculaActivoFijo)
        If Response.Resultado = ApiEstado.OK Then ListaActivos = JsonConvert.DeserializeObject(Of List(Of CalculaActivoFijo))(Response.ObjetoRes.ToString)
        Return (Response, ListaActivos)
    End Function
    ''' <summary>
    ''' Returns ActivoProcDev rows, the same type that GuardarProceso posts to SetProceso.
    ''' </summary>
    Public Shared Function GetProcesosActivos(Mes As Integer) As (ApiResponse, List(Of ActivoProcDev))
        Dim Req = New With {Mes}
        Dim Response As ApiResponse = ApiPOST("/Activos/GetActivos.asmx/GetProcesosActivos", Req, Nothing, False)
        Dim Lista As List(Of ActivoProcDev) = New List(Of ActivoProcDev)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of ActivoProcDev))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
    ''' <summary>
    ''' Sends one CodProceso and returns ActivoProcVal rows, the same type that GuardarValorProceso
    ''' sends back as a list.
    ''' </summary>
    Public Shared Function GetUltProcesoDep(CodProceso As Integer) As (ApiResponse, List(Of ActivoProcVal))
        Dim Req = New With {CodProceso}
        Dim Response As ApiResponse = ApiPOST("/Activos/GetActivos.asmx/GetUltProcesoDep", Req, Nothing, False)
        Dim Lista As List(Of ActivoProcVal) = New List(Of ActivoProcVal)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of ActivoProcVal))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
    Public Shared Function GetOficinasConComprobante() As (ApiResponse, List(Of ActivoOficinaComp))
        ' Like GetMeses, it has no filter and posts the text {}.
        Dim Response As ApiResponse = ApiPOST("/Activos/GetActivos.asmx/GetOficinasConComprobante", "{}", Nothing, False)
        Dim Lista As List(Of ActivoOficinaComp) = New List(Of ActivoOficinaComp)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of ActivoOficinaComp))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
    ''' <summary>
    ''' The ActivoProcDev is the body. On OK the message is fixed, and otherwise it is DetalleTexto.
    ''' </summary>
    Public Shared Function GuardarProceso(procesoActual As ActivoProcDev) As (ApiResponse, String)
        Dim Response As ApiResponse = ApiPOST("/Activos/SetActivos.asmx/SetProceso", procesoActual, Nothing, False)
        Dim Mensaje As String
        If Response.Resultado = ApiEstado.OK Then Mensaje = " Proceso Agregado Correctamente" Else Mensaje = Response.DetalleTexto
        Return (Response, Mensaje)
    End Function
    ''' <summary>
    ''' Returns only the ApiResponse with no message, so callers read Resultado and DetalleTexto
    ''' themselves.
    ''' </summary>
    Public Shared Function GuardarValorProceso(ListaValorproceso As List(Of ActivoProcVal)) As ApiResponse
        ' The list is wrapped in one property named ListaValorproceso, so the body is an object
        ' holding an array, not a bare array. An empty list still produces a request.
        Dim SetValoresProcesoreq = New With {ListaValorproceso}
        Dim Response As ApiResponse = ApiPOST("/Activos/SetActivos.asmx/SetValoresProceso", SetValoresProcesoreq, Nothing, False)
        Return Response
    End Function
    ''' <summary>
    ''' Sends one ActivoProcDevDoc per call, the same type that AnularProceso parses from its
    ''' response.
    ''' </summary>
    Public Shared Function GuardarDocProceso(DocProceso As ActivoProcDevDoc) As (ApiResponse, String)
        Dim Response As ApiResponse = ApiPOST("/Activos/SetActivos.asmx/SetDocProceso", DocProceso, Nothing, False)
        Dim Mensaje As String
        If Response.Resultado = ApiEstado.OK Then Mensaje = "Registros de Documentos de los procesos Agregados Correctamente" Else Mensaje = Response.DetalleTexto
        Return (Response, Mensaje)
    End Function
    ''' <summary>
    ''' Posts to GetActivos.asmx even though it voids a process. On OK it returns the
    ''' ActivoProcDevDoc records that the service sends back.
    ''' </summary>
    Public Shared Function AnularProceso(CodProceso As Integer) As (ApiResponse, List(Of ActivoProcDevDoc))
        Dim Req = New With {CodProceso}
        Dim Response As ApiResponse = ApiPOST("/Activos/GetActivos.asmx/AnularProceso", Req, Nothing, False)
        Dim Lista As List(Of ActivoProcDevDoc) = New List(Of ActivoProcDevDoc)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of ActivoProcDevDoc))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function

    ''' <summary>
    ''' Uses the same single CodProceso key as GetUltProcesoDep and AnularProceso, but parses the
    ''' rows as ConsultaActivoComprobante.
    ''' </summary>
    Public Shared Function GetUltComprobante(CodProceso As Integer) As (ApiResponse, List(Of ConsultaActivoComprobante))
        Dim Req = New With {CodProceso}
        Dim Response As ApiResponse = ApiPOST("/Activos/GetActivos.asmx/GetUltComprobante", Req, Nothing, False)
        Dim Lista As List(Of ConsultaActivoComprobante) = New List(Of ConsultaActivoComprobante)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of ConsultaActivoComprobante))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
#End Region

#Region "CATALOGO ACTIVO"
    ''' <summary>
    ''' The catalog readers from here on each send only Codigo, defaulting to 0, and differ only in
    ''' their path and row type.
    ''' </summary>
    Public Shared Function GetActivosCatalogo(Optional Codigo As Integer = 0) As (ApiResponse, List(Of ActivoCatalogo))
        Dim Req = New With {Codigo}
        Dim Response As ApiResponse = ApiPOST("/Activos/GetActivos.asmx/GetActivosCatalogo", Req, Nothing, False)
        Dim Lista As List(Of ActivoCatalogo) = New List(Of ActivoCatalogo)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of ActivoCatalogo))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
    Public Shared Function GetListaUbicacionEspecifica(Optional Codigo As Integer = 0) As (ApiResponse, List(Of ActivoUbicacionEspecifica))
        Dim Req = New With {Codigo}
        Dim Response As ApiResponse = ApiPOST("/Activos/GetActivos.asmx/GetListaUbicacionEspecifica", Req, Nothing, False)
        Dim Lista As List(Of ActivoUbicacionEspecifica) = New List(Of ActivoUbicacionEspecifica)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of ActivoUbicacionEspecifica))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
    ''' <summary>
    ''' Returns ActivoFormaAdquisicion rows, the type that GuardarFormaAdquisicion sends.
    ''' </summary>
    Public Shared Function GetActivoFormaAdq(Optional Codigo As Integer = 0) As (ApiResponse, List(Of ActivoFormaAdquisicion))
        Dim Req = New With {Codigo}
        Dim Response As ApiResponse = ApiPOST("/Activos/GetActivos.asmx/GetActivoFormaAdq", Req, Nothing, False)
        Dim Lista As List(Of ActivoFormaAdquisicion) = New List(Of ActivoFormaAdquisicion)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of ActivoFormaAdquisicion))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
    Public Shared Function GetListaDocAdq(Optional Codigo As Integer = 0) As (ApiResponse, List(Of ActivoDocumentoAdquisicion))
        Dim Req = New With {Codigo}
        Dim Response As ApiResponse = ApiPOST("/Activos/GetActivos.asmx/GetListaDocAdq", Req, Nothing, False)
        Dim Lista As List(Of ActivoDocumentoAdquisicion) = New List(Of ActivoDocumentoAdquisicion)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of ActivoDocumentoAdquisicion))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
    ''' <summary>
    ''' Returns ActivoCondicionFisica rows, the type that GuardarCondicionFisica sends.
    ''' </summary>
    Public Shared Function GetActCondicionFisica(Optional Codigo As Integer = 0) As (ApiResponse, List(Of ActivoCondicionFisica))
        Dim Req = New With {Codigo}
        Dim Response As ApiResponse = ApiPOST("/Activos/GetActivos.asmx/GetActCondicionFisica", Req, Nothing, False)
        Dim Lista As List(Of ActivoCondicionFisica) = New List(Of ActivoCondicionFisica)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of ActivoCondicionFisica))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function

    ''' <summary>
    ''' The ActivoCatalogo is the whole body. On OK the message is the same fixed text that
    ''' GuardarActivoFijo uses.
    ''' </summary>
    Public Shared Function GuardarActivoCatalogo(ActivoActual As ActivoCatalogo) As (ApiResponse, String)
        Dim Response As ApiResponse = ApiPOST("/Activos/SetActivos.asmx/SetActivoCatalogo", ActivoActual, Nothing, False)
        ' Starts as an empty string, but both branches of the If assign it, so that start value is
        ' never returned.
        Dim Mensaje As String = ""
        If Response.Resultado = ApiEstado.OK Then Mensaje = "Activo Fijo Agregado Correctamente" Else Mensaje = Response.DetalleTexto
        Return (Response, Mensaje)
    End Function

    ''' <summary>
    ''' Looks up ActivoRegFot rows by Codigo. The contents of each row are defined by that type.
    ''' </summary>
    Public Shared Function GetImgActivos(Optional Codigo As Integer = 0) As (ApiResponse, List(Of ActivoRegFot))
        Dim Req = New With {Codigo}
        Dim Response As ApiResponse = ApiPOST("/Activos/GetActivos.asmx/GetImgActivos", Req, Nothing, False)
        Dim Lista As List(Of ActivoRegFot) = New List(Of ActivoRegFot)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of ActivoRegFot))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
    ''' <summary>
    ''' Unlike the other deletes, this one sends the whole ActivoCatalogo as the body rather than
    ''' just a code.
    ''' </summary>
    Public Shared Function EliminarActivoCatalogo(Activo As ActivoCatalogo) As (ApiResponse, String)

        Dim Response = ApiPOST("/Activos/SetActivos.asmx/EliminarActivoCatalogo", Activo, Nothing, False)
        Dim Mensaje As String
        If Response.Resultado = ApiEstado.OK Then Mensaje = "Activo Eliminado correctamente" Else Mensaje = Response.DetalleTexto
        Return (Response, Mensaje)
    End Function
    ''' <summary>
    ''' CodCuenta is a String, unlike the integer codes elsewhere. Rows come back as ActivoCatalogo,
    ''' so on OK an empty list means the service sent no rows for that account.
    ''' </summary>
    Public Shared Function GetExisteActivoEnCuentas(CodCuenta As String) As (ApiResponse, List(Of ActivoCatalogo))
        Dim Req = New With {CodCuenta}
        Dim Response As ApiResponse = ApiPOST("/Activos/GetActivos.asmx/GetExisteActivoEnCuentas", Req, Nothing, False)
        Dim Lista As List(Of ActivoCatalogo) = New List(Of ActivoCatalogo)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of ActivoCatalogo))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
#End Region

#Region "ACTIVO CONDICION FISICA"
    ''' <summary>
    ''' The body is the ActivoCondicionFisica itself. Removal goes through EliminarCondicionFisica,
    ''' by Integer code.
    ''' </summary>
    Public Shared Function GuardarCondicionFisica(condicionFisicaActual As ActivoCondicionFisica) As (ApiResponse, String)
        Dim Response As ApiResponse = ApiPOST("/Activos/SetActivos.asmx/SetCondicionFisica", condicionFisicaActual, Nothing, False)
        Dim Mensaje As String
        If Response.Resultado = ApiEstado.OK Then Mensaje = "Condicion Fisica Agregado Correctamente" Else Mensaje = Response.DetalleTexto
        Return (Response, Mensaje)
    End Function
    Public Shared Function EliminarCondicionFisica(Codigo As Integer) As (ApiResponse, String)
        Dim Req = New With {Codigo}
        Dim Response = ApiPOST("/Activos/SetActivos.asmx/EliminarCondicionFisica", Req, Nothing, False)
        Dim Mensaje As String
        If Response.Resultado = ApiEstado.OK Then Mensaje = "Condicion Fisica Eliminado correctamente" Else Mensaje = Response.DetalleTexto
        Return (Response, Mensaje)
    End Function
#End Region

#Region "FORMA ADQUISICION"
    ''' <summary>
    ''' The path reads SetFormaAquisicion, and ApiPOST receives it exactly as written here.
    ''' </summary>
    Public Shared Function GuardarFormaAdquisicion(formaAdquisicionActual As ActivoFormaAdquisicion) As (ApiResponse, String)
        Dim Response As ApiResponse = ApiPOST("/Activos/SetActivos.asmx/SetFormaAquisicion", formaAdquisicionActual, Nothing, False)
        Dim Mensaje As String
        If Response.Resultado = ApiEstado.OK Then Mensaje = "Forma Adquisicion Agregado Correctamente" Else Mensaje = Response.DetalleTexto
        Return (Response, Mensaje)
    End Function
    ''' <summary>
    ''' Codigo is a Byte, so only codes 0 to 255 fit. A wider value such as 300 is rejected by the
    ''' conversion at the call, before any request is made.
    ''' </summary>
    Public Shared Function EliminarFormaAdquisicion(Codigo As Byte) As (ApiResponse, String)
        Dim Req = New With {Codigo}
        Dim Response = ApiPOST("/Activos/SetActivos.asmx/EliminarFormaAdquisicion", Req, Nothing, False)
        Dim Mensaje As String
        If Response.Resultado = ApiEstado.OK Then Mensaje = "Forma Adquisicion Eliminado correctamente" Else Mensaje = Response.DetalleTexto
        Return (Response, Mensaje)
    End Function
#End Region

#Region "ACTIVO UBICACION PRINCIPAL Y ESPECIFICA"
    ''' <summary>
    ''' consultaDetalles is a plain Boolean rather than Boolean?, and it is sent under this
    ''' lower-case name next to Codigo.
    ''' </summary>
    Public Shared Function GetListaUbicacionActivo(Optional Codigo As Integer = 0, Optional consultaDetalles As Boolean = False) As (ApiResponse, List(Of ActivoUbicaciones))
        Dim Req = New With {Codigo, consultaDetalles}
        Dim Response As ApiResponse = ApiPOST("/Activos/GetActivos.asmx/GetListaUbicacionActivo", Req, Nothing, False)
        Dim Lista As List(Of ActivoUbicaciones) = New List(Of ActivoUbicaciones)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of ActivoUbicaciones))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
    ''' <summary>
    ''' The ActivoUbicaciones object is the body. Its specific locations are saved separately
    ''' through GuardarUbicacionEspecifica.
    ''' </summary>
    Public Shared Function GuardarUbicacionPrincipal(ubicacionActual As ActivoUbicaciones) As (ApiResponse, String)
        Dim Response As ApiResponse = ApiPOST("/Activos/SetActivos.asmx/SetUbicacionPrincipal", ubicacionActual, Nothing, False)
        Dim Mensaje As String
        If Response.Resultado = ApiEstado.OK Then Mensaje = "Ubicacion Principal Agregado Correctamente" Else Mensaje = Response.DetalleTexto
        Return (Response, Mensaje)
    End Function
    ''' <summary>
    ''' Codigo is a Short, so codes run from -32768 to 32767. EliminarUbicacionEspecifica has the
    ''' same range.
    ''' </summary>
    Public Shared Function EliminarUbicacionPrincipal(Codigo As Short) As (ApiResponse, String)
        Dim Req = New With {Codigo}
        Dim Response = ApiPOST("/Activos/SetActivos.asmx/EliminarUbicacionPrincipal", Req, Nothing, False)
        Dim Mensaje As String
        If Response.Resultado = ApiEstado.OK Then Mensaje = "Ubicacion Principal Eliminado correctamente" Else Mensaje = Response.DetalleTexto
        Return (Response, Mensaje)
    End Function
    ''' <summary>
    ''' Posts the ActivoUbicacionEspecifica as the body. The list of these rows comes from
    ''' GetListaUbicacionEspecifica.
    ''' </summary>
    Public Shared Function GuardarUbicacionEspecifica(ubicacionEspActual As ActivoUbicacionEspecifica) As (ApiResponse, String)
        Dim Response As ApiResponse = ApiPOST("/Activos/SetActivos.asmx/SetUbicacionEspecifica", ubicacionEspActual, Nothing, False)
        Dim Mensaje As String
        If Response.Resultado = ApiEstado.OK Then Mensaje = "Ubicacion Especifica Agregado Correctamente" Else Mensaje = Response.DetalleTexto
        Return (Response, Mensaje)
    End Function
    Public Shared Function EliminarUbicacionEspecifica(Codigo As Short) As (ApiResponse, String)
        Dim Req = New With {Codigo}
        Dim Response = ApiPOST("/Activos/SetActivos.asmx/EliminarUbicacionEspecifica", Req, Nothing, False)
        Dim Mensaje As String
        If Response.Resultado = ApiEstado.OK Then Mensaje = "Ubicacion Especifica Eliminado correctamente" Else Mensaje = Response.DetalleTexto
        Return (Response, Mensaje)
    End Function
#End Region

#Region "IMPORTAR ACTIVOS"
    ''' <summary>
    ''' Sends the whole import list in one request under the key listaActivosImp and changes the
    ''' shared timeout setting for this call only.
    ''' </summary>
    Public Shared Function SetImportarActivosFijos(listaActivosImp As List(Of ActivoCatalogo)) As (ApiResponse, List(Of ActivoCatalogo))

        Dim Req = New With {listaActivosImp}
        ' Api.TimeoutSegundos is shared state rather than an argument of ApiPOST, so it has to be
        ' set before the call. The Finally then writes 0 whatever the value was before, even when
        ' ApiPOST throws, so later calls do not keep -1.
        Api.TimeoutSegundos = -1
        ' Left unassigned here. If ApiPOST throws, the exception leaves the method after the
        ' Finally, so the code below never sees Response as Nothing.
        Dim Response As ApiResponse
        Try
            Response = ApiPOST("/Activos/SetActivos.asmx/SetImportarActivosFijos", Req, Nothing, False)
        Finally
            Api.TimeoutSegundos = 0
        End Try
        Dim ListaResult As List(Of ActivoCatalogo) = New List(Of ActivoCatalogo)
        ' Unlike every other method here, the rows come back on a rejected import: ERROR with the
        ' rows in ObjetoRes, each carrying its ErrorValidacion, for the caller to show. Any other
        ' state, OK included, and an ERROR without rows (the server's reason, or no server) leave the list empty.
        If Response.Resultado = ApiEstado.ERROR AndAlso Response.ObjetoRes IsNot Nothing Then
            ListaResult = JsonConvert.DeserializeObject(Of List(Of ActivoCatalogo))(Response.ObjetoRes.ToString)
        End If

        Return (Response, ListaResult)
    End Function

#End Region

End Class
