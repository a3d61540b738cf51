Imports Newtonsoft.Json.Linq
Imports DradeNo
Imports VelraRo
Imports Xunit

''' <summary>
''' One test per job of the point-of-sale part, through the ERP API stand-in.
''' </summary>
Public Class ApiPosTests
    ''' <summary>
    ''' One local server serves the whole class. Each test sets a route's reply, calls ApiPos, and
    ''' then inspects what that route last received.
    ''' </summary>
    Private Shared ReadOnly Srv As New ApiServidor.Servidor()
    Private Const Get_ = "/Pos/GetPos.asmx/"
    Private Const Set_ = "/Pos/SetPos.asmx/"
    ''' <summary>
    ''' Resultado 1 is read back as ApiEstado.ERROR, with "fallo" as its detail text.
    ''' </summary>
    Private Const Fallo = "{""Resultado"":1,""Detalle"":[""fallo""]}"

    Public Sub New()
        Api.InicializarApi(Srv.Url)
    End Sub

    Private Shared Function Cuerpo(ruta As String) As JObject
        Return JObject.Parse(Srv.UltimaPeticion(ruta).Cuerpo)
    End Function

    <Fact>
    Public Sub Cajas()
        Srv.FijarRespuestaOk(Get_ & "GetCajas", {New With {.SecCaja = 4, .NomCaja = "Caja 1", .EsFueradeLinea = True, .CantDocumentosSinSincronizar = 3}})
        ' The third argument travels as TipoComp. The offline flag and the unsynchronised count
        ' come back from the reply.
        Dim c = ApiPos.GetCajas(0, 2, "FV", 7).Item2.Single
        Assert.True(c.EsFueradeLinea)
        Assert.Equal(3, c.CantDocumentosSinSincronizar)
        Assert.Equal("FV", CStr(Cuerpo(Get_ & "GetCajas")("TipoComp")))
        Srv.FijarRespuestaOk(Set_ & "SetCaja", Nothing)
        ' The saved box comes back only as a response status, while the body shows the serial port
        ' it carried.
        Assert.Equal(ApiEstado.OK, ApiPos.GuardarCaja(New Caja With {.CodCaja = 1, .PuertoCajon = "COM3"}).Resultado)
        Assert.Equal("COM3", CStr(Cuerpo(Set_ & "SetCaja")("PuertoCajon")))
        Srv.FijarRespuesta(Set_ & "EliminarCaja", Fallo)
        ' On the error reply, DetalleTexto gives the detail "fallo", and the code 1 still reaches
        ' the body.
        Assert.Equal("fallo", ApiPos.EliminarCaja(1).DetalleTexto)
        Assert.Equal(1, CInt(Cuerpo(Set_ & "EliminarCaja")("CodCaja")))
    End Sub

    <Fact>
    Public Sub Cajeros()
        Srv.FijarRespuestaOk(Get_ & "GetCajero", {New With {.CodCajero = 5, .Descripcion = "Luis", .LuFin = #2024-01-01 18:00#}})
        Dim c = ApiPos.GetCajero(0).Item2.Single
        Assert.Equal("Luis", c.Descripcion)
        ' The hour 18 of LuFin survives deserialisation of the reply.
        Assert.Equal(18, c.LuFin.Hour)
        ' A code of 0 is still sent as Codigo 0, not left out.
        Assert.Equal(0, CInt(Cuerpo(Get_ & "GetCajero")("Codigo")))
        Srv.FijarRespuesta(Get_ & "GetCajero", Fallo)
        ' A failed read gives an empty list.
        Assert.Empty(ApiPos.GetCajero(0).Item2)
    End Sub

    <Fact>
    Public Sub MediosDePago()
        Srv.FijarRespuestaOk(Get_ & "GetMediosPago", {New With {.CodMedio = 2, .PideRef = True, .MediosPagoReferencia = {New With {.CodRef = 1, .DatoSolicita = "Voucher", .Obligatorio = True}}}})
        ' The nested MediosPagoReferencia list is deserialised, and the Nothing argument goes as
        ' Activo null.
        Dim m = ApiPos.GetMediosPago(0, Nothing).Item2.Single
        Assert.Equal("Voucher", m.MediosPagoReferencia.Single.DatoSolicita)
        Assert.Equal(JTokenType.Null, Cuerpo(Get_ & "GetMediosPago")("Activo").Type)
        Srv.FijarRespuestaOk(Set_ & "SetMedioPago", Nothing)
        m.NomMedio = "Tarjeta"
        ' Saving the payment method just read posts its nested references back as they came.
        Assert.Equal(ApiEstado.OK, ApiPos.GuardarMedioPago(m).Resultado)
        Assert.Equal("Voucher", CStr(Cuerpo(Set_ & "SetMedioPago")("MediosPagoReferencia")(0)("DatoSolicita")))
        Srv.FijarRespuesta(Set_ & "EliminarMedioPago", Fallo)
        ' The error reply maps to ApiEstado.ERROR, and the code sent is CodMedio 2.
        Assert.Equal(ApiEstado.ERROR, ApiPos.EliminarMedioPago(2).Resultado)
        Assert.Equal(2, CInt(Cuerpo(Set_ & "EliminarMedioPago")("CodMedio")))
    End Sub

    <Fact>
    Public Sub ProcesosYCierreDeCaja()
        Srv.FijarRespuestaOk(Get_ & "GetProcesosCaja", {New With {.CodProceso = 11, .NumCaja = 1, .TotalEfectivo = 250000D}})
        ' The fifth argument goes as Cajero.
        Assert.Equal(250000D, ApiPos.GetProcesosCaja(#2024-03-01#, #2024-03-31#, 1, 0, 5).Item2.Single.TotalEfectivo)
        Assert.Equal(5, CInt(Cuerpo(Get_ & "GetProcesosCaja")("Cajero")))
        Srv.FijarRespuestaOk(Get_ & "GetProcesoConsultaPorCodigo", New With {.CodProceso = 11, .listaTransacciones = {New With {.TipoTran = "AP"}}, .listaMedios = {New With {.NomMedio = "Efectivo", .VrNeto = 9D}}})
        ' This route returns a single object, not a list, with both nested lists filled, and the
        ' True argument goes as ConDetalle.
        Dim p = ApiPos.GetProcesoConsultaPorCodigo(11, True).Item2
        Assert.Equal("AP", p.listaTransacciones.Single.TipoTran)
        Assert.Equal(9D, p.listaMedios.Single.VrNeto)
        Assert.True(CBool(Cuerpo(Get_ & "GetProcesoConsultaPorCodigo")("ConDetalle")))
        Srv.FijarRespuestaOk(Get_ & "GetTransaccionesCaja", {New With {.SecTran = 1, .Valor = 20D}})
        Assert.Equal(20D, ApiPos.GetTransaccionesCaja(0, 11).Item2.Single.Valor)
        Srv.FijarRespuestaOk(Set_ & "SetTransaccionCaja", Nothing)
        ' The transaction and the closing data go in one body, under Transaccion and DatosCierre.
        ApiPos.GuardarTransaccionCaja(New TranCaja With {.ProCaja = 11, .TipoTran = "CI"}, New DatosCierreProceso With {.CodProceso = 11, .SaldoCierre = 250000D})
        Dim c = Cuerpo(Set_ & "SetTransaccionCaja")
        Assert.Equal("CI", CStr(c("Transaccion")("TipoTran")))
        Assert.Equal(250000D, CDec(c("DatosCierre")("SaldoCierre")))
        Srv.FijarRespuesta(Get_ & "GetProcesoConsultaPorCodigo", Fallo)
        ' For this single-object call a failed reply gives Nothing, while the list calls give an
        ' empty list.
        Assert.Null(ApiPos.GetProcesoConsultaPorCodigo(11, False).Item2)
    End Sub

    <Fact>
    Public Sub FacturasPorCaja()
        Srv.FijarRespuestaOk(Get_ & "GetDocumentoInventarioCajas", {New With {.Secuencial = 70, .Factura = "POS-12", .VrCambio = 500D}})
        Assert.Equal("POS-12", ApiPos.GetDocumentoInventarioCajas(#2024-03-01#, #2024-03-02#, 1, 900123456789L).Item2.Single.Factura)
        ' The identification 900123456789 is beyond Int32 and arrives whole as Tercero.
        Assert.Equal(900123456789L, CLng(Cuerpo(Get_ & "GetDocumentoInventarioCajas")("Tercero")))
        Srv.FijarRespuesta(Get_ & "GetDocumentoInventarioCajas", Fallo)
        Assert.Empty(ApiPos.GetDocumentoInventarioCajas(#2024-03-01#, #2024-03-02#, 0, 0).Item2)
    End Sub

    <Fact>
    Public Sub ItemsEliminados()
        Srv.FijarRespuestaOk(Get_ & "GetCajaItemsEliminados", {New With {.Producto = "P7", .Aprobo = "admin", .Cantidad = 2D}})
        Assert.Equal("admin", ApiPos.GetCajaItemsEliminados(#2024-03-01#, #2024-03-02#, 1, 5).Item2.Single.Aprobo)
        ' The second date goes as FechaHasta.
        Assert.Equal(#2024-03-02#, CDate(Cuerpo(Get_ & "GetCajaItemsEliminados")("FechaHasta")))
        Srv.FijarRespuesta(Get_ & "GetCajaItemsEliminados", Fallo)
        ' On failure, Item1.DetalleTexto gives the server's detail text.
        Assert.Equal("fallo", ApiPos.GetCajaItemsEliminados(#2024-03-01#, #2024-03-02#, 0, 0).Item1.DetalleTexto)
    End Sub

    <Fact>
    Public Sub FacturaElectronicaPos()
        Srv.FijarRespuestaOk(Get_ & "GetPosFacturaElectronica", {New With {.Oficina = 1, .MontoDesde = 235325D, .Vigente = True}})
        ' ApiPos.GetPosFacturaElecontrica posts to the GetPosFacturaElectronica route, and its
        ' False argument goes as SoloVigentes.
        Assert.Equal(235325D, ApiPos.GetPosFacturaElecontrica(0, False).Item2.Single.MontoDesde)
        Assert.False(CBool(Cuerpo(Get_ & "GetPosFacturaElectronica")("SoloVigentes")))
        Srv.FijarRespuestaOk(Set_ & "SetPosFacturaElectronica", Nothing)
        ApiPos.GuardarPosFacturaElectronica(New PosFacturaElectronica With {.Oficina = 1, .DocFacElect = "FE"})
        Assert.Equal("FE", CStr(Cuerpo(Set_ & "SetPosFacturaElectronica")("DocFacElect")))
        Srv.FijarRespuesta(Set_ & "EliminarPosFacturaElectronica", Fallo)
        ' The error reply maps to ApiEstado.ERROR, and the office code 1 goes as Oficina.
        Assert.Equal(ApiEstado.ERROR, ApiPos.EliminarPosFacturaElectronica(1).Resultado)
        Assert.Equal(1, CInt(Cuerpo(Set_ & "EliminarPosFacturaElectronica")("Oficina")))
    End Sub
End Class
