' Shared wrappers that turn accounting queries and updates into POST calls to the service's
' GetContabilidad and SetContabilidad endpoints. Each method builds a request body from its
' arguments, calls Api.ApiPOST and, when Resultado is OK, reads the JSON in ObjetoRes with
' Newtonsoft into the expected type. Most methods return a tuple of the raw ApiResponse and the
' converted value, so callers can tell a failed call from an empty result; a few return only the
' ApiResponse. No state is shared between methods, and calls need no set order. The value returned
' on failure differs per method: an empty list, a new empty object, Nothing, zero or a text
' message.
Imports VelraRo
Imports Newtonsoft.Json
Imports BelneLio

Partial Public Class ApiContabilidad


#Region "Nueva Estructura Fechas Iva"

    ''' <summary>
    ''' Every optional filter is sent even when left at its default (0, Nothing, True, or -2 for
    ''' tipoDeRetencion); how the service reads those defaults is decided on its side.
    ''' </summary>
    Public Shared Function GetMovimientosAuxiliaresCuenta(fechaDesde As Date, fechaHasta As Date, cuenta As String, Optional oficina As Integer = 0, Optional tercero As Long = 0, Optional terceroEstab As Integer? = Nothing, Optional centroCosto As Integer = 0, Optional grupoCC As Integer = 0, Optional controlPersonalizado As Integer = 0, Optional docDetalle As String = Nothing, Optional docCuota As Integer = 0, Optional conceptoRetencion As Integer = 0, Optional CalcularSaldos As Boolean = True, Optional tipoDeRetencion As Integer = -2, Optional RetenAplico As Boolean = True) As (ApiResponse, List(Of MovimientoAuxiliar))
        ' The property names of this anonymous object become the request's field names, so
        ' renaming one changes what the service receives. The nullable terceroEstab goes out as
        ' null when not given.
        Dim requestBody As New With {Key .Cuenta = cuenta, Key .FechaDesde = fechaDesde, Key .FechaHasta = fechaHasta, Key .Oficina = oficina, Key .Tercero = tercero, Key .TerceroEstab = terceroEstab, Key .CentroCosto = centroCosto, Key .GrupoCC = grupoCC, Key .ControlPersonalizado = controlPersonalizado, Key .DocDetalle = docDetalle, Key .DocCuota = docCuota, Key .ConceptoRetencion = conceptoRetencion, Key .CalcularSaldos = CalcularSaldos, Key .TipoRetencion = tipoDeRetencion, Key .RetenAplico = RetenAplico}
        ' This is the only call here that passes True as the fourth argument to ApiPOST; every
        ' other method passes False.
        Dim apiResp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetAuxiliaresCuenta", requestBody, Nothing, True)
        ' Starts as an empty list, so a failed call returns an empty list rather than Nothing.
        Dim res As New List(Of MovimientoAuxiliar)
        If apiResp.Resultado = ApiEstado.OK Then
            ' ObjetoRes holds the already parsed response; ToString turns it back into JSON text,
            ' which is then read into the typed list.
            res = JsonConvert.DeserializeObject(Of List(Of MovimientoAuxiliar))(apiResp.ObjetoRes.ToString())
        End If
        ' Returning the response with the list lets the caller check Resultado and DetalleTexto
        ' before trusting an empty list.
        Return (apiResp, res)
    End Function

    ''' <summary>
    ''' Returns a fixed success text when the call is OK; otherwise it returns the service's own
    ''' DetalleTexto, so the string can go straight to the user either way.
    ''' </summary>
    Public Shared Function EliminarTipoRetencion(codTipoRetencion As Integer) As (ApiResponse, String)
        Dim requestBody = New With {Key .CodigoTipoRetencion = codTipoRetencion}
        Dim apiResp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/EliminarTipoRetencion", requestBody, Nothing, False)
        Dim res As String = ""
        If apiResp.Resultado = ApiEstado.OK Then
            res = "Tipo de Retencion eliminado correctamente"
        Else
            res = apiResp.DetalleTexto
        End If

        Return (apiResp, res)
    End Function

    ''' <summary>
    ''' Same pattern as EliminarTipoRetencion, keyed by the retention concept code instead of the
    ''' retention type code.
    ''' </summary>
    Public Shared Function EliminarConceptoRetencion(codConceptoRetencion As Integer) As (ApiResponse, String)
        Dim requestBody = New With {Key .CodigoConceptoRetencion = codConceptoRetencion}
        Dim apiResp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/EliminarConceptoRetencion", requestBody, Nothing, False)
        Dim res As String = ""
        If apiResp.Resultado = ApiEstado.OK Then
            res = "Concepto de Retencion eliminado correctamente"
        Else
            res = apiResp.DetalleTexto
        End If

        Return (apiResp, res)
    End Function

    ''' <summary>
    ''' The whole ControlPersonalizado is posted as the body. On success the caller gets the object
    ''' the service sends back rather than the one passed in.
    ''' </summary>
    Public Shared Function GuardarControlPersonalizado(ControlPersonalizadoActual As ControlPersonalizado) As (ApiResponse, ControlPersonalizado)
        Dim apiResp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetControlPersonalizado", ControlPersonalizadoActual, Nothing, False)
        ' A failed save returns a new empty ControlPersonalizado, not Nothing, so callers must
        ' check the ApiResponse to know whether it was stored.
        Dim res As New ControlPersonalizado
        If apiResp.Resultado = ApiEstado.OK Then
            res = JsonConvert.DeserializeObject(Of ControlPersonalizado)(apiResp.ObjetoRes.ToString())
        End If
        Return (apiResp, res)
    End Function

    ''' <summary>
    ''' Three outcomes: OK with data gives the deserialized control; OK with a null ObjetoRes gives
    ''' Nothing (no control with that code); a failed call gives a new empty instance.
    ''' </summary>
    Public Shared Function GetControlPersonalizadoPorCodigo(Optional codigoControl As String = Nothing) As (ApiResponse, ControlPersonalizado)
        Dim requestBody = New With {Key .Codigo = codigoControl}
        Dim apiResp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetControlPersonalizadoPorCodigo", requestBody, Nothing, False)
        Dim res As New ControlPersonalizado
        If apiResp.Resultado = ApiEstado.OK Then
            ' Guarding for null here keeps ToString from running on Nothing when the service finds
            ' no match.
            If Not IsNothing(apiResp.ObjetoRes) Then
                res = JsonConvert.DeserializeObject(Of ControlPersonalizado)(apiResp.ObjetoRes.ToString())
            Else
                res = Nothing
            End If
        End If
        Return (apiResp, res)
    End Function


    ''' <summary>
    ''' Deletes a control type by its code, with the same success-text or DetalleTexto result as the
    ''' other delete methods.
    ''' </summary>
    Public Shared Function EliminarCotrolTipo(codControlTipo As Integer) As (ApiResponse, String)
        Dim requestBody = New With {Key .CodigoControlTipo = codControlTipo}
        Dim apiResp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/EliminarControlTipo", requestBody, Nothing, False)
        Dim res As String = ""
        If apiResp.Resultado = ApiEstado.OK Then
            res = "Tipo de control personalizado eliminado correctamente"
        Else
            res = apiResp.DetalleTexto
        End If

        Return (apiResp, res)
    End Function

    ''' <summary>
    ''' Deletes a single custom control, where EliminarCotrolTipo deletes a whole control type.
    ''' </summary>
    Public Shared Function EliminarControlPersonalizado(codControlPersonalizado As Integer) As (ApiResponse, String)
        Dim requestBody = New With {Key .CodigoControl = codControlPersonalizado}
        Dim apiResp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/EliminarcontrolPersonalizado", requestBody, Nothing, False)
        Dim res As String = ""
        If apiResp.Resultado = ApiEstado.OK Then
            res = "Control personalizado eliminado correctamente"
        Else
            res = apiResp.DetalleTexto
        End If

        Return (apiResp, res)
    End Function

    ''' <summary>
    ''' Dates and third-party bounds are strings here; terDesde and terhasta go out under the
    ''' NitDesde and NitHasta keys.
    ''' </summary>
    Public Shared Function GetSaldosTercero(feDesde As String, feHasta As String, ctaDesde As String, ctaHasta As String, codOficina As Integer, terDesde As String, terhasta As String) As (ApiResponse, List(Of SaldosAuxiliares))
        Dim requestBody As New With {Key .FechaDesde = feDesde, Key .FechaHasta = feHasta, Key .CuentaDesde = ctaDesde, Key .CuentaHasta = ctaHasta, Key .Oficina = codOficina, Key .NitDesde = terDesde, Key .NitHasta = terhasta}
        Dim apiResp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetSaldosTercero", requestBody, Nothing, False)
        Dim res As New List(Of SaldosAuxiliares)
        If apiResp.Resultado = ApiEstado.OK Then
            Dim results As List(Of SaldosAuxiliares) = JsonConvert.DeserializeObject(Of List(Of SaldosAuxiliares))(apiResp.ObjetoRes.ToString())
            ' An OK call with zero rows returns Nothing, while a failed call returns the empty
            ' list created above. Callers must handle both Nothing and an empty list.
            If results.Count > 0 Then
                res = results
            Else
                res = Nothing
            End If
        End If
        Return (apiResp, res)
    End Function

    ''' <summary>
    ''' SoloLasDeMovimientos is sent as LasDeMovimiento and numNivel as Nivel. As in
    ''' GetSaldosTercero, an OK call with no rows yields Nothing instead of an empty list.
    ''' </summary>
    Public Shared Function GetLibroDiario(feDesde As String, feHasta As String, numNivel As Integer, SoloLasDeMovimientos As Boolean) As (ApiResponse, List(Of LibroDiario))
        Dim requestBody As New With {Key .FechaDesde = feDesde, Key .FechaHasta = feHasta, Key .Nivel = numNivel, Key .LasDeMovimiento = SoloLasDeMovimientos}
        Dim apiResp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetLibroDiario", requestBody, Nothing, False)
        Dim res As New List(Of LibroDiario)
        If apiResp.Resultado = ApiEstado.OK Then
            Dim results As List(Of LibroDiario) = JsonConvert.DeserializeObject(Of List(Of LibroDiario))(apiResp.ObjetoRes.ToString())
            If results.Count > 0 Then
                res = results
            Else
                res = Nothing
            End If
        End If
        Return (apiResp, res)
    End Function

    ''' <summary>
    ''' Calls the GetSaldosCPBasico endpoint. CuentaContable defaults to Nothing and
    ''' TraerCentroCosto to False, and both are always included in the body.
    ''' </summary>
    Public Shared Function GetCuentasCPBasico(tercero As String, oficina As Integer, detalla As String, establecimiento As Integer, Optional CuentaContable As String = Nothing, Optional TraerCentroCosto As Boolean = False) As (ApiResponse, List(Of CuentasCP))
        Dim requestBody As New With {Key .Tercero = tercero, Key .Establecimiento = establecimiento, Key .Oficina = oficina, Key .Detalla = detalla, Key .CuentaContable = CuentaContable, Key .TraerCentroCosto = TraerCentroCosto}
        Dim apiResp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetSaldosCPBasico", requestBody, Nothing, False)
        Dim res As New List(Of CuentasCP)
        If apiResp.Resultado = ApiEstado.OK Then
            res = JsonConvert.DeserializeObject(Of List(Of CuentasCP))(apiResp.ObjetoRes.ToString())
        End If
        Return (apiResp, res)
    End Function

    ''' <summary>
    ''' The receivable (CxC True) or payable accounts for a document.
    ''' </summary>
    Public Shared Function GetDatosCuentasCP(idDocumento As Integer, tipoDocumento As String, CxC As Boolean) As (ApiResponse, List(Of CuentasCP))
        ' CxC goes to the service unchanged; the service decides which side of the accounts to
        ' return.
        Dim requestBody As New With {Key .IdDocumento = idDocumento, Key .TipoDocumento = tipoDocumento, Key .CxC = CxC}
        Dim apiResp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetDatosCuentasCP", requestBody, Nothing, False)
        Dim res As New List(Of CuentasCP)
        If apiResp.Resultado = ApiEstado.OK Then
            res = JsonConvert.DeserializeObject(Of List(Of CuentasCP))(apiResp.ObjetoRes.ToString())
        End If
        Return (apiResp, res)
    End Function

    ''' <summary>
    ''' codOficina is a Byte, so only office codes 0 to 255 can be passed.
    ''' </summary>
    Public Shared Function GetResultadoPyG(MesDeCorte As Integer, Optional codOficina As Byte = 0) As (ApiResponse, Decimal)
        Dim requestBody As New With {Key .MesCorte = MesDeCorte, Key .Oficina = codOficina}
        Dim apiResp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetResultadoPyG", requestBody, Nothing, False)
        Dim res As Decimal = 0
        If apiResp.Resultado = ApiEstado.OK Then
            ' A null ObjetoRes on an OK call leaves the result at 0.
            If apiResp.ObjetoRes IsNot Nothing Then
                Dim valorPyG As Decimal = 0
                ' TryParse uses the current culture's number format and sets valorPyG to 0 when
                ' the text cannot be read, so an unreadable value also comes back as 0 instead of
                ' throwing.
                Decimal.TryParse(apiResp.ObjetoRes.ToString(), valorPyG)
                res = valorPyG
            End If
        End If
        Return (apiResp, res)
    End Function

    ''' <summary>
    ''' Unlike most methods here, the account is an Integer, not a string code.
    ''' </summary>
    Public Shared Function GetSaldoPorCuenta(codCuenta As Integer, MesDeCorte As Integer, Optional codOficina As Byte = 0) As (ApiResponse, Decimal)
        Dim requestBody As New With {Key .Cuenta = codCuenta, Key .MesCorte = MesDeCorte, Key .Oficina = codOficina}
        Dim apiResp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetSaldoPorCuenta", requestBody, Nothing, False)
        ' Assigning Nothing to a Decimal gives 0, so a failed call returns 0 and cannot be told
        ' apart from a real zero balance without checking the ApiResponse.
        Dim res As Decimal = Nothing
        If apiResp.Resultado = ApiEstado.OK Then
            res = JsonConvert.DeserializeObject(Of Decimal)(apiResp.ObjetoRes.ToString())
        End If
        Return (apiResp, res)
    End Function

    Public Shared Function GetLibroMayorBalance(mCorte As Integer, codNivel As Integer) As (ApiResponse, List(Of BalancesPrueba))
        ' The account range is fixed wide ("0" to "9999999999") and Oficina is 0. MesDesde and
        ' MesHasta both take mCorte, so the balance covers a single month: mCorte 6 asks for month
        ' 6 to month 6.
        Dim requestBody = New With {Key .CuentaDesde = "0", Key .CuentaHasta = "9999999999", Key .MesDesde = mCorte, Key .MesHasta = mCorte, Key .Nivel = codNivel, Key .Oficina = 0}
        Dim apiResp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetBalancePruebaStandar", requestBody, Nothing, False)
        Dim res As New List(Of BalancesPrueba)
        If apiResp.Resultado = ApiEstado.OK Then
            res = JsonConvert.DeserializeObject(Of List(Of BalancesPrueba))(apiResp.ObjetoRes.ToString())
        End If
        Return (apiResp, res)
    End Function

    Public Shared Function GetCPCPorTercero(tipoDetalle As String, terceroDesde As String, terceroHasta As String, ctaDesde As String, ctaHasta As String, codOficina As Integer, SaldoActual As Boolean, SaldoMesaMes As Boolean, unCorte As Boolean, cualquierFecha As Boolean, MesCorte As Integer, fecha As String) As (ApiResponse, List(Of SaldosDetalles))
        ' Shares its endpoint with GetCPCPorCuenta; the only body difference is TipoAcumulado
        ' "terceros", which asks for totals grouped by third party. IncluyeObservaciones is always
        ' False, and unCorte goes out as AunCorte.
        Dim requestBody = New With {Key .NitDesde = terceroDesde, Key .NitHasta = terceroHasta, Key .TipoDetalle = tipoDetalle, Key .CuentaDesde = ctaDesde, Key .CuentaHasta = ctaHasta, Key .Oficina = codOficina, Key .SaldoActual = SaldoActual, Key .IncluyeObservaciones = False, Key .SaldoMesaMes = SaldoMesaMes, Key .AunCorte = unCorte, Key .aCualquierFecha = cualquierFecha, Key .Corte = MesCorte, Key .Fecha = fecha, Key .TipoAcumulado = "terceros"}
        Dim apiResp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetSaldosDetallesAcumulados", requestBody, Nothing, False)
        Dim res As New List(Of SaldosDetalles)
        If apiResp.Resultado = ApiEstado.OK Then
            res = JsonConvert.DeserializeObject(Of List(Of SaldosDetalles))(apiResp.ObjetoRes.ToString())
        End If

        Return (apiResp, res)
    End Function

    Public Shared Function GetCPCPorCuenta(tipoDetalle As String, terceroDesde As String, terceroHasta As String, ctaDesde As String, ctaHasta As String, codOficina As Integer, SaldoActual As Boolean, SaldoMesaMes As Boolean, unCorte As Boolean, cualquierFecha As Boolean, MesCorte As Integer, fecha As String) As (ApiResponse, List(Of SaldosDetalles))
        ' Identical to GetCPCPorTercero except TipoAcumulado is "cuentas", which asks for totals
        ' grouped by account.
        Dim requestBody = New With {Key .NitDesde = terceroDesde, Key .NitHasta = terceroHasta, Key .TipoDetalle = tipoDetalle, Key .CuentaDesde = ctaDesde, Key .CuentaHasta = ctaHasta, Key .Oficina = codOficina, Key .SaldoActual = SaldoActual, Key .IncluyeObservaciones = False, Key .SaldoMesaMes = SaldoMesaMes, Key .AunCorte = unCorte, Key .aCualquierFecha = cualquierFecha, Key .Corte = MesCorte, Key .Fecha = fecha, Key .TipoAcumulado = "cuentas"}
        Dim apiResp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetSaldosDetallesAcumulados", requestBody, Nothing, False)
        Dim res As New List(Of SaldosDetalles)
        If apiResp.Resultado = ApiEstado.OK Then
            res = JsonConvert.DeserializeObject(Of List(Of SaldosDetalles))(apiResp.ObjetoRes.ToString())
        End If

        Return (apiResp, res)
    End Function

    Public Shared Function GetEstadoCuentasCP(tipoDetalle As String, NitDesde As String, NitHasta As String, ctaDesde As String, ctaHasta As String, oficina As Integer, SaldoActual As Boolean, incluyeObservaciones As Boolean, IncluyeTodos As Boolean, incluyeDireccionTelefonos As Boolean,
                                              aUnCorte As Boolean, muestraCuotasYEstab As Boolean, aCualquierFecha As Boolean, corte As Integer, fecha As String,
                                              Optional tipoRangoMora As String = "", Optional EsCarteraVendedor As Boolean = False, Optional vendedorDesde As Integer = 0, Optional vendedorHasta As Integer = 0, Optional vendedorDelTercero As Boolean = False, Optional SoloCarteraVencida As Boolean = False, Optional CalculaComercial As Boolean = True, Optional EsCarteraMunicipio As Boolean = False, Optional GenRangosXedades As Boolean = False, Optional Municipio As String = "", Optional Zona As String = "") As (ApiResponse, List(Of SaldosDetalles))
        ' All optional filters are always sent, each with its default when not given.
        ' GenRangosXedades goes out under the key GenRangosEdades, so the parameter name and the
        ' wire name differ.
        Dim requestBody = New With {Key .NitDesde = NitDesde, Key .NitHasta = NitHasta, Key .TipoDetalle = tipoDetalle, Key .CuentaDesde = ctaDesde, Key .CuentaHasta = ctaHasta, Key .Oficina = oficina, Key .SaldoActual = SaldoActual, Key .IncluyeObservaciones = incluyeObservaciones, Key .IncluyeTodos = IncluyeTodos, Key .IncluyeDireccionTelefonos = incluyeDireccionTelefonos, Key .AunCorte = aUnCorte, Key .aCualquierFecha = aCualquierFecha, Key .muestraCuotasYEstab = muestraCuotasYEstab, Key .Corte = corte, Key .Fecha = fecha, Key .TipoRangoMora = tipoRangoMora, Key .EsCarteraVendedor = EsCarteraVendedor, Key .VendedorDesde = vendedorDesde, Key .VendedorHasta = vendedorHasta, Key .VendedorDelTercero = vendedorDelTercero, Key .SoloCarteraVencida = SoloCarteraVencida, Key .CalculaComercial = CalculaComercial, Key .EsCarteraMunicipio = EsCarteraMunicipio, Key .GenRangosEdades = GenRangosXedades, Key .Municipio = Municipio, Key .Zona = Zona}
        Dim apiResp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetSaldosDetallesParams", requestBody, Nothing, False)
        Dim res As New List(Of SaldosDetalles)
        If apiResp.Resultado = ApiEstado.OK Then
            res = JsonConvert.DeserializeObject(Of List(Of SaldosDetalles))(apiResp.ObjetoRes.ToString())
        End If

        Return (apiResp, res)
    End Function

    Public Shared Function GetCuentaCPEdad(tipoDetalle As String, NitDesde As String, NitHasta As String, ctaDesde As String, ctaHasta As String, oficina As Integer, SaldoActual As Boolean,
                                              aUnCorte As Boolean, aCualquierFecha As Boolean, corte As Integer, fecha As String) As (ApiResponse, List(Of SaldosDetalles))
        ' Uses the same endpoint as GetEstadoCuentasCP but fixes observations, all-items,
        ' addresses and installments to False and leaves out the vendor, overdue-range,
        ' municipality and zone fields entirely.
        Dim requestBody = New With {Key .NitDesde = NitDesde, Key .NitHasta = NitHasta, Key .TipoDetalle = tipoDetalle, Key .CuentaDesde = ctaDesde, Key .CuentaHasta = ctaHasta, Key .Oficina = oficina, Key .SaldoActual = SaldoActual, Key .IncluyeObservaciones = False, Key .IncluyeTodos = False, Key .IncluyeDireccionTelefonos = False, Key .AunCorte = aUnCorte, Key .aCualquierFecha = aCualquierFecha, Key .muestraCuotasYEstab = False, Key .Corte = corte, Key .Fecha = fecha}
        Dim apiResp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetSaldosDetallesParams", requestBody, Nothing, False)
        Dim res As New List(Of SaldosDetalles)
        If apiResp.Resultado = ApiEstado.OK Then
            res = JsonConvert.DeserializeObject(Of List(Of SaldosDetalles))(apiResp.ObjetoRes.ToString())
        End If

        Return (apiResp, res)
    End Function

    ''' <summary>
    ''' TipoImpuesto is a string here. The integer overload below calls the same endpoint.
    ''' </summary>
    Public Shared Function GetRetencionesCertificados(TipoImpuesto As String, FechaDesde As String, FechaHasta As String, TerDesde As String, TerHasta As String, SinEmail As Boolean, ConEmail As Boolean, Aplica As Integer) As (ApiResponse, List(Of RetencionCertificados))
        Dim requestBody = New With {Key .TipoImpuesto = TipoImpuesto, Key .FechaDesde = FechaDesde, Key .FechaHasta = FechaHasta, Key .TerDesde = TerDesde, Key .TerHasta = TerHasta, Key .SinEmail = SinEmail, Key .ConEmail = ConEmail, Key .Aplica = Aplica}
        Dim apiResp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetRetencionesCertificados", requestBody, Nothing, False)
        Dim res As New List(Of RetencionCertificados)
        If apiResp.Resultado = ApiEstado.OK Then
            res = JsonConvert.DeserializeObject(Of List(Of RetencionCertificados))(apiResp.ObjetoRes.ToString())
        End If
        Return (apiResp, res)
    End Function


    ''' <summary>
    ''' Calls the same endpoint as GetRetencionesCertificados, adding Municipio and Tabla, but
    ''' returns only the ApiResponse. The caller reads ObjetoRes itself.
    ''' </summary>
    Public Shared Function GetRetencionesCertificadosProc(TipoImpuesto As Integer, FechaDesde As String, FechaHasta As String, TerDesde As String, TerHasta As String, SinEmail As Boolean, ConEmail As Boolean, Aplica As Integer, Optional municipio As String = Nothing, Optional tabla As String = Nothing) As ApiResponse
        Dim requestBody = New With {Key .TipoImpuesto = TipoImpuesto, Key .FechaDesde = FechaDesde, Key .FechaHasta = FechaHasta, Key .TerDesde = TerDesde, Key .TerHasta = TerHasta, Key .SinEmail = SinEmail, Key .ConEmail = ConEmail, Key .Aplica = Aplica, Key .Municipio = municipio, Key .Tabla = tabla}
        Dim apiResp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetRetencionesCertificados", requestBody, Nothing, False)

        If apiResp.Resultado = ApiEstado.OK Then

        End If
        Return apiResp
    End Function

    ''' <summary>
    ''' NitDesde and NitHasta are Decimal, with 0 as the default for both. EsTerceroEstab is sent
    ''' whether or not it is set.
    ''' </summary>
    Public Shared Function GetSaldosTercerosCuenta(CuentaDesde As String, CuentaHasta As String, MesInicio As Integer, MesFin As Integer, Optional NitDesde As Decimal = 0, Optional NitHasta As Decimal = 0, Optional Oficina As Integer = 0, Optional EsTerceroEstab As Boolean = False) As (ApiResponse, List(Of SaldosTerceros))
        Dim requestBody As New With {Key .CuentaDesde = CuentaDesde, Key .CuentaHasta = CuentaHasta, Key .MesInicio = MesInicio, Key .MesFin = MesFin, Key .NitDesde = NitDesde, Key .NitHasta = NitHasta, Key .Oficina = Oficina, Key .EsTerceroEstab = EsTerceroEstab}
        Dim apiResp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetTercerosSaldosCuenta", requestBody, Nothing, False)
        Dim res As New List(Of SaldosTerceros)
        If apiResp.Resultado = ApiEstado.OK Then
            res = JsonConvert.DeserializeObject(Of List(Of SaldosTerceros))(apiResp.ObjetoRes.ToString())
        End If
        Return (apiResp, res)
    End Function

    Public Shared Function GetComprobanteTipoNumSiguiente(TipoComp As String) As (ApiResponse, Integer)
        Dim requestBody As New With {Key .TipoComp = TipoComp}
        Dim apiResp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetComprobanteTipoNumSiguiente", requestBody, Nothing, False)
        ' Integer = Nothing is 0, so a failed call returns 0 as the next number; check the
        ' ApiResponse before using it.
        Dim res As Integer = Nothing
        If apiResp.Resultado = ApiEstado.OK Then
            res = JsonConvert.DeserializeObject(Of Integer)(apiResp.ObjetoRes.ToString())
        End If
        Return (apiResp, res)
    End Function


    ''' <summary>
    ''' Posts the DatosCambioCuenta object as is. Only the response status is returned, with no data
    ''' read back.
    ''' </summary>
    Public Shared Function AplicarCambioCuenta(cambio As DatosCambioCuenta) As ApiResponse
        Dim apiResp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/AplicarCambioCuenta", cambio, Nothing, False)
        Return apiResp
    End Function

    Public Shared Function GetFechaUltimoDocumento() As (ApiResponse, Date)
        ' The endpoint takes no parameters, so the body is the text of an empty JSON object rather
        ' than an anonymous object.
        Dim body = "{}"
        Dim apiResp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetFechaUltimoDocumento", body, Nothing, False)

        ' Date = Nothing is Date.MinValue, which the caller gets when the call fails or no date
        ' comes back.
        Dim res As Date = Nothing
        If apiResp.Resultado = ApiEstado.OK AndAlso Not IsNothing(apiResp.ObjetoRes) Then
            ' CDate converts ObjetoRes directly, without a JSON step. A value that cannot be
            ' turned into a date raises an InvalidCastException.
            res = CDate(apiResp.ObjetoRes)
        End If
        Return (apiResp, res)
    End Function

    Public Shared Function GuardarCuentaContable(cuentaActual As PlanDeCuentas) As ApiResponse
        Dim apiResp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetCuentaContable", cuentaActual, Nothing, False)
        Return apiResp
    End Function

    ''' <summary>
    ''' Has the same three outcomes as GetControlPersonalizadoPorCodigo: the voucher, Nothing when
    ''' the service finds none, or a new empty Comprobante when the call fails.
    ''' </summary>
    Public Shared Function GetComprobantePorCodigo(tipoComprobante As String, idComprobante As Integer) As (ApiResponse, Comprobante)
        Dim requestBody = New With {Key .TipoComprobante = tipoComprobante, Key .IdComprobante = idComprobante}
        Dim apiResp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetComprobantePorCodigo", requestBody, Nothing, False)
        Dim res As New Comprobante
        If apiResp.Resultado = ApiEstado.OK Then
            If Not IsNothing(apiResp.ObjetoRes) Then
                res = JsonConvert.DeserializeObject(Of Comprobante)(apiResp.ObjetoRes.ToString())
            Else
                res = Nothing
            End If
        End If
        Return (apiResp, res)
    End Function


    Public Shared Function GetComprobanteResDianPorCodigo(SecuencialComprobante As Integer, SecuencialResolucion As Integer) As (ApiResponse, ComprobantesResDian)
        ' SecuencialResolucion goes out under the key Secuencial and SecuencialComprobante under
        ' Comprobante.
        Dim requestBody = New With {Key .Comprobante = SecuencialComprobante, Key .Secuencial = SecuencialResolucion}
        Dim apiResp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetComprobanteResDianPorCodigo", requestBody, Nothing, False)
        Dim res As New ComprobantesResDian
        If apiResp.Resultado = ApiEstado.OK Then
            If Not IsNothing(apiResp.ObjetoRes) Then
                res = JsonConvert.DeserializeObject(Of ComprobantesResDian)(apiResp.ObjetoRes.ToString())
            Else
                res = Nothing
            End If
        End If
        Return (apiResp, res)
    End Function

    ''' <summary>
    ''' The voucher of an uploaded offline sale, by its sale code and internal number; Nothing when
    ''' the call fails or finds none.
    ''' </summary>
    Public Shared Function ComprobantesGetByCodigoYSecVenta(codVenta As Integer, numeroInterno As Integer) As (ApiResponse, Comprobante)
        Dim requestBody = New With {Key .CodVenta = codVenta, Key .NumeroInterno = numeroInterno}
        Dim apiResp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/ComprobantesGetByCodigoYSecVenta", requestBody, Nothing, False)
        ' Starts as Nothing, so unlike GetComprobantePorCodigo a failed call gives Nothing rather
        ' than an empty Comprobante.
        Dim res As Comprobante = Nothing
        If apiResp.Resultado = ApiEstado.OK AndAlso Not IsNothing(apiResp.ObjetoRes) Then
            res = JsonConvert.DeserializeObject(Of Comprobante)(apiResp.ObjetoRes.ToString())
        End If
        Return (apiResp, res)
    End Function

    ''' <summary>
    ''' The DIAN resolution of a voucher, by invoice type and voucher number; Nothing when the call
    ''' fails or finds none.
    ''' </summary>
    Public Shared Function ComprobantesDianGetByCodigoAndSecComprobante(tipoFactura As Integer, secComprobante As Integer) As (ApiResponse, ComprobantesResDian)
        Dim requestBody = New With {Key .TipoFactura = tipoFactura, Key .SecComprobante = secComprobante}
        Dim apiResp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/ComprobantesDianGetByCodigoAndSecComprobante", requestBody, Nothing, False)
        ' Both a failed call and an OK call with null data leave this as Nothing.
        Dim res As ComprobantesResDian = Nothing
        If apiResp.Resultado = ApiEstado.OK AndAlso Not IsNothing(apiResp.ObjetoRes) Then
            res = JsonConvert.DeserializeObject(Of ComprobantesResDian)(apiResp.ObjetoRes.ToString())
        End If
        Return (apiResp, res)
    End Function

    ''' <summary>
    ''' Advances the DIAN resolution counter of the given document type and voucher number.
    ''' </summary>
    Public Shared Function ComprobantesDianUpdateByKey(tipoDocumento As String, secComprobante As Integer) As ApiResponse
        ' The document type is a string here, while the lookup above takes an integer tipoFactura.
        Dim requestBody = New With {Key .TipoDocumento = tipoDocumento, Key .SecComprobante = secComprobante}
        ' Returns the service response directly; there is no data to read back.
        Return Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/ComprobantesDianUpdateByKey", requestBody, Nothing, False)
    End Function

    ''' <summary>
    ''' The whole Comprobante is posted, so the service receives every field the caller loaded, not
    ''' just a key. It returns a fixed success text or DetalleTexto, like the other delete methods.
    ''' </summary>
    Public Shared Function EliminarComprobante(comprobanteActual As Comprobante) As (ApiResponse, String)
        Dim apiResp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/EliminarComprobante", comprobanteActual, Nothing, False)
        Dim msg As String = ""
        If apiResp.Resultado = ApiEstado.OK Then
            msg = "Comprobante Eliminado Correctamente."
        Else
            msg = apiResp.DetalleTexto
        End If
        Return (apiResp, msg)
    End Function

    Public Shared Function GetBalanceGeneralMes(codNivel As Integer, codOficina As Integer, CuentaDesde As String, CuentaHasta As String, tipoBalance As String) As (ApiResponse, List(Of BalanceAcumulado))
        ' tipoBalance is sent with a lowercase key, unlike the PascalCase keys around it.
        Dim requestBody = New With {Key .Nivel = codNivel, Key .Oficina = codOficina, Key .CuentaDesde = CuentaDesde, Key .CuentaHasta = CuentaHasta, Key .tipoBalance = tipoBalance}
        Dim apiResp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetBalanceGeneralMes", requestBody, Nothing, False)
        Dim res As New List(Of BalanceAcumulado)
        If apiResp.Resultado = ApiEstado.OK Then
            res = JsonConvert.DeserializeObject(Of List(Of BalanceAcumulado))(apiResp.ObjetoRes.ToString())
        End If
        Return (apiResp, res)
    End Function

    ''' <summary>
    ''' Posts the DocumentoImg unchanged and returns only the response status.
    ''' </summary>
    Public Shared Function GuardarAdjunto(adjunto As DocumentoImg) As ApiResponse
        Dim apiResp = Api.ApiPOST("/Contabilidad/SetContabilidad.asmx/SetAdjunto", adjunto, Nothing, False)
        Return apiResp
    End Function

#End Region


    ''' <summary>
    ''' The only method here wrapped in Try/Catch, and it takes real Date values rather than date
    ''' strings.
    ''' </summary>
    Public Shared Function GetInformeResumenIva(feDesde As Date, feHasta As Date, ctaDesde As String, ctaHasta As String, codOficina As Integer) As (ApiResponse, List(Of InformeResumenIva))
        Dim requestBody As New With {Key .FechaDesde = feDesde, Key .FechaHasta = feHasta, Key .CuentaDesde = ctaDesde, Key .CuentaHasta = ctaHasta, Key .Oficina = codOficina}
        ' Created before the Try so the Catch always has a response object to mark, even when
        ' ApiPOST itself throws.
        Dim apiResp As New VelraRo.ApiResponse
        Dim res As New List(Of InformeResumenIva)

        Try
            apiResp = Api.ApiPOST("/Contabilidad/GetContabilidad.asmx/GetInformeResumenIva", requestBody, Nothing, False)
            If apiResp.Resultado = ApiEstado.OK Then
                Dim results As List(Of InformeResumenIva) = JsonConvert.DeserializeObject(Of List(Of InformeResumenIva))(apiResp.ObjetoRes.ToString())
                ' An OK call with zero rows keeps the empty list created above, unlike
                ' GetSaldosTercero and GetLibroDiario, which return Nothing.
                If results.Count > 0 Then
                    res = results
                End If
            End If
        Catch ex As Exception
            ' The Catch covers both the POST and the deserialization. It sets Estado and adds the
            ' exception message to Detalle, but leaves Resultado as it was.
            apiResp.Estado = "ERROR"
            apiResp.Detalle.Add("CATCH GetInformeResumenIva: " & ex.Message)
        End Try


        ' After an exception the caller still gets a tuple, with the list empty and the error
        ' noted in the response.
        Return (apiResp, res)
    End Function

End Class
