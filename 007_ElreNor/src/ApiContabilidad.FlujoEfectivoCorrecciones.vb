' Client-side wrappers for the accounting service. Each shared method packs its arguments into an
' anonymous object and posts it through Api.ApiPOST to a GetContabilidad (query) or
' SetContabilidad (change) endpoint. It returns the ApiResponse, usually paired with a typed
' result built from ObjetoRes with Newtonsoft.Json. Most methods fill that result only when
' Resultado is ApiEstado.OK, so otherwise the caller gets the empty list, blank object, empty
' DataTable or zero created up front. Long-running maintenance calls set Api.TimeoutSegundos to -1
' before posting and put it back to 0 in a Finally block, so the setting is restored even when the
' post throws.
Imports System.Data
Imports VelraRo
Imports BelneLio.ApiGeneral
Imports GarroRa.ApiPresupuesto
Imports PeldenixOffline

Partial Public Class ApiContabilidad

    ''' <summary>
    ''' Only this wrapper catches exceptions itself; the others let ApiPOST or deserialization
    ''' errors reach the caller.
    ''' </summary>
    Public Shared Function GetInformeResumenRetencion(
                           ByVal feDesde As Date,
                           ByVal feHasta As Date,
                           ByVal ctaDesde As String,
                           ByVal ctaHasta As String,
                           ByVal codOficina As Integer) As (ApiResponse, List(Of InformeResumenRetenciones))

        ' The property names of this anonymous object are what the request carries, so renaming
        ' one changes the field the endpoint receives.
        Dim cadena As New With {
            .FechaDesde = feDesde,
            .FechaHasta = feHasta,
            .CuentaDesde = ctaDesde,
            .CuentaHasta = ctaHasta,
            .Oficina = codOficina
        }
        ' resp starts as a fresh ApiResponse so the Catch block has an object to mark even when
        ' ApiPOST throws before assigning it.
        Dim resp As New ApiResponse
        Dim lista As New List(Of InformeResumenRetenciones)

        Try
            resp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetInformeResumenRetencion", cadena)
            If resp.Resultado = ApiEstado.OK Then
                Dim li = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of InformeResumenRetenciones))(resp.ObjetoRes.ToString)
                ' An empty server list leaves the list created above in place, so a successful
                ' call always returns a non-null list.
                If li.Count > 0 Then lista = li
            End If
        Catch ex As Exception
            ' The Catch covers both the post and the deserialization. If only deserialization
            ' fails, the server's response is kept, but its Estado is overwritten and the message
            ' appended, and lista stays empty.
            resp.Estado = "ERROR"
            resp.Detalle.Add("CATCH GetInformeResumenRetencion: " & ex.Message)
        End Try

        Return (resp, lista)

    End Function

    Public Shared Function RecalcularContabilidad() As ApiResponse
        ' The timeout is changed before the post and restored in Finally. If ApiPOST throws, the
        ' exception still propagates after the reset and no response is returned.
        Api.TimeoutSegundos = -1
        Dim resp As ApiResponse
        Try
            resp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/RecalcularContabilidad", "{}")
        Finally
            Api.TimeoutSegundos = 0
        End Try
        Return resp

    End Function

    Public Shared Function AnularCierre(ByVal secCierre As Integer) As ApiResponse
        Dim cadena As New With {
        .SecCierre = secCierre
        }
        Return Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/AnularCierre", cadena)

    End Function

    ''' <summary>
    ''' The returned message is a fixed confirmation on success and the server's DetalleTexto
    ''' otherwise, ready to show to the user.
    ''' </summary>
    Public Shared Function EliminarCuenta(ByVal CodigoCuenta As String) As (ApiResponse, String)

        Dim cadena As New With {
            .CodigoCuenta = CodigoCuenta
        }

        Dim resp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/EliminarCuenta", cadena)
        Dim msg As String = ""
        If resp.Resultado = ApiEstado.OK Then
            msg = "Cuenta eliminada correctamente."

            Try
                ' The local copy of the account is removed only after the server confirms the
                ' deletion. Any exception here is swallowed, so the returned response and message
                ' reflect only the server outcome.
                DatabaseSesion.DatabaseActual.BorrarDatosCuentaPorCodigo(CodigoCuenta)
            Catch ex As Exception
            End Try
        Else
            msg = resp.DetalleTexto
        End If

        Return (resp, msg)

    End Function

    ''' <summary>
    ''' Default filter values (0, 0, Nothing) are posted as they are; the method does not drop unset
    ''' filters, so the endpoint decides what they select.
    ''' </summary>
    Public Shared Function ConsultaNotasEstados(Optional mes As Integer = 0, Optional Estado As Integer = 0, Optional Cuenta As String = Nothing) As (ApiResponse, List(Of NotasEstadosFinancieros))

        Dim cadena As New With {
            .Mes = mes,
            .Estado = Estado,
            .Cuenta = Cuenta
        }
        Dim resp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/ConsultaNotasEstados", cadena)
        Dim lista As New List(Of NotasEstadosFinancieros)

        If resp.Resultado = ApiEstado.OK Then
            Dim li = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of NotasEstadosFinancieros))(resp.ObjetoRes.ToString)
            ' An empty result keeps the fresh list, so callers can iterate without a null check.
            If li.Count > 0 Then lista = li
        End If

        Return (resp, lista)

    End Function

    Public Shared Function GuardarNotaEstadoFinanciero(ByVal NotaActual As NotasEstadosFinancieros) As ApiResponse
        ' The caller's object is posted unchanged as the request body; no fields are added or
        ' checked here.
        Return Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetNotaEstadoFinanciero", NotaActual)

    End Function

    Public Shared Function EliminarNotaEstadoFinanciero(ByVal codigo As String, ByVal mes As Integer, ByVal estado As Integer) As (ApiResponse, String)

        Dim cadena As New With {
            .Codigo = codigo,
            .Mes = mes,
            .Estado = estado
        }

        ' Same success/failure message pattern as EliminarCuenta, but no local data is touched
        ' afterwards.
        Dim resp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/EliminarNotaEstadoFinanciero", cadena)
        Dim msg As String = ""
        If resp.Resultado = ApiEstado.OK Then
            msg = "Nota eliminada correctamente"
        Else
            msg = resp.DetalleTexto
        End If

        Return (resp, msg)

    End Function

    Public Shared Function GetFlujoEfectivoConceptos(Optional codigo As Integer = 0) As (ApiResponse, List(Of FlujoEfectivoConcepto))

        Dim cadena As New With {
            .Codigo = codigo
        }
        ' Codigo defaults to 0 when the caller omits it and is sent anyway.
        Dim resp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetFlujoEfectivoConceptos", cadena)

        Dim lista As New List(Of FlujoEfectivoConcepto)

        If resp.Resultado = ApiEstado.OK Then
            Dim li = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of FlujoEfectivoConcepto))(resp.ObjetoRes.ToString)
            If li.Count > 0 Then lista = li
        End If

        Return (resp, lista)

    End Function

    Public Shared Function GuardarConceptoFlujoEfectivo(ByVal conceptoActual As FlujoEfectivoConcepto) As (ApiResponse, FlujoEfectivoConcepto)
        Dim resp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetConceptoFlujoEfectivo", conceptoActual)
        ' On failure the caller gets this blank FlujoEfectivoConcepto, not the object it passed
        ' in, so resp must be checked before the result is used.
        Dim concepto As New FlujoEfectivoConcepto

        If resp.Resultado = ApiEstado.OK Then
            ' On success the returned concept is the one deserialized from the server's reply,
            ' which may differ from conceptoActual.
            concepto = Newtonsoft.Json.JsonConvert.DeserializeObject(Of FlujoEfectivoConcepto)(resp.ObjetoRes.ToString)
        End If
        Return (resp, concepto)

    End Function

    Public Shared Function EliminarConceptoFlujoEfectivo(ByVal codigo As Integer) As (ApiResponse, String)

        Dim cadena As New With {
            .Codigo = codigo
        }

        Dim resp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/EliminarConceptoFlujoEfectivo", cadena)
        Dim msg As String = ""
        If resp.Resultado = ApiEstado.OK Then
            msg = "Concepto eliminado correctamente"
        Else
            msg = resp.DetalleTexto
        End If

        Return (resp, msg)

    End Function

    Public Shared Function GetCuentasFlujoEfectivo(Optional codigo As Integer = 0) As (ApiResponse, List(Of PlanDeCuentas))

        Dim cadena As New With {
            .Codigo = codigo
        }
        ' Accounts are returned as PlanDeCuentas, the same type the plan import and bulk save
        ' below use.
        Dim resp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetCuentasFlujoEfectivo", cadena)
        Dim lista As New List(Of PlanDeCuentas)

        If resp.Resultado = ApiEstado.OK Then
            Dim li = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of PlanDeCuentas))(resp.ObjetoRes.ToString)
            If li.Count > 0 Then lista = li
        End If

        Return (resp, lista)

    End Function

    Public Shared Function GetFlujodeEfectivo(ByVal mesDesde As Integer, ByVal mesHasta As Integer,
                                              Optional oficina As Integer = 0) As (ApiResponse, List(Of FlujoEfectivo))

        ' The month range and office are posted as given; no check here that mesDesde is not after
        ' mesHasta.
        Dim cadena As New With {
            .MesDesde = mesDesde,
            .MesHasta = mesHasta,
            .Oficina = oficina
        }
        Dim resp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetFlujodeEfectivo", cadena)
        Dim lista As New List(Of FlujoEfectivo)

        If resp.Resultado = ApiEstado.OK Then
            Dim li = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of FlujoEfectivo))(resp.ObjetoRes.ToString)
            If li.Count > 0 Then lista = li
        End If

        Return (resp, lista)

    End Function

    Public Shared Function ModificarCuentaFlujoEfectivo(ByVal cuentaActual As String, Optional conceptoDebito As Integer = 0,
                                                        Optional conceptoCredito As Integer = 0) As ApiResponse

        ' Both concept codes default to 0 when omitted, and the account code is sent under the
        ' name Cuenta.
        Dim cadena As New With {
            .Cuenta = cuentaActual,
           .ConceptoDebito = conceptoDebito,
           .ConceptoCredito = conceptoCredito
       }

        Dim resp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/ModificarCuentaFlujoEfectivo", cadena)
        Return resp

    End Function

    Public Shared Function SetImportarPlanCuentas(ByVal ListaImportar As List(Of PlanDeCuentas), Optional ListaCuentas As List(Of PlanDeCuentas) = Nothing,
                                                  Optional Plan As Integer = 0) As (ApiResponse, List(Of PlanDeCuentas))

        ' ListaCuentas may be Nothing and is then posted as such; Plan defaults to 0.
        Dim cadena As New With {
            .ListaImportar = ListaImportar,
            .ListaCuentas = ListaCuentas,
            .Plan = Plan
        }
        Dim resp As ApiResponse
        ' Same timeout change and Finally reset as the other long-running calls, so an import that
        ' throws does not leave the timeout at -1.
        Api.TimeoutSegundos = -1
        Try
            resp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetImportarPlanCuentas", cadena)
        Finally
            Api.TimeoutSegundos = 0
        End Try

        Dim lista As New List(Of PlanDeCuentas)
        ' This branch tests ObjetoRes rather than Resultado, so a list the server attaches to a
        ' non-OK response is still returned to the caller.
        If Not IsNothing(resp.ObjetoRes) Then
            lista = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of PlanDeCuentas))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lista)

    End Function

    Public Shared Function SetMultiplePlanDeCuentas(ByVal listaCuentas As List(Of PlanDeCuentas)) As (ApiResponse, List(Of PlanDeCuentas))

        Dim cadena As New With {
           .ListaCuentas = listaCuentas
       }
        ' The whole list goes out in one request under ListaCuentas.
        Dim resp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetMultiplePlanDeCuentas", cadena)
        Dim lista As New List(Of PlanDeCuentas)

        If resp.Resultado = ApiEstado.OK Then
            ' Unlike the lookup wrappers, the deserialized list is assigned without a Count check,
            ' so an empty server list replaces the fresh one.
            lista = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of PlanDeCuentas))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lista)

    End Function

    Public Shared Function GetComisionesVendedor(ByVal Oficina As Integer, ByVal FechaDesde As Date, ByVal FechaHasta As Date,
                                                 ByVal VendedorDesde As Integer, ByVal VendedorHasta As Integer, ByVal IdConfiguracion As Integer,
                                                 ByVal UsarCobradorFactura As Boolean, ByVal MostrarPagosSinCobrador As Boolean,
                                                 ByVal UsarVendedorCliente As Boolean, ByVal UsarVendedorFactura As Boolean) As (ApiResponse, List(Of ConsultaComisionVendedor))

        ' IdConfiguracion is sent under the name Configuracion. The four Boolean switches are
        ' passed through untouched, with no check on how they combine.
        Dim cadena = New With {
            .Oficina = Oficina, .FechaDesde = FechaDesde, .FechaHasta = FechaHasta,
            .VendedorDesde = VendedorDesde, .VendedorHasta = VendedorHasta, .Configuracion = IdConfiguracion,
            .UsarCobradorFactura = UsarCobradorFactura, .MostrarPagosSinCobrador = MostrarPagosSinCobrador,
            .UsarVendedorCliente = UsarVendedorCliente, .UsarVendedorFactura = UsarVendedorFactura
        }

        Dim resp As ApiResponse
        Dim lista As New List(Of ConsultaComisionVendedor)

        resp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetComisionesVendedor", cadena)

        If resp.Resultado = ApiEstado.OK Then
            lista = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of ConsultaComisionVendedor))(resp.ObjetoRes.ToString)
        End If

        Return (resp, lista)
    End Function

    Public Shared Function EliminarAdjuntoDocumentoContable(ByVal secuencialAdjunto As Integer) As (ApiResponse, String)
        Dim cadena As New With {
              .SecuencialAdjunto = secuencialAdjunto
          }

        Dim resp As ApiResponse = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/EliminarAdjuntoDocumentoContable", cadena)
        Dim msg As String = ""
        If resp.Resultado = ApiEstado.OK Then
            ' Both outcomes return the server's DetalleTexto as the message, so the text comes
            ' entirely from the server whether or not the deletion succeeded.
            msg = resp.DetalleTexto
        Else
            msg = resp.DetalleTexto
        End If


        Return (resp, msg)
    End Function

    Public Shared Function GuardarDocumentoActivoFijo(ByVal documento As RequestDocumento) As (ApiResponse, List(Of Documento))

        ' The RequestDocumento is posted unchanged, and the reply is read as a list of Documento
        ' rather than a single one.
        Dim resp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetActivoFijoConDocumento", documento)
        Dim lista As New List(Of Documento)

        If resp.Resultado = ApiEstado.OK Then
            lista = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of Documento))(resp.ObjetoRes.ToString)
        End If

        Return (resp, lista)

    End Function

    Public Shared Function GetBalanceComparativoNiveles(ByVal NumMes As Integer, ByVal NumOficina As Integer, ByVal NumNivel As Integer,
                                                        ByVal MesCompara As Integer, ByVal AñoCompara As Integer) As (ApiResponse, List(Of BalanceGeneral))

        ' Mes and Oficina identify the base period; MesCompara and AñoCompara name the period to
        ' compare against.
        Dim cadena As New With {
            .Mes = NumMes,
            .Oficina = NumOficina,
            .Nivel = NumNivel,
            .MesCompara = MesCompara,
            .AñoCompara = AñoCompara
        }
        Dim resp As ApiResponse
        Dim lista As New List(Of BalanceGeneral)

        resp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetBalanceComparativoNiveles", cadena)
        If resp.Resultado = ApiEstado.OK Then
            Dim lista_ As List(Of BalanceGeneral) = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of BalanceGeneral))(resp.ObjetoRes.ToString)
            ' Three outcomes are possible. A non-OK response keeps the empty list created above,
            ' an OK response with rows returns them, and an OK response with zero rows returns
            ' Nothing. For example, a reply of [] yields (resp, Nothing), so callers must handle
            ' both an empty list and Nothing.
            If lista_.Count > 0 Then
                lista = lista_
            Else
                lista = Nothing
            End If
        End If

        Return (resp, lista)
    End Function

    Public Shared Function CantidadMovimientosResolucion(ByVal secuencialResolucion As Integer, ByVal secuencialComprobante As Integer) As (ApiResponse, Integer)
        Dim cadena As New With {
            .SecuencialResolucion = secuencialResolucion,
            .SecuencialComprobante = secuencialComprobante
        }
        Dim resp As ApiResponse
        ' New Integer starts at 0, so a failed call returns 0, which matches a genuine count of
        ' zero; only resp tells the two apart.
        Dim numeroMovimientos As New Integer
        resp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/CantidadMovimientosResolucion", cadena)
        If resp.Resultado = ApiEstado.OK Then
            ' ObjetoRes is read as a bare JSON integer, not wrapped in an object.
            numeroMovimientos = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Integer)(resp.ObjetoRes.ToString)
        End If
        Return (resp, numeroMovimientos)
    End Function

    Public Shared Function CambiarFechaDocumentoContabilidad(ByVal secuencial As Integer, ByVal fechaNueva As Date) As ApiResponse
        ' Each Cambiar... wrapper below sends the document's sequential number plus one new value
        ' and returns the raw response; any rules about which documents may change are left to the
        ' server.
        Dim cadena As New With {
            .SecuencialDocumento = secuencial,
            .FechaNueva = fechaNueva
        }
        Return Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/CambiarFechaDocumentoContabilidad", cadena)

    End Function

    Public Shared Function CambiarTerceroDocumentoContabilidad(ByVal secuencial As Integer, ByVal TerceroNuevo As Long) As ApiResponse
        Dim cadena As New With {
            .SecuencialDocumento = secuencial,
            .TerceroNuevo = TerceroNuevo
        }
        Return Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/CambiarTerceroDocumentoContabilidad", cadena)

    End Function

    Public Shared Function CambiarOficinaDocumentoContabilidad(ByVal secuencial As Integer, ByVal OficinaNueva As Integer) As ApiResponse
        ' The parameter OficinaNueva is sent under the field name OficinaNuevo.
        Dim cadena As New With {
            .SecuencialDocumento = secuencial,
            .OficinaNuevo = OficinaNueva
        }
        Return Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/CambiarOficinaDocumentoContabilidad", cadena)

    End Function

    Public Shared Function CambiarNumChequeDocumentoContabilidad(ByVal secuencial As Integer, ByVal NumChequeNuevo As String) As ApiResponse
        Dim cadena As New With {
            .SecuencialDocumento = secuencial,
            .NumChequeNuevo = NumChequeNuevo
        }
        Return Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/CambiarNumChequeDocumentoContabilidad", cadena)

    End Function

    Public Shared Function RecuperarAnuladoDocContabilidad(ByVal secuencial As Integer) As ApiResponse
        Dim cadena As New With {
            .SecuencialDocumento = secuencial
         }
        Return Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/RecuperarAnuladoDocContabilidad", cadena)

    End Function

    Public Shared Function CambiarNumComprobanteDocContabilidad(ByVal secuencial As Integer, ByVal NumComprobNuevo As Integer) As ApiResponse
        ' The new voucher number is sent under the field name NumeroComprobante.
        Dim cadena As New With {
             .SecuencialDocumento = secuencial,
             .NumeroComprobante = NumComprobNuevo
         }
        Return Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/CambiarNumComprobanteDocContabilidad", cadena)

    End Function

    Public Shared Function GetMovimientoInconsistente() As (ApiResponse, List(Of MovimientoInconsistente))

        ' Endpoints without parameters are posted an empty JSON object rather than Nothing.
        Dim resp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetMovimientoInconsistente", "{}")

        Dim lista As New List(Of MovimientoInconsistente)

        If resp.Resultado = ApiEstado.OK Then
            lista = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of MovimientoInconsistente))(resp.ObjetoRes.ToString)
        End If

        Return (resp, lista)

    End Function

    ''' <summary>
    ''' Sends an account code to replace and its replacement, the kind of code
    ''' GetMovimientoInconsistente lists. It uses the same temporary timeout change as the other
    ''' long-running calls.
    ''' </summary>
    Public Shared Function ActualizaMovInconsistentes(ByVal CodCuentaCambiar As String, ByVal CodNuevaCuenta As String) As ApiResponse
        Dim cadena As New With {
             .CodCuentaCambiar = CodCuentaCambiar,
             .CodNuevaCuenta = CodNuevaCuenta
         }
        Api.TimeoutSegundos = -1
        Dim resp As ApiResponse
        Try
            resp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/ActualizaMovInconsistentes", cadena)
        Finally
            ' The reset runs even when the post throws, and the exception then propagates to the
            ' caller.
            Api.TimeoutSegundos = 0
        End Try
        Return resp

    End Function

    Public Shared Function DocumentosUsuarioANT() As (ApiResponse, List(Of DocumentoContabilidadANT))

        ' Takes no arguments, so the server decides which user's documents are returned.
        Dim resp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/DocumentosUsuarioANT", "{}")

        Dim lista As New List(Of DocumentoContabilidadANT)

        If resp.Resultado = ApiEstado.OK Then
            lista = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of DocumentoContabilidadANT))(resp.ObjetoRes.ToString)
        End If

        Return (resp, lista)

    End Function

    ''' <summary>
    ''' Integer and Long optionals declared = Nothing arrive as 0, while the Date? and Long? ones
    ''' stay null. An omitted cost centre is therefore posted as 0, but an omitted date range is
    ''' posted as null.
    ''' </summary>
    Public Shared Function GetDocumentosANT(
                            Optional ByVal UsuarioMod As String = Nothing,
                            Optional ByVal codOficina As String = Nothing,
                            Optional ByVal feDesde As Date? = Nothing,
                            Optional ByVal feHasta As Date? = Nothing,
                            Optional ByVal movCuenta As String = Nothing,
                            Optional ByVal movCentroCosto As Integer = Nothing,
                            Optional ByVal movTercero As Long = Nothing,
                            Optional ByVal movDetalle As String = Nothing,
                            Optional ByVal tipoComp As String = Nothing,
                            Optional ByVal idTipoComp As Integer = Nothing,
                            Optional ByVal numeroDesde As Long? = Nothing,
                            Optional ByVal numeroHasta As Long? = Nothing,
                            Optional ByVal terceroDocumento As Long = Nothing) As (ApiResponse, List(Of Documento))

        Dim cadena As New With {
            .UsuarioMod = UsuarioMod,
            .CodigoOficina = codOficina,
            .FechaDesde = feDesde,
            .FechaHasta = feHasta,
            .MovCuenta = movCuenta,
            .MovCentroCosto = movCentroCosto,
            .MovTercero = movTercero,
            .MovDetalle = movDetalle,
            .TipoComp = tipoComp,
            .IdTipoComp = idTipoComp,
            .NumeroDesde = numeroDesde,
            .NumeroHasta = numeroHasta,
            .TerceroDocumento = terceroDocumento
        }
        ' This is the only call in the file that passes the extra Nothing and True arguments to
        ' ApiPOST. They should be kept if the call is copied or changed.
        Dim resp As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetDocumentosANT", cadena, Nothing, True)
        Dim lista As New List(Of Documento)

        If resp.Resultado = ApiEstado.OK Then
            lista = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of Documento))(resp.ObjetoRes.ToString)
        End If

        Return (resp, lista)

    End Function

    Public Shared Function GetMovimientosANT(ByVal Secuencial As Integer) As (ApiResponse, List(Of MovimientoContabilidadANT))
        Dim cadena As New With {
            .Secuencial = Secuencial
        }
        ' Secuencial is the document number whose movements are listed.
        Dim resp As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetMovimientosANT", cadena)
        Dim lista As New List(Of MovimientoContabilidadANT)

        If resp.Resultado = ApiEstado.OK Then
            lista = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of MovimientoContabilidadANT))(resp.ObjetoRes.ToString)
        End If

        Return (resp, lista)
    End Function

    Public Shared Function GetModificacionesPorDocumentoANT(ByVal Secuencial As Integer) As (ApiResponse, List(Of DocumentoContabilidadANT))
        Dim cadena As New With {
            .Secuencial = Secuencial
        }
        ' Same request shape as GetMovimientosANT, but the reply is read as a list of
        ' DocumentoContabilidadANT.
        Dim resp As ApiResponse = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetModificacionesPorDocumentoANT", cadena)
        Dim lista As New List(Of DocumentoContabilidadANT)

        If resp.Resultado = ApiEstado.OK Then
            lista = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of DocumentoContabilidadANT))(resp.ObjetoRes.ToString)
        End If

        Return (resp, lista)
    End Function

    Public Shared Function RevisarPlandeCuentas() As (ApiResponse, DataTable)
        Api.TimeoutSegundos = -1
        Dim resp As ApiResponse
        Try
            resp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/RevisarPlanDeCuentas", "{}")
        Finally
            Api.TimeoutSegundos = 0
        End Try
        ' A non-OK response returns this empty DataTable; otherwise columns and rows are built by
        ' Newtonsoft from the JSON the server sends.
        Dim DT As New DataTable

        If resp.Resultado = ApiEstado.OK Then
            DT = Newtonsoft.Json.JsonConvert.DeserializeObject(Of DataTable)(resp.ObjetoRes.ToString)
        End If

        Return (resp, DT)
    End Function

    Public Shared Function RepararPlanDeCuentas() As ApiResponse
        ' Same temporary timeout change as RevisarPlandeCuentas; this call returns only the
        ' response, with no data to read.
        Api.TimeoutSegundos = -1
        Dim resp As ApiResponse
        Try
            resp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/RepararPlanDeCuentas", "{}")
        Finally
            Api.TimeoutSegundos = 0
        End Try
        Return resp
    End Function

    Public Shared Function RevisarPropiedadesCuentasAñoSiguiente() As (ApiResponse, DataTable)
        Api.TimeoutSegundos = -1
        Dim resp As ApiResponse
        Try
            resp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/RevisarPropiedadesCuentasAñoSiguiente", "{}")
        Finally
            Api.TimeoutSegundos = 0
        End Try

        Dim lista As New DataTable

        If resp.Resultado = ApiEstado.OK Then
            ' Besides Resultado, ObjetoRes is checked for Nothing before deserializing, so an OK
            ' reply without content yields an empty DataTable.
            If Not IsNothing(resp.ObjetoRes) Then
                lista = Newtonsoft.Json.JsonConvert.DeserializeObject(Of DataTable)(resp.ObjetoRes.ToString)
            End If
        End If

        Return (resp, lista)
    End Function

    Public Shared Function GetConsultaSaldosRojos(ByVal Item As Short, ByVal Documento As Documento) As (ApiResponse, DataTable)
        ' Item is a Short, and the whole Documento object is posted with it.
        Dim cadena As New With {
            .Item = Item,
            .Documento = Documento
        }
        Dim resp As ApiResponse
        Dim lista As New DataTable
        resp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetConsultaSaldosRojos", cadena)
        If resp.Resultado = ApiEstado.OK Then
            Dim lista_ As DataTable = Newtonsoft.Json.JsonConvert.DeserializeObject(Of DataTable)(resp.ObjetoRes.ToString)
            ' Like GetBalanceComparativoNiveles, zero rows return Nothing, while a non-OK response
            ' returns the empty DataTable. Callers need to handle both.
            If lista_.Rows.Count > 0 Then
                lista = lista_
            Else
                lista = Nothing
            End If
        End If
        Return (resp, lista)
    End Function

    Public Shared Function ConsultaGestionPorAño(ByVal añoDesde As Date, ByVal añoHasta As Date, ByVal codCuenta As String, ByVal sucursal As Integer,
                                                 ByVal tercero As Long, ByVal NumeroDoc As String, ByVal cuota As Integer) As (ApiResponse, List(Of GestionCartera))
        ' The field names are sent in this exact casing. añoDesde and añoHasta are Date values
        ' posted in full, not just years.
        Dim cadena As New With {
            .añoDesde = añoDesde,
            .añoHasta = añoHasta,
            .codCuenta = codCuenta,
            .sucursal = sucursal,
            .tercero = tercero,
            .NumeroDoc = NumeroDoc,
            .cuota = cuota
        }
        Dim resp As ApiResponse
        Dim lista As New List(Of GestionCartera)
        resp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/ConsultaGestionPorAño", cadena)
        ' A non-OK response leaves the empty list. An OK response assigns whatever was
        ' deserialized, including an empty list.
        If resp.Resultado = ApiEstado.OK Then
            lista = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of GestionCartera))(resp.ObjetoRes.ToString)
        End If
        Return (resp, lista)
    End Function

End Class
