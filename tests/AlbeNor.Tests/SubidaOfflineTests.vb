Imports System.IO
Imports ApiServidor
Imports Newtonsoft.Json.Linq
Imports PeldenixOffline
Imports Xunit

' The shell's upload of offline sales (frmPrincipal.SubirDocumento, a WPF type): a sale the sales form
' stored in "DatosDocumentos" is read back and its voucher is asked for by sale code and number.
<Collection("ApiServidor")>
Public Class SubidaOfflineTests

    <Fact> ' 034-05
    Public Sub VentaGuardadaPideSuComprobantePorCodigoYNumero()
        Const Ruta = "/Contabilidad/GetContabilidad.asmx/ComprobantesGetByCodigoYSecVenta"
        DatabaseSesion.InicializarBaseDatosLocal(New DatabaseSesion With {.ServidorSQL = "AlbeNorTests" & Guid.NewGuid().ToString("N")})
        Using srv As New Servidor()
            VelraRo.Api.InicializarApi(srv.Url)
            Try
                ' As frmFacturacionVentas.GetDocumento and .7 (offline) leave the sale.
                Dim venta As New ZalvaBex.DocumentoInventario With {.Id = 1, .TipoDocumento = "VE", .IdTipoComprobante = 21, .SecComprobante = 1001, .Terminado = True, .EsOffline = True}
                DatabaseSesion.DatabaseActual.GuardarLista_InsertaOactualiza({venta}, "DatosDocumentos")

                ' As frmPrincipal.6 reads and asks.
                Dim Documento = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of ZalvaBex.DocumentoInventario)("DatosDocumentos").Where(Function(d) d.Terminado).Single()
                srv.FijarRespuestaOk(Ruta, New With {.TipoFactura = 4, .SecComprobante = 31})
                Dim ResComprobante = ElreNor.ApiContabilidad.ComprobantesGetByCodigoYSecVenta(Documento.CodVenta, Documento.NumeroInterno)

                Dim cuerpo = JObject.Parse(srv.UltimaPeticion(Ruta).Cuerpo)
                Assert.Equal(21, CInt(cuerpo("CodVenta")))
                Assert.Equal(1001, CInt(cuerpo("NumeroInterno")))
                Assert.Equal(31, ResComprobante.Item2.SecComprobante)
            Finally
                Dim rutaBd = DatabaseSesion.SesionActual.RutaDatabaseFile
                DatabaseSesion.DatabaseActual.DisposeDatabase()
                DatabaseSesion.DatabaseActual = Nothing
                For Each archivo In Directory.GetFiles(Path.GetDirectoryName(rutaBd), Path.GetFileNameWithoutExtension(rutaBd) & "*")
                    File.Delete(archivo) ' the store and LiteDB's -log file
                Next
            End Try
        End Using
    End Sub
End Class
