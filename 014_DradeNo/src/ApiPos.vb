Imports VelraRo
Imports Newtonsoft.Json

''' <summary>
''' Client of the point-of-sale service (/Pos/GetPos.asmx reads, /Pos/SetPos.asmx writes): cash
''' registers, cashiers, payment media, cash sessions, POS invoices, deleted items, the POS
''' e-invoice threshold and indirect scales. Lists are never Nothing and are filled only when
''' Resultado is OK; saves and deletes return the ApiResponse alone.
''' </summary>
Public Class ApiPos

#Region "CAJAS"
    ''' <summary>
    ''' Zeros and Nothing leave that filter out.
    ''' </summary>
    Public Shared Function GetCajas(SecCaja As Integer, Oficina As Integer, TipoComp As String, IdComp As Integer) As (ApiResponse, List(Of Caja))
        Dim Req = New With {SecCaja, Oficina, TipoComp, IdComp}
        Dim Response As ApiResponse = Api.ApiPOST("/Pos/GetPos.asmx/GetCajas", Req)
        Dim Lista As New List(Of Caja)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of Caja))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
    Public Shared Function GuardarCaja(CajaActual As Caja) As ApiResponse
        Return Api.ApiPOST("/Pos/SetPos.asmx/SetCaja", CajaActual)
    End Function
    Public Shared Function EliminarCaja(CodCaja As Integer) As ApiResponse
        Dim Req = New With {CodCaja}
        Return Api.ApiPOST("/Pos/SetPos.asmx/EliminarCaja", Req)
    End Function
    Public Shared Function GetCajero(Codigo As Integer) As (ApiResponse, List(Of Cajero))
        Dim Req = New With {Codigo}
        Dim Response As ApiResponse = Api.ApiPOST("/Pos/GetPos.asmx/GetCajero", Req)
        Dim Lista As New List(Of Cajero)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of Cajero))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
#End Region

#Region "MEDIOS DE PAGO"
    ''' <summary>
    ''' Codigo 0 brings every medium; Activo Nothing brings active and inactive ones.
    ''' </summary>
    Public Shared Function GetMediosPago(Codigo As Integer, Activo As Boolean?) As (ApiResponse, List(Of CajaMedioPago))
        Dim Req = New With {Codigo, Activo}
        Dim Response As ApiResponse = Api.ApiPOST("/Pos/GetPos.asmx/GetMediosPago", Req)
        Dim Lista As New List(Of CajaMedioPago)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of CajaMedioPago))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
    Public Shared Function GuardarMedioPago(Medio As CajaMedioPago) As ApiResponse
        Return Api.ApiPOST("/Pos/SetPos.asmx/SetMedioPago", Medio)
    End Function
    Public Shared Function EliminarMedioPago(CodMedio As Short) As ApiResponse
        Dim Req = New With {CodMedio}
        Return Api.ApiPOST("/Pos/SetPos.asmx/EliminarMedioPago", Req)
    End Function
#End Region

#Region "PROCESOS DE CAJA"
    ''' <summary>
    ''' Sessions opened between the two dates; Oficina, NumCaja and Cajero 0 leave that filter out.
    ''' </summary>
    Public Shared Function GetProcesosCaja(FechaDesde As Date, FechaHasta As Date, Oficina As Integer, NumCaja As Integer, Cajero As Integer) As (ApiResponse, List(Of ConsultaProcesoCaja))
        Dim Req = New With {FechaDesde, FechaHasta, Oficina, NumCaja, Cajero}
        Dim Response As ApiResponse = Api.ApiPOST("/Pos/GetPos.asmx/GetProcesosCaja", Req)
        Dim Lista As New List(Of ConsultaProcesoCaja)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of ConsultaProcesoCaja))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
    ''' <summary>
    ''' One session; ConDetalle also fills listaTransacciones and listaMedios. Nothing when no
    ''' session comes back.
    ''' </summary>
    Public Shared Function GetProcesoConsultaPorCodigo(CodProceso As Integer, ConDetalle As Boolean) As (ApiResponse, ConsultaProcesoCaja)
        Dim Req = New With {CodProceso, ConDetalle}
        Dim Response As ApiResponse = Api.ApiPOST("/Pos/GetPos.asmx/GetProcesoConsultaPorCodigo", Req)
        Dim Proceso As ConsultaProcesoCaja = Nothing
        If Response.Resultado = ApiEstado.OK AndAlso Not IsNothing(Response.ObjetoRes) Then Proceso = JsonConvert.DeserializeObject(Of ConsultaProcesoCaja)(Response.ObjetoRes.ToString)
        Return (Response, Proceso)
    End Function
    ''' <summary>
    ''' SecTran 0 brings every transaction of the session.
    ''' </summary>
    Public Shared Function GetTransaccionesCaja(SecTran As Integer, CodProceso As Integer) As (ApiResponse, List(Of TranCaja))
        Dim Req = New With {SecTran, CodProceso}
        Dim Response As ApiResponse = Api.ApiPOST("/Pos/GetPos.asmx/GetTransaccionesCaja", Req)
        Dim Lista As New List(Of TranCaja)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of TranCaja))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
    ''' <summary>
    ''' Saves a register transaction; with DatosCierre (closing transaction "CI") the session is
    ''' closed in the same call.
    ''' </summary>
    Public Shared Function GuardarTransaccionCaja(Transaccion As TranCaja, DatosCierre As DatosCierreProceso) As ApiResponse
        Dim Req = New With {Transaccion, DatosCierre}
        Return Api.ApiPOST("/Pos/SetPos.asmx/SetTransaccionCaja", Req)
    End Function
