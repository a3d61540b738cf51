' Loads an accounting income voucher into the form and adapts the movement-entry fields to the
' ledger account the user selects. CargarDocumento rejects documents from another office, then
' fills the header controls, the history button, the movements grid and the save, void and recover
' buttons from DocumentoActual. ValidarCuentaMovimiento reads the account in txbCuenta and enables
' or disables the asset, cost center, custom control, concept, base, third-party, document and
' debit/credit fields, fetching lookup lists from ApiContabilidad and ApiFacturacion on background
' tasks. Both methods share form state: DocumentoActual, MovimientoActual and EditandoMovimiento.
Partial Public Class frmComprobanteIngreso
    Inherits System.Windows.Controls.UserControl


    Public Async Sub CargarDocumento(documento As Documento)
        ' The office check runs before DocumentoActual is assigned, so a rejected document leaves
        ' whatever document was loaded before untouched on screen.
        If documento.Oficina <> Parametros.OficinaIngreso.Codigo Then
            AlbeNor.PeldenixMensaje.Mostrar("El documento seleccionado tiene una oficina diferente a la de la sesion", "Accion Invalida",
                                                Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
            Exit Sub
        End If
        Me.DocumentoActual = documento
        ' A Secuencial above zero marks a saved document, whose type and number are shown and then
        ' locked so they cannot be edited.
        If documento.Secuencial > 0 Then

            txbTipo.ValordelControl = DocumentoActual.CompCodigoConTipo
            txbNumero.ValordelControl = DocumentoActual.NumeroDocumento
            txbCentrodeCostoDocumento.ValordelControl = CStr(DocumentoActual.CentroCostoPredeterminado)
            dtpFechaDocumento.ValordelControl = DocumentoActual.FechaDocumento
            txbTipo.IsEnabled = False
            txbNumero.IsEnabled = False
        Else
            ' An unsaved document pulls copy data only when it has a type code and is flagged as a
            ' copy; otherwise its header fields keep their current values.
            If Not String.IsNullOrWhiteSpace(DocumentoActual.CompCodigoConTipo) And DocumentoActual.EsCopia Then
                Await CargaCopia()
            End If
        End If

        ' The history is requested even for an unsaved document with Secuencial 0. The button is
        ' shown only for two or more entries, so a single returned entry collapses it and is not
        ' stored in ListaDocumentosANT.
        Dim lista = Await GetListaModificacionesANT(DocumentoActual.Secuencial)
        If lista.Count > 1 Then
            DocumentoActual.ListaDocumentosANT = lista
            btnHistorico.Visibility = Visibility.Visible
        Else
            btnHistorico.Visibility = Visibility.Collapsed
        End If

        txbTerceroDocumento.SetValorConAuxiliar(CStr(DocumentoActual.Tercero), CStr(DocumentoActual.TerceroEstablecimiento))
        txbDetalleDocumento.ValordelControl = DocumentoActual.Detalle
        txbObservaciones.ValordelControl = DocumentoActual.Comentario
        gridMovimientos.Datos = DocumentoActual.Movimientos

        ' The movement entry form is reset after the grid is bound, so no movement from a previous
        ' document stays in the input fields.
        LimpiarFormularioMovimientos()
        dtpFechaDocumento.Enfocar()

        ' A voided document cannot be saved or voided again. Its recover button is hidden first
        ' and shown again only when the document is not a closing document.
        If DocumentoActual.Anulado Then
            lbInfo.Text = "ANULADO"
            cardInfo.Visibility = Visibility.Visible
            btnRecuperar.Visibility = Visibility.Collapsed
            btnAnular.IsEnabled = False
            btnGuardar.IsEnabled = False
            If Not DocumentoActual.EsdeCierre Then
                btnRecuperar.Visibility = Visibility.Visible
            End If

        Else
            lbInfo.Text = ""
            cardInfo.Visibility = Visibility.Collapsed
            ' For active documents the buttons follow the user's PuedeAnular and PuedeModificar
            ' permissions, but closing documents can never be saved.
            btnAnular.IsEnabled = Me.PuedeAnular
            btnRecuperar.Visibility = Visibility.Collapsed
            If Not DocumentoActual.EsdeCierre Then
                btnGuardar.IsEnabled = Me.PuedeModificar
            Else
                btnGuardar.IsEnabled = False
            End If
        End If
        ' The date and third party are enabled only for saved documents; for new ones these
        ' controls keep their previous state.
        If DocumentoActual.Secuencial > 0 Then
            dtpFechaDocumento.IsEnabled = Me.PuedeCambiarFechaComp
            txbTerceroDocumento.IsEnabled = True
        End If
        btnDigitalizar.Visibility = Visibility.Visible
    End Sub


    ''' <summary>
    ''' The function returns True on every path, so its result does not reject an account. With no
    ''' account selected it returns before any field is changed.
    ''' </summary>
    Private Async Function ValidarCuentaMovimiento() As Task(Of Boolean)
        Dim cuenta = DirectCast(txbCuenta.ItemSeleccionado, PlanDeCuentas)
        If IsNothing(cuenta) Then
            Return True
        End If
        'ACTIVOS--------SOLO E / SE DEBERA ELIGIR EL ACTIVO
        If Await CargarActivosEnCuentas(cuenta.Codigo) Then
            'SI TIENE ACTIVO---SE BUSCA Y SE CARGA AUTOMATICAMENTE
            txbActivo.IsEnabled = True
        Else
            txbActivo.IsEnabled = False
        End If

        'CENTRO DE COSTO---SE DEBERA ELEGIR
        If cuenta.ManejaCentroCostos Then
            txbCentrodeCostoMovimiento.IsEnabled = True
        Else
            txbCentrodeCostoMovimiento.IsEnabled = False
        End If

        'CONROL PERSONALIZADO---SE DEBERA ELEGIR EN BASE A LO SELECIONADO EN CONTROL
        If cuenta.UtilizaCP Then
            txbControlP.IsEnabled = True
            ' Only the first grouping returned for the account's plan is used: its name becomes
            ' the field label and its code selects the value list. A failed call leaves the
            ' previous list in place.
            Dim cpt = Await Task.Run(Function() ApiContabilidad.GetControlPersonalizadoTipo(0, cuenta.CodPlan))
            If cpt.Item1.Resultado = ApiEstado.OK AndAlso cpt.Item2.Count > 0 Then
                Dim agrupacion = cpt.Item2.First
                txbControlP.TextoLabel = agrupacion.NomDatoSolicitado & ":"
                Dim cp = Await Task.Run(Function() ApiContabilidad.GetControlPersonalizado(0, cuenta.CodPlan, agrupacion.CodAgrupacion))
                If cp.Item1.Resultado = ApiEstado.OK Then
                    txbControlP.ListaDatos = cp.Item2
                End If
            End If
        Else
            txbControlP.IsEnabled = False
        End If

        'CONCEPTOS---NO SE PUEDE MODIFICAR 
        txbConcepto.IsEnabled = False
        txbBase.IsEnabled = False
        txbTerceroMovimiento.IsEnabled = True


        'RETENCIONES---SE DEBE ELGIR EL CONCEPTO / SE DBERA ELEGIR LA BASE / SE DEBE CALCULAR EL VALOR
        If cuenta.TerCuenta = "R" Then
            Dim ColConcepto = If(True,
                             New ListaColumnaGrilla From {
                                   New ColumnaGrilla() With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto,
                                                        .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
                                 New ColumnaGrilla() With {.Dato = "NombreConcepto", .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True,
                                                                   .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left}}, Nothing)
            txbConcepto.ColumnasBusqueda = ColConcepto
            Dim Conceptos = Await Task.Run(Function() ApiContabilidad.GetConceptosRetencion(0, 0, NomTipoRet:="IR"))
            If Conceptos.Item1.Resultado = ApiEstado.OK Then
                txbConcepto.ListaDatos = Conceptos.Item2
            End If
            txbConcepto.IsEnabled = True
            txbConcepto.TextoLabel = "Retencion:"
            txbConcepto.PropiedadValor = "Codigo"
            txbConcepto.PropiedadMostrar = "NombreConcepto"
            txbBase.IsEnabled = True
            'IVA---SE DEBE ELEGIR EL CONCEPTO / SE DEBE ELGIR LA BASE / SE CALCULA EL VALOR
        ElseIf cuenta.TerCuenta = "I" Or cuenta.TerCuenta = "C" Then

            Dim ColIva = If(True,
                             New ListaColumnaGrilla From {
                                 New ColumnaGrilla() With {.Dato = "CodIva", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto,
                                                           .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
                               New ColumnaGrilla() With {.Dato = "NomIva", .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True,
                                                                   .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left}}, Nothing)
            txbConcepto.ColumnasBusqueda = ColIva
            Dim respuestaIva = Await Task.Run(Function() ApiFacturacion.GetIvaTipo(0, True))
            If respuestaIva.Item1.Resultado = ApiEstado.OK Then
                Dim IvasCuenta As List(Of IvaTipo)
                ' VAT types are filtered by TipoLinea equal to the account's TerCuenta, so an "I"
                ' account and a "C" account each get only their own line type.
                IvasCuenta = (From _a In respuestaIva.Item2 Where _a.TipoLinea = cuenta.TerCuenta).ToList
                txbConcepto.ListaDatos = IvasCuenta
            End If
            txbConcepto.IsEnabled = True
            txbConcepto.TextoLabel = "Tipo Iva:"
            txbConcepto.PropiedadValor = "CodIva"
            txbConcepto.PropiedadMostrar = "NomIva"
            txbBase.IsEnabled = True
        Else
            ' For TerCuenta "N" the movement's third party is cleared and locked; other unlisted
            ' codes leave it enabled.
            If cuenta.TerCuenta = "N" Then
                txbTerceroMovimiento.ValordelControl = Nothing
                txbTerceroMovimiento.IsEnabled = False
            End If
        End If

        'SE DEBE ELIJIR EL DOCUMENTO
        If cuenta.Detalla <> "N" Then
            txbDocumento.IsEnabled = True
            txbDocumento.SoloLectura = False
        Else
            txbDocumento.IsEnabled = False
            txbDocumento.SoloLectura = True
            If EditandoMovimiento Then
                If Not IsNothing(MovimientoActual) Then
                    MovimientoActual.NumeroFactura = Nothing
                    MovimientoActual.Cuota = Nothing
                    MovimientoActual.FechaVencimiento = Nothing
                End If


            End If
        End If
        'CUENTA----NO SE DEBE DETALLAR---PERMITE NAT----SE DEBE ELEGIR EL DB o CR y el valor
        'CUENTA----NO SE DEBE DETALLAR---NO PERMITE NAT----EL DEBE ES IGUAL A EL VALOR ; EL CREDITO ES IGUAL AL VALOR
        If Not cuenta.PermiteMovtoCNat Then
            txbDC.IsEnabled = False
        Else
            txbDC.IsEnabled = True
        End If
        'CUENTA---SE DEBE CARGAR LOS CENTROS DE COSTOS ASIGNADOS AL USUARIO A LA CUENTA SELECCIONADA
        'NO SE REALIZA AQUI,SI NO CUANDO SE COMBIA DE TIPO DE DOCUMENTO

        If Not EditandoMovimiento Then
            If String.IsNullOrWhiteSpace(txbDC.ValordelControl) Then
                If Not cuenta.NaturalezaCuenta Then
                    txbDC.ValordelControl = "C"
                Else
                    txbDC.ValordelControl = "D"
                End If
            End If
        End If

        Return True
    End Function


End Class
