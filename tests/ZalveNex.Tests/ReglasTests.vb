Imports Newtonsoft.Json.Linq
Imports VelraRo
Imports Xunit
Imports ZalvaBex
Imports ZalveNex

''' <summary>
''' Library rules of ZalveNex that run without WPF: the presentation import of the product master
''' (through the ERP API stand-in) and the description of a movements query.
''' </summary>
Public Class ReglasTests

    <Fact>
    Public Sub ImportarPresentacionesGuardaCadaUnaYJuntaLosErrores()
        Using srv As New ApiServidor.Servidor()
            Api.InicializarApi(srv.Url)
            PeldenixOffline.DatabaseSesion.SesionActual = New PeldenixOffline.DatabaseSesion With {.NumeroEmpresa = 9}
            Try
                Const Ruta = "/Inventario/SetInventario.asmx/SetPresentacion"
                Dim importar = Function() New ProductosFinales With {
                    .Producto = New Producto With {.Codigo = "000007"},
                    .Importaciones = New List(Of Presentacion) From {
                        New Presentacion With {.Producto = "X", .CodigoPresentacion = 1},
                        New Presentacion With {.Producto = "X", .CodigoPresentacion = 2}}}

                srv.FijarRespuesta(Ruta, "{""Resultado"":1,""Estado"":""ERROR"",""Detalle"":[""sin bodega""]}")
                Dim fallo = importar().IntentarGuardarLista()
                Assert.Equal(ApiEstado.ERROR, fallo.Respuesta.Resultado)
                Assert.Empty(fallo.productosImportados)
                Assert.Equal({"Error al guardar la presentacion Codigo: 1", "sin bodega",
                              "Error al guardar la presentacion Codigo: 2", "sin bodega"}, fallo.Respuesta.Detalle)
                ' The product code of the table is replaced by the selected product, the company by the session's.
                Dim enviado = JObject.Parse(srv.UltimaPeticion(Ruta).Cuerpo)
                Assert.Equal({"000007", "9"}, {CStr(enviado("Producto")), CStr(enviado("EmpresaID"))})

                srv.FijarRespuestaOk(Ruta, New With {.Producto = "000007"})
                Dim bien = importar().IntentarGuardarLista()
                Assert.Equal(ApiEstado.OK, bien.Respuesta.Resultado)
                Assert.Equal(2, bien.productosImportados.Count)
            Finally
                PeldenixOffline.DatabaseSesion.SesionActual = Nothing
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DescripcionDeLaConsultaDeMovimientos()
        Dim opciones As New OpcionesConsultaMovimientos With {.TipoDocumento = "VE,DV", .Producto = "P1",
            .FechaDesde = New Date(2024, 1, 5), .Bodega = 3}
        Assert.Equal(" ventas y devoluciones en ventas producto 'P1' desde '05/01/2024' bodega '3'", opciones.NombreDescriptivo)
        ' No type and no real dates: every type, and the default dates are left out.
        Assert.Equal(" todos los tipos de documento", New OpcionesConsultaMovimientos().NombreDescriptivo)
    End Sub

End Class