#End Region

#Region "DOCUMENTOS DE CAJA"
    ''' <summary>
    ''' POS invoices between the two dates; Caja and Tercero 0 leave that filter out.
    ''' </summary>
    Public Shared Function GetDocumentoInventarioCajas(FechaDesde As Date, FechaHasta As Date, Caja As Integer, Tercero As Long) As (ApiResponse, List(Of DocumentoInventarioCaja))
        Dim Req = New With {FechaDesde, FechaHasta, Caja, Tercero}
        Dim Response As ApiResponse = Api.ApiPOST("/Pos/GetPos.asmx/GetDocumentoInventarioCajas", Req)
        Dim Lista As New List(Of DocumentoInventarioCaja)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of DocumentoInventarioCaja))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
    Public Shared Function GetFacturasCaja(Secuencial As Integer, Oficina As Integer, SecCaja As Integer) As (ApiResponse, List(Of DocumentoInventarioCaja))
        Dim Req = New With {Secuencial, Oficina, SecCaja}
        Dim Response As ApiResponse = Api.ApiPOST("/Pos/GetPos.asmx/GetFacturasCaja", Req)
        Dim Lista As New List(Of DocumentoInventarioCaja)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of DocumentoInventarioCaja))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
    ''' <summary>
    ''' Asks for the POS receipt of the invoice to be printed again at its register.
    ''' </summary>
    Public Shared Function ImprimirFacturaPos(Secuencial As Integer) As ApiResponse
        Dim Req = New With {Secuencial}
        Return Api.ApiPOST("/Pos/SetPos.asmx/ImprimirFacturaPos", Req)
    End Function
    ''' <summary>
    ''' Lines deleted at the registers between the two dates; Caja and Cajero 0 leave that filter out.
    ''' </summary>
    Public Shared Function GetCajaItemsEliminados(FechaDesde As Date, FechaHasta As Date, Caja As Integer, Cajero As Integer) As (ApiResponse, List(Of CajaItemsEliminados))
        Dim Req = New With {FechaDesde, FechaHasta, Caja, Cajero}
        Dim Response As ApiResponse = Api.ApiPOST("/Pos/GetPos.asmx/GetCajaItemsEliminados", Req)
        Dim Lista As New List(Of CajaItemsEliminados)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of CajaItemsEliminados))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
#End Region

#Region "FACTURA ELECTRONICA POS"
    ''' <summary>
    ''' Oficina 0 brings every office; SoloVigentes leaves out the rules no longer in force.
    ''' </summary>
    Public Shared Function GetPosFacturaElecontrica(Oficina As Integer, SoloVigentes As Boolean) As (ApiResponse, List(Of PosFacturaElectronica))
        Dim Req = New With {Oficina, SoloVigentes}
        Dim Response As ApiResponse = Api.ApiPOST("/Pos/GetPos.asmx/GetPosFacturaElectronica", Req)
        Dim Lista As New List(Of PosFacturaElectronica)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of PosFacturaElectronica))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
    Public Shared Function GuardarPosFacturaElectronica(Configuracion As PosFacturaElectronica) As ApiResponse
        Return Api.ApiPOST("/Pos/SetPos.asmx/SetPosFacturaElectronica", Configuracion)
    End Function
    Public Shared Function EliminarPosFacturaElectronica(Oficina As Integer) As ApiResponse
        Dim Req = New With {Oficina}
        Return Api.ApiPOST("/Pos/SetPos.asmx/EliminarPosFacturaElectronica", Req)
    End Function
#End Region

#Region "BALANZAS INDIRECTAS"
    Public Shared Function GetBalanzaIndirecta(Sec As Integer) As (ApiResponse, List(Of BalanzaIndirecta))
        Dim Req = New With {Sec}
        Dim Response As ApiResponse = Api.ApiPOST("/Pos/GetPos.asmx/GetBalanzaIndirecta", Req)
        Dim Lista As New List(Of BalanzaIndirecta)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of BalanzaIndirecta))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function
    Public Shared Function GuardarBalanzaIndirecta(Balanza As BalanzaIndirecta) As ApiResponse
        Return Api.ApiPOST("/Pos/SetPos.asmx/SetBalanzaIndirecta", Balanza)
    End Function
    Public Shared Function EliminarBalanzaIndirecta(Sec As Integer) As ApiResponse
        Dim Req = New With {Sec}
        Return Api.ApiPOST("/Pos/SetPos.asmx/EliminarBalanzaIndirecta", Req)
    End Function
#End Region

End Class
