Imports VelraRo
Imports Newtonsoft.Json

''' <summary>
''' Client of the dispatch service (/Despacho/GetDespacho.asmx reads, /Despacho/SetDespacho.asmx
''' writes): invoices with items still to dispatch, dispatches, their printed document and the
''' pending quantities. Lists are never Nothing and are filled only when Resultado is OK.
''' </summary>
Public Class ApiDespacho

    ''' <summary>
    ''' Sales invoices with their items still to dispatch (Items); TipoConsulta 1 searches by
    ''' Tercero, any other value by Documento.
    ''' </summary>
    Public Shared Function GetConsultaFacturas(FechaDesde As Date, FechaHasta As Date, TipoConsulta As Integer, Oficina As Integer, Tercero As String, Documento As String) As (ApiResponse, List(Of DespachoConsultaFacturas))
        Dim Req = New With {FechaDesde, FechaHasta, TipoConsulta, Oficina, Tercero, Documento}
        Dim Response As ApiResponse = Api.ApiPOST("/Despacho/GetDespacho.asmx/GetConsultaFacturas", Req)
        Dim Lista As New List(Of DespachoConsultaFacturas)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of DespachoConsultaFacturas))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function

    ''' <summary>
    ''' Saves a new dispatch or the voided one; ObjetoRes carries the dispatch as stored (with its
    ''' CodDespacho). The text is the message to show.
    ''' </summary>
    Public Shared Function GuardarDespacho(DespachoActual As Despacho) As (ApiResponse, String)
        Dim Response As ApiResponse = Api.ApiPOST("/Despacho/SetDespacho.asmx/SetDespacho", DespachoActual)
        Dim Mensaje As String
        If Response.Resultado = ApiEstado.OK Then Mensaje = "Despacho Guardado Correctamente" Else Mensaje = Response.DetalleTexto
        Return (Response, Mensaje)
    End Function

    ''' <summary>
    ''' The lines of one dispatch as printed on its document.
    ''' </summary>
    Public Shared Function GetGeneraDocumento(CodDespacho As Integer) As (ApiResponse, List(Of ConsultaGeneraDocumento))
        Dim Req = New With {CodDespacho}
        Dim Response As ApiResponse = Api.ApiPOST("/Despacho/GetDespacho.asmx/GetGeneraDocumento", Req)
        Dim Lista As New List(Of ConsultaGeneraDocumento)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of ConsultaGeneraDocumento))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function

    ''' <summary>
    ''' Oficina Nothing and CodDespacho 0 leave that filter out.
    ''' </summary>
    Public Shared Function GetDespachos(Oficina As Integer?, CodDespacho As Integer) As (ApiResponse, List(Of Despacho))
        Dim Req = New With {Oficina, CodDespacho}
        Dim Response As ApiResponse = Api.ApiPOST("/Despacho/GetDespacho.asmx/GetDespachos", Req)
        Dim Lista As New List(Of Despacho)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of Despacho))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function

    ''' <summary>
    ''' Dispatches of the office between the dates with their lines; empty texts leave that filter out.
    ''' </summary>
    Public Shared Function GetconsultaDespacho(FechaDesde As Date, FechaHasta As Date, Oficina As Integer, Tercero As String, Factura As String, Producto As String, CodDespacho As String) As (ApiResponse, List(Of ConsultarDespacho))
        Dim Req = New With {FechaDesde, FechaHasta, Oficina, Tercero, Factura, Producto, CodDespacho}
        Dim Response As ApiResponse = Api.ApiPOST("/Despacho/GetDespacho.asmx/GetconsultaDespacho", Req)
        Dim Lista As New List(Of ConsultarDespacho)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of ConsultarDespacho))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function

    ''' <summary>
    ''' Invoiced, dispatched and pending quantities grouped as Opcion asks.
    ''' </summary>
    Public Shared Function GetconsultaDespachosPendientes(Opcion As Integer, Oficina As Integer, ConOrdenes As Boolean) As (ApiResponse, List(Of DespachoConsultaPendientes))
        Dim Req = New With {Opcion, Oficina, ConOrdenes}
        Dim Response As ApiResponse = Api.ApiPOST("/Despacho/GetDespacho.asmx/GetconsultaDespachosPendientes", Req)
        Dim Lista As New List(Of DespachoConsultaPendientes)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of DespachoConsultaPendientes))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function

    ''' <summary>
    ''' The documents with quantities of Producto still to dispatch.
    ''' </summary>
    Public Shared Function GetConsultaDetallesDespacho(Producto As String, TodasOficinas As Boolean) As (ApiResponse, List(Of DespachoConsultaPendientes))
        Dim Req = New With {Producto, TodasOficinas}
        Dim Response As ApiResponse = Api.ApiPOST("/Despacho/GetDespacho.asmx/GetConsultaDetallesDespacho", Req)
        Dim Lista As New List(Of DespachoConsultaPendientes)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of DespachoConsultaPendientes))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function

    ''' <summary>
    ''' Every dispatched line with the quantity stored on its document (CantDespGuardado).
    ''' </summary>
    Public Shared Function GetDespachosCantidades() As (ApiResponse, List(Of ConsultaGeneraDocumento))
        Dim Response As ApiResponse = Api.ApiPOST("/Despacho/GetDespacho.asmx/GetDespachosCantidades", "{}")
        Dim Lista As New List(Of ConsultaGeneraDocumento)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of ConsultaGeneraDocumento))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function

    ''' <summary>
    ''' Asks the server to repair the dispatched quantities of these lines (cantidad against
    ''' CantDespGuardado); the lines go wrapped as ListaDespachos.
    ''' </summary>
    Public Shared Function RecuperaCantDespachos(ListaDespachos As List(Of ConsultaGeneraDocumento)) As ApiResponse
        Dim Req = New With {ListaDespachos}
        Return Api.ApiPOST("/Despacho/SetDespacho.asmx/RecuperaCantDespachos", Req)
    End Function

End Class
