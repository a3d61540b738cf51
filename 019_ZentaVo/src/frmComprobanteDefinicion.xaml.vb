' Edits voucher definitions (Comprobante) for the accounting or billing module. On first load the
' form fills its lookups one after another: voucher types, offices, existing vouchers, cost
' centers and accounts. A voucher can be loaded from the search dialog, by typing its type and
' number, or from the F5 picker, and SetComprobante then pushes it into the controls. The print,
' logo, billing, DIAN-resolution and account dialogs each work on ComprobanteActual and hand back
' the object that replaces it. GetComprobante copies the controls back before BtnGuardar sends the
' voucher to ApiContabilidad, and the form reloads its lists when Observable raises events,
' including the ones it raises itself after a save or delete.
Imports System.Windows
Imports VelraRo
Imports ElreNor
Imports AlbeNor

''' <summary>
''' Implements IObserver so Observable can push reload events; the form is attached only at the end
''' of a successful first load.
''' </summary>
Public Class frmComprobanteDefinicion
    Implements VelraRo.IObserver
    ''' <summary>
    ''' Determina si el modulo que llama el formulario es de facturacion o de contabilidad.
    ''' </summary>
    ''' <returns></returns>
    Public Property ModoFacturacion As Boolean = False

    ''' <summary>
    ''' The voucher being edited. It is replaced as a whole by search results, lookups and
    ''' sub-dialog results. Codigo &gt; 0 marks a voucher that already exists, which gates delete,
    ''' the modify permission check and which user/date stamps are written.
    ''' </summary>
    Dim ComprobanteActual As New Comprobante
    ''' <summary>
    ''' Resolutions of the current voucher, loaded from the server or edited in the DIAN dialog. The
    ''' first entry with Vigente = True is shown in the labels and copied into the voucher's
    ''' resolution fields on save.
    ''' </summary>
    Dim listaResoluciones As New List(Of ComprobantesResDian)
    ''' <summary>
    ''' Data source for the BtnBuscar search grid. CargarComprobantes refreshes it on load and on
    ''' ActualizarComprobantes events.
    ''' </summary>
    Dim listaComprobantes As New List(Of Comprobante)
    ''' <summary>
    ''' Feeds txbCentroCosto's lookup list.
    ''' </summary>
    Dim listaCentrosCosto As New List(Of CentroCosto)
    ''' <summary>
    ''' Passed to the account dialog opened by btnEditarCuentaRecibosEgresos.
    ''' </summary>
    Dim listaCuentasContables As New List(Of PlanDeCuentas)

    ''' <summary>
    ''' The permission flags default to True. PuedeGuardar and PuedeEliminar set the buttons'
    ''' enabled state in Transacciones; PuedeModificar is checked only when saving a voucher whose
    ''' Codigo &gt; 0.
    ''' </summary>
    <PermisoSistema(2037)> Dim PuedeGuardar As Boolean = True
    <PermisoSistema(2038)> Dim PuedeModificar As Boolean = True
    <PermisoSistema(2039)> Dim PuedeEliminar As Boolean = True
    <PermisoSistema(2040)> Dim PuedeImprimir As Boolean = True

    ''' <summary>
    ''' Makes UserControl_Loaded initialize only once. It is set only at the end of a successful
    ''' load, so after an exception a later Loaded event runs the whole sequence again.
    ''' </summary>
    Dim cargoForm As Boolean = False
    ''' <summary>
    ''' True while the F5 lookup in TxbNumeroComprobante_PresionaTecla runs. Leaving the number
    ''' field during that time then does not start a second lookup with its "modify?" prompt.
    ''' </summary>
    Dim ConsultandoTipoComprobantes As Boolean = False

    ''' <summary>
    ''' Called once, after the initial loads in UserControl_Loaded.
    ''' </summary>
    Private Sub Transacciones()
        btnGuardar.IsEnabled = PuedeGuardar
        btnEliminar.IsEnabled = PuedeEliminar
    End Sub

    ''' <summary>
    ''' Shows every field of ComprobanteActual in the controls. The values are read from the field,
    ''' not from the argument; callers pass that same object. Resolutions must already be in
    ''' listaResoluciones (CargarComprobanteResDian runs first) for the resolution labels to be
    ''' right.
    ''' </summary>
    Private Sub SetComprobante(CompActual As Comprobante)
        CompActual = ComprobanteActual
        txbTipoComprobante.ValordelControl = ComprobanteActual.TipoComprobante
        txbOficinaCom.ValordelControl = ComprobanteActual.Oficina
        txbNumeroComprobante.ValordelControl = ComprobanteActual.IdComprobante
        txbNombreComprobante.ValordelControl = ComprobanteActual.DescripcionComprobante
        txbTituloImprimir.ValordelControl = ComprobanteActual.Titulo

        txbNumInicial.ValordelControl = ComprobanteActual.NumeroInicial
        txbNumeracionActual.ValordelControl = ComprobanteActual.NumeroSiguiente
        txbNumeracionAutomatica.ValordelControl = ComprobanteActual.NumeroAutomatica
        txbNumeroItems.ValordelControl = ComprobanteActual.NumeroItems
        txbNumeroCopias.ValordelControl = ComprobanteActual.NumeroCopias

        txbRequiereTercero.ValordelControl = ComprobanteActual.RequiereTercero
        txbRequiereComentario.ValordelControl = ComprobanteActual.RequiereComentario

        cbxEstadoComprobante.ValordelControl = ComprobanteActual.Estado

        chxPermiteMovTercero.IsChecked = ComprobanteActual.AceptaOtrosTerceros
        chxEsDevolucionElectronia.IsChecked = ComprobanteActual.EsDevolucionElectronica

        txbCentroCosto.ValordelControl = ComprobanteActual.CentroCosto

        ' Refreshes the summary labels for the settings that are edited in sub-dialogs, so they
        ' match the loaded voucher.
        MostrarDatosFacturacion()
        MostrarDatosImpresion()
        MostrarDatosLogos()
        MostrarDatosCuenta()

        ' Attaches the loaded resolutions to the voucher and shows the first one with Vigente =
        ' True. If several are vigente, index 0 wins. With an empty list the labels keep whatever
        ' they showed before, which after Limpiar is "...".
        If IsNothing(listaResoluciones) = False Then
            If listaResoluciones.Count > 0 Then
                ComprobanteActual.ListaComprobanteResDian = listaResoluciones

                Dim resolucionActual = listaResoluciones.Where(Function(a) a.Vigente = True).ToList

                If resolucionActual.Count > 0 Then
                    lbNumeroResolucion.Text = resolucionActual(0).Resolucion
                    lbFechaResolucion.Text = resolucionActual(0).FechaResolucion.ToShortDateString
                    lbFechaVenceResolucion.Text = resolucionActual(0).FechaVence.ToShortDateString
                    lbRangoResolucion.Text = "Desde: " & resolucionActual(0).NumeroDesde & "  Hasta: " & resolucionActual(0).NumeroHasta
                Else
                    lbNumeroResolucion.Text = "..."
                    lbFechaResolucion.Text = "..."
                    lbFechaVenceResolucion.Text = "..."
                    lbRangoResolucion.Text = "..."
                End If
            End If
        End If

        lbCreadoPor.Text = ComprobanteActual.UsuarioCrea
        lbModificadoPor.Text = ComprobanteActual.UsuarioModifica
    End Sub

    ''' <summary>
    ''' Writes the control values into the same ComprobanteActual instance and returns it, so the
    ''' saved object is the form's field. Each TryParse target is a property passed ByRef, so VB
    ''' copies the result back. On failure that result is 0; for example "300" overflows Byte, so
    ''' IdComprobante becomes 0.
    ''' </summary>
    Private Function GetComprobante() As Comprobante
        ComprobanteActual.TipoComprobante = txbTipoComprobante.ValordelControl
        Byte.TryParse(txbNumeroComprobante.ValordelControl, ComprobanteActual.IdComprobante)
        Byte.TryParse(txbOficinaCom.ValordelControl, ComprobanteActual.Oficina)
        ComprobanteActual.DescripcionComprobante = txbNombreComprobante.ValordelControl

        Int32.TryParse(txbNumInicial.ValordelControl, ComprobanteActual.NumeroInicial)
        Int32.TryParse(txbNumeracionActual.ValordelControl, ComprobanteActual.NumeroSiguiente)
        ComprobanteActual.NumeroAutomatica = txbNumeracionAutomatica.ValordelControl
        Int16.TryParse(txbNumeroItems.ValordelControl, ComprobanteActual.NumeroItems)
        Byte.TryParse(txbNumeroCopias.ValordelControl, ComprobanteActual.NumeroCopias)
        ComprobanteActual.Titulo = txbTituloImprimir.ValordelControl


        ComprobanteActual.RequiereComentario = txbRequiereComentario.ValordelControl
        ComprobanteActual.RequiereTercero = txbRequiereTercero.ValordelControl

        ComprobanteActual.AceptaOtrosTerceros = chxPermiteMovTercero.IsChecked

        ComprobanteActual.ManejoNIIF = 1
        ComprobanteActual.Estado = cbxEstadoComprobante.ValordelControl

        ComprobanteActual.EsDevolucionElectronica = chxEsDevolucionElectronia.IsChecked

        Int32.TryParse(txbCentroCosto.ValordelControl, ComprobanteActual.CentroCosto)

        ' A new voucher comes from New Comprobante with Codigo 0 and gets creation stamps. A
        ' loaded one (Codigo > 0) gets modification stamps with the logged-in user and the current
        ' time.
        If ComprobanteActual.Codigo > 0 Then
            ComprobanteActual.UsuarioModifica = Parametros.UsuarioIngreso.Login
            ComprobanteActual.FechaModifica = Date.Now
        Else
            ComprobanteActual.UsuarioCrea = Parametros.UsuarioIngreso.Login
            ComprobanteActual.FechaCrea = Date.Now
        End If


        ' Copies the first vigente resolution into the voucher's flat resolution fields. When none
        ' is vigente, those fields keep the values they already had.
        If IsNothing(listaResoluciones) = False Then
            If listaResoluciones.Count > 0 Then
                ComprobanteActual.ListaComprobanteResDian = listaResoluciones

                ' Solo manda la resolucion actual
                Dim resolucionActual = listaResoluciones.Where(Function(a) a.Vigente = True).ToList

                If resolucionActual.Count > 0 Then
                    ComprobanteActual.Resolucion = resolucionActual(0).Resolucion
                    ComprobanteActual.FechaResolucion = resolucionActual(0).FechaResolucion
                    ComprobanteActual.Prefijo = resolucionActual(0).Prefijo
                    ComprobanteActual.NumeroDesde = resolucionActual(0).NumeroDesde
                    ComprobanteActual.NumeroHasta = resolucionActual(0).NumeroHasta
                End If
            End If
        End If

        Return ComprobanteActual
    End Function

    ''' <summary>
    ''' Button icons are relative pack URIs into the AlbeNor assembly's resources.
    ''' </summary>
    Private Sub CargarImagenesBotones()
        imgBtnLimpiar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnBuscar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        imgBtnGuardar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        imgBtnEliminar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

        imgBtnTiposComprobantes.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/TipoComp_32x32.png", UriKind.Relative))

        imgMargenes.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Margins_96x96.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Reads the selected voucher type and copies its NumeroFormato into ComprobanteActual.
    ''' MostrarDatosCuenta and the save check both rely on that value. The DV type shows the
    ''' electronic-return checkbox. The resolution panel is enabled on every path, including when no
    ''' type is selected.
    ''' </summary>
    Private Sub HabilitarTabs()
        Dim tipoSelec = txbTipoComprobante.ItemSeleccionado

        If IsNothing(tipoSelec) = False Then
            Dim tipoComp As ComprobanteTipo = tipoSelec

            ComprobanteActual.NumeroFormato = tipoComp.NumeroFormato
            MostrarDatosCuenta()

            ' Si es factura o recibos Tipo 6 = formato factura 21 = Recibos de caja y bancaria
            If (tipoComp.NumeroFormato = 6) Or (tipoComp.NumeroFormato = 21) Then
                pnlFacturacion.IsEnabled = True
            Else
                pnlFacturacion.IsEnabled = False
            End If

            If tipoComp.Codigo = "DV" Then
                chxEsDevolucionElectronia.Visibility = Visibility.Visible
            Else
                chxEsDevolucionElectronia.Visibility = Visibility.Collapsed
            End If
        Else
            pnlFacturacion.IsEnabled = False
        End If

        pnlResolucion.IsEnabled = True
    End Sub

    ''' <summary>
    ''' Default margins of 50 each. MostrarDatosImpresion divides by 100, so each shows as "0.5 cm",
    ''' matching the "0.50" labels Limpiar writes.
    ''' </summary>
    Private Sub SetMargenesPorDefecto()
        ComprobanteActual.MargenIzquierdo = 50
        ComprobanteActual.MargenSuperior = 50
        ComprobanteActual.MargenDerecho = 50
        ComprobanteActual.MargenInferior = 50
    End Sub

    ''' <summary>
    ''' Returns the form to a blank new voucher. It sets the same numbering defaults as the first
    ''' load, unlocks the key fields (type, office, number) and swaps in a fresh ComprobanteActual
    ''' and listaResoluciones. HabilitarTabs runs last: with the type empty it disables billing but
    ''' re-enables pnlResolucion, overriding the earlier IsEnabled = False.
    ''' </summary>
    Private Sub Limpiar()
        Try
            txbNumInicial.ValordelControl = 1
            txbNumeracionActual.ValordelControl = 1
            txbNumeracionAutomatica.ValordelControl = True
            txbNumeroItems.ValordelControl = 1000
            txbNumeroCopias.ValordelControl = 1
            txbRequiereTercero.ValordelControl = True

            cbxEstadoComprobante.ValordelControl = "V"
            chxEsDevolucionElectronia.IsChecked = False
            chxEsDevolucionElectronia.Visibility = Visibility.Collapsed
            ' Only Limpiar disables this button; MostrarDatosCuenta can only enable it.
            btnEditarCuentaRecibosEgresos.IsEnabled = False

            lbTamañoPagina.Text = "..."
            lbMargenIzquierdo.Text = "0.50"
            lbMargenDerecho.Text = "0.50"
            lbMargenSuperior.Text = "0.50"
            lbMargenInferior.Text = "0.50"

            lbFormatoImpresion.Text = "..."

            lbCambiaCuenta.Text = "No"
            lbCambiaTercero.Text = "No"
            lbCuentaPredeterminada.Text = "..."

            txbTipoComprobante.ValordelControl = ""
            txbTipoComprobante.SoloLectura = False
            txbOficinaCom.SoloLectura = False
            txbNumeroComprobante.SoloLectura = False

            ' The office is left empty here. TxbOficinaCom_SaleControl fills in the login office
            ' when the field is left blank.
            txbOficinaCom.ValordelControl = Nothing
            txbNumeroComprobante.ValordelControl = Nothing

            txbNombreComprobante.ValordelControl = Nothing
            txbTituloImprimir.ValordelControl = Nothing

            txbRequiereComentario.ValordelControl = True

            chxPermiteMovTercero.IsChecked = False
            txbCentroCosto.ValordelControl = Nothing


            lbFormaPagoPredefinida.Text = "..."
            lbClientePredefinido.Text = "..."
            lbMsjAvisoLegal.Text = "..."
            lbRellenarConCeros.Text = "..."
            lbRedondeaIva.Text = "..."
            lbMuestraTotalItems.Text = "..."
            lbFuente.Text = "..."
            lbFuenteTamaño.Text = "..."
            pnlFacturacion.IsEnabled = False

            pnlResolucion.IsEnabled = False
            lbNumeroResolucion.Text = "..."
            lbFechaResolucion.Text = "..."
            lbFechaVenceResolucion.Text = "..."
            lbRangoResolucion.Text = "..."

            lbMsjDocumento.Text = "..."
            lbImprimeLogoEmpresa.Text = "Si"
            lbUsaLogoDerecha.Text = "No"
            lbUsaLogoEncabezado.Text = "No"
            lbUsaMarcaAgua.Text = "No"


            ' New instances, so later sub-dialogs and GetComprobante start from a voucher with
            ' Codigo 0 and no resolutions.
            ComprobanteActual = New Comprobante
            listaResoluciones = New List(Of ComprobantesResDian)

            SetMargenesPorDefecto()
            txbTipoComprobante.Enfocar()

            HabilitarTabs()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    ''' <summary>
    ''' Deletes only a voucher that exists (Codigo &gt; 0); for a new voucher the click does
    ''' nothing. The API call runs on the UI thread, unlike save, which uses Task.Run. The form is
    ''' cleared whether the delete succeeds or fails.
    ''' </summary>
    Private Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)
        If ComprobanteActual.Codigo > 0 Then
            PeldenixCargando.SetCargando(Me, "Eliminando Comprobante...")

            Dim Resultado = ApiContabilidad.EliminarComprobante(ComprobanteActual)

            PeldenixCargando.RemoveCargando(Me)

            If Resultado.Item1.Resultado = ApiEstado.Ok Then
                PeldenixMensaje.Mostrar("Comprobante Eliminado Correctamente", "OK")
                Limpiar()

                ' The shared ApiContabilidad list is replaced before Notify. Every attached
                ' observer, this form included, then handles ActualizarComprobantes; here that
                ' reloads listaComprobantes.
                ApiContabilidad.ListaComprobantes = New List(Of Comprobante)
                Observable.Notify(TiposEventosObservables.ActualizarComprobantes)
            Else
                PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto(), "Error")
                Limpiar()
            End If
        End If
    End Sub

    Private Sub TxbTipoComprobante_SaleControl(sender As Object, e As EventArgs)
        HabilitarTabs()
    End Sub

    ''' <summary>
    ''' When the title is left blank, it takes the voucher name as its default.
    ''' </summary>
    Private Sub TxbTituloImprimir_SaleControl(sender As Object, e As EventArgs)
        Dim nombreComp As String = txbNombreComprobante.ValordelControl

        If String.IsNullOrWhiteSpace(txbTituloImprimir.ValordelControl) Then
            txbTituloImprimir.ValordelControl = nombreComp
        End If
    End Sub

    ''' <summary>
    ''' Enter on the last margin field moves focus to the save button.
    ''' </summary>
    Private Sub TxbMargenInferior_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Input.Key.Enter Then
            Helpers.EnfocarControlAsync(btnGuardar)
        End If
    End Sub

    ''' <summary>
    ''' IIf evaluates both branches and returns Object. The payment-form and client labels show the
    ''' code or "No"; for example, FormaPagoPredeterminada 3 shows "3" and 0 shows "No".
    ''' </summary>
    Private Sub MostrarDatosFacturacion()
        lbFormaPagoPredefinida.Text = IIf(ComprobanteActual.FormaPagoPredeterminada > 0, ComprobanteActual.FormaPagoPredeterminada, "No")
        lbClientePredefinido.Text = IIf(ComprobanteActual.TerceroPredeterminado > 0, ComprobanteActual.TerceroPredeterminado, "No")
        lbMsjAvisoLegal.Text = IIf(String.IsNullOrWhiteSpace(ComprobanteActual.MensajeLegal) = False, "Si", "No")
        lbRellenarConCeros.Text = IIf(ComprobanteActual.RellenaZeros, "Si", "No")
        lbRedondeaIva.Text = IIf(ComprobanteActual.RedondeaIVA, "Si", "No")
        lbMuestraTotalItems.Text = IIf(ComprobanteActual.MostrarTotalItemsFactura, "Si", "No")

        lbFuente.Text = ComprobanteActual.TipoFuenteReporte
        lbFuenteTamaño.Text = ComprobanteActual.TamañoFuenteReporte
    End Sub

    Private Sub MostrarDatosImpresion()
        lbFormatoImpresion.Text = IIf(ComprobanteActual.FacturaPos, "POS", "ESTANDAR")

        ' Only page sizes 1 to 3 have a name. Any other value leaves the label with its previous
        ' text.
        Select Case ComprobanteActual.TamañoPagina
            Case 1
                lbTamañoPagina.Text = "Carta"
            Case 2
                lbTamañoPagina.Text = "Oficio"
            Case 3
                lbTamañoPagina.Text = "Media Carta"
        End Select

        ' Margins are stored in hundredths and shown divided by 100 as Decimal. For example, 50
        ' becomes "0.5 cm" and 125 becomes "1.25 cm".
        lbMargenIzquierdo.Text = CType(ComprobanteActual.MargenIzquierdo / 100, Decimal) & " cm"
        lbMargenDerecho.Text = CType(ComprobanteActual.MargenDerecho / 100, Decimal) & " cm"
        lbMargenSuperior.Text = CType(ComprobanteActual.MargenSuperior / 100, Decimal) & " cm"
        lbMargenInferior.Text = CType(ComprobanteActual.MargenInferior / 100, Decimal) & " cm"

        lbMsjDocumento.Text = IIf((String.IsNullOrWhiteSpace(ComprobanteActual.Mensaje) = False), "Si", "No")
    End Sub

    Private Sub MostrarDatosLogos()
        lbImprimeLogoEmpresa.Text = IIf(ComprobanteActual.ImprimeLogo, "Si", "No")
        lbUsaLogoDerecha.Text = IIf(ComprobanteActual.UsaLogoD, "Si", "No")
        lbUsaLogoEncabezado.Text = IIf(ComprobanteActual.UsaLogoEncabezado, "Si", "No")
        lbUsaMarcaAgua.Text = IIf(ComprobanteActual.UsaMarcaAgua, "Si", "No")
    End Sub

    ''' <summary>
    ''' Same pattern as the logo, billing and account dialogs: pass the current voucher, and when
    ''' the window returns a non-Nothing result, replace ComprobanteActual with it and refresh only
    ''' that section's labels. A Nothing result leaves the form as it was.
    ''' </summary>
    Private Sub BtnEditarImpresion_Click(sender As Object, e As RoutedEventArgs)
        Dim frmImpresion As New frmComprobanteDefinicionImpresion With {
            .ComprobanteActual = ComprobanteActual
        }

        Dim res = PeldenixVentana.Mostrar(frmImpresion, "Configuracion Impresión", Me, 0, 0, False, False, 0, SizeToContent.Manual)

        If IsNothing(res) = False Then
            ComprobanteActual = res
            MostrarDatosImpresion()
        End If
    End Sub

    Private Sub BtnEditarLogos_Click(sender As Object, e As RoutedEventArgs)
        Dim frmLogos As New frmComprobanteDefinicionLogos With {
            .ComprobanteActual = ComprobanteActual
        }

        Dim res = PeldenixVentana.Mostrar(frmLogos, "Editar Logos y Marca Agua", Me, 0, 0, False, False, 0, SizeToContent.Manual)

        If IsNothing(res) = False Then
            ComprobanteActual = res
            MostrarDatosLogos()
        End If
    End Sub

    Private Sub BtnEditarFacturacion_Click(sender As Object, e As RoutedEventArgs)
        Dim frmFacturacion As New frmComprobanteDefinicionFacturacion With {
            .ComprobanteActual = ComprobanteActual
        }

        Dim res = PeldenixVentana.Mostrar(frmFacturacion, "Parametros de Facturacion", Me, 0, 0, False, False, 0, SizeToContent.Manual)

        If IsNothing(res) = False Then
            ComprobanteActual = res
            MostrarDatosFacturacion()
        End If
    End Sub

    ''' <summary>
    ''' Copies the selected type's format into the voucher before opening the dialog. The window's
    ''' return value is ignored; the resolution list is always read back from the dialog's
    ''' ListaResoluciones however it was closed. The list reaches the voucher's fields only later,
    ''' in GetComprobante.
    ''' </summary>
    Private Sub BtnEditarResolucion_Click(sender As Object, e As RoutedEventArgs)
        Dim tipoSelec As ComprobanteTipo = txbTipoComprobante.ItemSeleccionado

        If IsNothing(tipoSelec) = False Then
            ComprobanteActual.NumeroFormato = tipoSelec.NumeroFormato
        End If

        Dim frmResolucion As New frmComprobanteDefinicionDian With {
            .ComprobanteActual = ComprobanteActual,
            .ListaResoluciones = listaResoluciones
        }

        PeldenixVentana.Mostrar(frmResolucion, "Agregar y/o Modificar resolución de Facturación DIAN.", Me, 600, 800, False, False, 0, SizeToContent.Manual)

        listaResoluciones = frmResolucion.ListaResoluciones

        If IsNothing(listaResoluciones) = False Then
            If listaResoluciones.Count > 0 Then
                Dim resolucionActual = listaResoluciones.Where(Function(a) a.Vigente = True).ToList

                If resolucionActual.Count > 0 Then
                    lbNumeroResolucion.Text = resolucionActual(0).Resolucion
                    lbFechaResolucion.Text = resolucionActual(0).FechaResolucion.ToShortDateString
                    lbFechaVenceResolucion.Text = resolucionActual(0).FechaVence.ToShortDateString
                    lbRangoResolucion.Text = "Desde: " & resolucionActual(0).NumeroDesde & "  Hasta: " & resolucionActual(0).NumeroHasta
                Else
                    lbNumeroResolucion.Text = "..."
                    lbFechaResolucion.Text = "..."
                    lbFechaVenceResolucion.Text = "..."
                    lbRangoResolucion.Text = "..."
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaving the initial number blank or at zero resets it to 1.
    ''' </summary>
    Private Sub txbNumInicial_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbNumInicial.ValordelControl) OrElse txbNumInicial.ValordelControl = 0 Then
            txbNumInicial.ValordelControl = 1
        End If
    End Sub

    ''' <summary>
    ''' Same rule for the next number: blank or zero becomes 1.
    ''' </summary>
    Private Sub txbNumeracionActual_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbNumeracionActual.ValordelControl) OrElse txbNumeracionActual.ValordelControl = 0 Then
            txbNumeracionActual.ValordelControl = 1
        End If
    End Sub

    ''' <summary>
    ''' Blank or zero item count becomes 10.
    ''' </summary>
    Private Sub txbNumeroItems_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbNumeroItems.ValordelControl) OrElse txbNumeroItems.ValordelControl = 0 Then
            txbNumeroItems.ValordelControl = 10
        End If
    End Sub

    ''' <summary>
    ''' Closes the window with a Nothing result.
    ''' </summary>
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Opens the account dialog with the loaded chart of accounts. A non-Nothing result replaces
    ''' the voucher and refreshes the account labels.
    ''' </summary>
    Private Sub btnEditarCuentaRecibosEgresos_Click(sender As Object, e As RoutedEventArgs)
        Dim frmCuenta As New frmComprobanteDefinicionCuenta With {
            .ListaCuentasContables = listaCuentasContables,
            .ComprobanteActual = ComprobanteActual
        }

        Dim result = PeldenixVentana.Mostrar(frmCuenta, "Editar Cuenta", Me, 200, 600, False, False, 0, SizeToContent.Manual)

        If IsNothing(result) = False Then
            ComprobanteActual = result
            MostrarDatosCuenta()
        End If
    End Sub

    ''' <summary>
    ''' Formats 1 and 2 are the ones BtnGuardar_Click requires an account for, so the edit button is
    ''' enabled for them. It is never disabled here.
    ''' </summary>
    Private Sub MostrarDatosCuenta()
        If ComprobanteActual.NumeroFormato = 1 OrElse ComprobanteActual.NumeroFormato = 2 Then
            btnEditarCuentaRecibosEgresos.IsEnabled = True
        End If

        lbCuentaPredeterminada.Text = ComprobanteActual.Cuenta
        lbCambiaCuenta.Text = IIf(ComprobanteActual.CambiaCuenta, "Si", "No")
        lbCambiaTercero.Text = IIf(ComprobanteActual.CambiaTercero, "Si", "No")
    End Sub

    ''' <summary>
    ''' Runs the setup once per form (cargoForm). In ModoFacturacion the types button is shown and
    ''' exit is hidden. The lookups load one after another under a loading overlay whose text
    ''' changes per step. Each loader shows its own API errors and returns True, so the chain goes
    ''' on after a failed call. Only an exception stops it: the overlay is removed, the message is
    ''' shown, and cargoForm stays False.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm = False Then
            CargarImagenesBotones()

            SetMargenesPorDefecto()

            pnlFacturacion.IsEnabled = False
            pnlResolucion.IsEnabled = False
            chxEsDevolucionElectronia.Visibility = Visibility.Collapsed

            Try
                btnTiposComprobantes.Visibility = Visibility.Collapsed

                If ModoFacturacion Then
                    btnSalir.Visibility = Visibility.Collapsed
                    btnTiposComprobantes.Visibility = Visibility.Visible
                End If

                ' The office defaults to the office of the logged-in session.
                txbOficinaCom.ValordelControl = Parametros.OficinaIngreso.Codigo

                txbNumInicial.ValordelControl = 1
                txbNumeracionActual.ValordelControl = 1
                txbNumeracionAutomatica.ValordelControl = True
                txbNumeroItems.ValordelControl = 1000
                txbNumeroCopias.ValordelControl = 1
                txbRequiereTercero.ValordelControl = True
                cbxEstadoComprobante.ValordelControl = "V"

                PeldenixCargando.SetCargando(Me, "Cargando Tipo de Comprobantes")

                Await CargarCompobantesTipo()

                PeldenixCargando.SetText("Cargando Oficinas", Me)

                Await CargarListaOficinas()

                PeldenixCargando.SetText("Cargando Comprobantes", Me)

                Await CargarComprobantes()


                PeldenixCargando.SetText("Cargando Centros de Costo", Me)

                Await CargarCentrosCosto()

                PeldenixCargando.SetText("Cargando Cuentas Contables", Me)

                Await CargarCuentasContables()

                PeldenixCargando.RemoveCargando(Me)

                ' Attached only after every load has finished. An exception earlier leaves the
                ' form unattached, so it receives no reload events.
                Observable.Attach(Me)

                txbTipoComprobante.Enfocar()

                Transacciones()

                cargoForm = True
            Catch ex As Exception
                PeldenixCargando.RemoveCargando(Me)
                PeldenixMensaje.Mostrar(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Reloads the list that matches the event; other event types are ignored. As an Async Sub it
    ''' returns to the caller at its first Await, so Notify does not wait for the reload.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarComprobantes
                ' Volvemos a cargar la info porque cambio algo
                Await CargarComprobantes()

            Case TiposEventosObservables.ActualizarCuentas
                Await CargarCuentasContables()

            Case TiposEventosObservables.ActualizarTiposComprobante
                Await CargarCompobantesTipo()

            Case TiposEventosObservables.ActualizarOficinas
                Await CargarListaOficinas()
        End Select
    End Sub


    ''' <summary>
    ''' Fills the type lookup. In ModoFacturacion a Nothing list is first replaced by an empty one
    ''' so Where cannot fail, then only formats 6, 13, 16 and 21 are kept. Otherwise the list is
    ''' assigned as returned. It always returns True.
    ''' </summary>
    Private Async Function CargarCompobantesTipo() As Task(Of Boolean)
        Dim Resultado = Await Task.Run(Function() ApiContabilidad.GetComprobanteTipos(Nothing, Nothing, 0, True))

        If Resultado.Item1.Resultado = ApiEstado.Ok Then
            ' La idea es que no se pueda cambiar el tipo de comprobante cuando no se requiera
            Dim listaComp = Resultado.Item2
            If ModoFacturacion Then
                Resultado.Item2 = If(Resultado.Item2, New List(Of ComprobanteTipo))
                listaComp = Resultado.Item2.Where(Function(t) t.NumeroFormato = 6 OrElse t.NumeroFormato = 13 OrElse t.NumeroFormato = 16 OrElse t.NumeroFormato = 21).ToList()
            End If
            txbTipoComprobante.ListaDatos = listaComp
        Else
            PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto(), "Error consultando los tipos de comprobantes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Loads every voucher for the search grid. On an error the previous listaComprobantes stays.
    ''' </summary>
    Private Async Function CargarComprobantes() As Task(Of Boolean)
        Dim Resultado = Await Task.Run(Function() ApiContabilidad.GetComprobante(Nothing, 0, 0, Nothing, 0, False, False))

        If Resultado.Item1.Resultado = ApiEstado.Ok Then
            listaComprobantes = Resultado.Item2
        Else
            PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto(), "Error consultando los comprobantes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Loads the offices into txbOficinaCom's lookup; on an error the old list stays.
    ''' </summary>
    Private Async Function CargarListaOficinas() As Task(Of Boolean)
        Dim Resultado = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, False))

        If Resultado.Item1.Resultado = ApiEstado.Ok Then
            txbOficinaCom.ListaDatos = Resultado.Item2
        Else
            PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto(), "Error consultando las oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Keeps the cost centers in the field and binds the same list to the lookup control.
    ''' </summary>
    Private Async Function CargarCentrosCosto() As Task(Of Boolean)
        Dim Resultado = Await Task.Run(Function() ApiContabilidad.GetCentroCosto(0, Nothing))

        If Resultado.Item1.Resultado = ApiEstado.Ok Then
            listaCentrosCosto = Resultado.Item2
            txbCentroCosto.ListaDatos = listaCentrosCosto
        Else
            PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto(), "Error consultando Centros de Costo", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' The loaded accounts are used only by the account dialog.
    ''' </summary>
    Private Async Function CargarCuentasContables() As Task(Of Boolean)
        Dim Resultado = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, True, True, 0, Nothing, Nothing, Nothing, Nothing, Nothing))

        If Resultado.Item1.Resultado = ApiEstado.Ok Then
            listaCuentasContables = Resultado.Item2
        Else
            PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto(), "Error consultando Cuentas Contables", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Searches listaComprobantes by type, code and description. The selected voucher is loaded
    ''' only when the window returns a result greater than 0 and an item is selected. Resolutions
    ''' are fetched before SetComprobante so its labels are right, and the key fields are locked
    ''' before the usage counters load. HabilitarTabs runs last to apply the type's format and
    ''' panels.
    ''' </summary>
    Private Async Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Dim frmBusqueda As New AlbeNor.PeldenixBusqueda

        Dim columnasBuscar As New ListaColumnaGrilla

        columnasBuscar.Add(New ColumnaGrilla With {
            .Dato = "TipoComprobante",
            .Titulo = "Tipo",
            .AlineacionHeader = HorizontalAlignment.Center,
            .TipoDato = TipoDatoGrilla.Texto,
            .Alineacion = HorizontalAlignment.Center
        })
        columnasBuscar.Add(New ColumnaGrilla With {
            .Dato = "IdComprobante",
            .Titulo = "Codigo",
            .AlineacionHeader = HorizontalAlignment.Center,
            .TipoDato = TipoDatoGrilla.Texto,
            .Alineacion = HorizontalAlignment.Center
        })
        columnasBuscar.Add(New ColumnaGrilla With {
            .Dato = "DescripcionComprobante",
            .Titulo = "Descripcion",
            .AlineacionHeader = HorizontalAlignment.Center,
            .TipoDato = TipoDatoGrilla.Texto,
            .AutoAncho = True
        })


        frmBusqueda.Columnas = columnasBuscar
        frmBusqueda.Datos = listaComprobantes

        Dim result = PeldenixVentana.Mostrar(frmBusqueda, "Busqueda Comprobantes", Me, 350, 650, False, False, 0, SizeToContent.Manual)

        If IsNothing(result) = False Then
            If result > 0 Then
                If IsNothing(frmBusqueda.ItemSeleccionado) = False Then
                    ComprobanteActual = frmBusqueda.ItemSeleccionado

                    PeldenixCargando.SetCargando(Me, "Buscando Resoluciones")

                    Await CargarComprobanteResDian(ComprobanteActual.Codigo)

                    PeldenixCargando.RemoveCargando(Me)

                    SetComprobante(ComprobanteActual)

                    txbTipoComprobante.SoloLectura = True
                    txbOficinaCom.SoloLectura = True
                    txbNumeroComprobante.SoloLectura = True

                    PeldenixCargando.SetCargando(Me, "Cargando Otros Datos del Comprobante")

                    Dim Resultado = Await Task.Run(Function() ApiContabilidad.GetOtrosDatosComprobante(ComprobanteActual.TipoComprobante, ComprobanteActual.IdComprobante))

                    PeldenixCargando.RemoveCargando(Me)

                    If Resultado.Item1.Resultado = ApiEstado.Ok Then
                        lbCantNumComprobantes.Text = Resultado.Item2.Cantidad
                        lbCantNumMovimientos.Text = Resultado.Item2.CantidadMovimientos

                        ' A last date with a year not above 1991 is treated as "no date" and shows
                        ' "...".
                        If Resultado.Item2.FechaUltimo.Year > 1991 Then
                            lbFechaUltimo.Text = Resultado.Item2.FechaUltimo.Date.ToShortDateString
                        Else
                            lbFechaUltimo.Text = "..."
                        End If
                    Else
                        PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    End If

                    HabilitarTabs()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The argument is copied into a local for the lambda. The guard tests
    ''' ComprobanteActual.Codigo, not the argument; callers pass that same value. When Codigo is 0
    ''' or the call fails, listaResoluciones keeps its current value. It always returns True.
    ''' </summary>
    Private Async Function CargarComprobanteResDian(Codigo As Short) As Task(Of Boolean)
        Dim codigoComp As Short = Codigo

        If ComprobanteActual.Codigo > 0 Then
            Dim ResultadoR = Await Task.Run(Function() ApiContabilidad.GetComprobanteResDian(codigoComp, False, 0))

            If ResultadoR.Item1.Resultado = ApiEstado.Ok Then
                listaResoluciones = ResultadoR.Item2
            Else
                PeldenixMensaje.Mostrar(ResultadoR.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Leaving the office field with no type sends focus back to the type. With a type but no
    ''' office, the login office is filled in. Once both are set and a type item is selected, the
    ''' next number for that type goes into the number field with its text selected, so typing
    ''' replaces it.
    ''' </summary>
    Private Async Sub TxbOficinaCom_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbTipoComprobante.ValordelControl) Then
            txbTipoComprobante.Enfocar()
        ElseIf String.IsNullOrWhiteSpace(txbOficinaCom.ValordelControl) Then
            txbOficinaCom.ValordelControl = Parametros.OficinaIngreso.Codigo
        End If

        If String.IsNullOrWhiteSpace(txbTipoComprobante.ValordelControl) = False And String.IsNullOrWhiteSpace(txbOficinaCom.ValordelControl) = False Then
            Dim TipoComprobante As ComprobanteTipo = txbTipoComprobante.ItemSeleccionado

            If IsNothing(TipoComprobante) = False Then
                Dim Resultado = Await Task.Run(Function() ApiContabilidad.GetComprobanteTipoNumSiguiente(TipoComprobante.Codigo))

                If Resultado.Item1.Resultado = ApiEstado.Ok Then
                    txbNumeroComprobante.ValordelControl = Resultado.Item2
                    txbNumeroComprobante.SeleccionarTodoTexto()
                Else
                    PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto(), "Error al traer el numero siguiente", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the voucher with GetComprobante, then checks that modification is allowed for an
    ''' existing voucher and that formats 1 and 2 have an account. The save runs on a worker thread
    ''' under the loading overlay.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Dim ComprobanteAGuardar = GetComprobante()

        If IsNothing(ComprobanteAGuardar) = False Then
            If ComprobanteAGuardar.Codigo > 0 Then
                If PuedeModificar = False Then
                    PeldenixMensaje.Mostrar("Transaccion no autorizada (2038) no se puede modificar el comprobante", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                    Exit Sub
                End If
            End If

            If ComprobanteAGuardar.NumeroFormato = 1 OrElse ComprobanteAGuardar.NumeroFormato = 2 Then
                If String.IsNullOrWhiteSpace(ComprobanteAGuardar.Cuenta) Then
                    PeldenixMensaje.Mostrar("Debe asignar la Cuenta Contable a este tipo de Comprobante", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                    Exit Sub
                End If
            End If

            PeldenixCargando.SetCargando(Me, "Guardando Datos...")

            Dim Resultado = Await Task.Run(Function() ApiContabilidad.GuardarComprobante(ComprobanteAGuardar))

            PeldenixCargando.RemoveCargando(Me)

            If Resultado.Item1.Resultado = ApiEstado.Ok Then
                PeldenixMensaje.Mostrar("Comprobante Guardado Correctamente", "OK")

                ' Even on success the API may return detail messages, and they are shown in a
                ' second message box.
                If Resultado.Item1.Detalle.Count > 0 Then
                    PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto(), "Mensaje")
                End If

                ' Limpiar runs before Notify. This form is attached to Observable too, so it gets
                ' ActualizarComprobantes itself and reloads listaComprobantes from the server.
                Limpiar()

                ' limpiar todas las listas asociadas al comprobante que se guardo
                ApiContabilidad.ListaComprobantesResDian = New List(Of ComprobantesResDian)
                ApiContabilidad.ListaComprobantes = New List(Of Comprobante)

                Observable.Notify(TiposEventosObservables.ActualizarComprobantes)
            Else
                PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto(), "Error")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Leaving the number field looks the voucher up and asks before loading it, unless the F5
    ''' picker is running.
    ''' </summary>
    Private Async Sub TxbNumeroComprobante_SaleControl(sender As Object, e As EventArgs)
        If ConsultandoTipoComprobantes = False Then
            Await ConsultaComprobante(True)
        End If
    End Sub

    ''' <summary>
    ''' Looks up a voucher by type and number. An empty type (focus goes back to it) or a number
    ''' that is zero or unparseable returns without a request. If nothing is found, the form stays
    ''' as it is so the user can go on creating a new voucher. With preguntar, answering No keeps
    ''' the form and refocuses the number; otherwise the voucher is loaded as in BtnBuscar_Click. It
    ''' always returns True.
    ''' </summary>
    Private Async Function ConsultaComprobante(preguntar As Boolean) As Task(Of Boolean)
        Dim TipoComprobante As String = ""
        Dim idComprobante As Integer = 0
        Dim hayError As Boolean = False

        TipoComprobante = txbTipoComprobante.ValordelControl
        Int32.TryParse(txbNumeroComprobante.ValordelControl, idComprobante)

        If String.IsNullOrWhiteSpace(TipoComprobante) Then
            txbTipoComprobante.Enfocar()
            hayError = True
        End If

        If idComprobante = 0 Then
            hayError = True
        End If

        If hayError Then Return True

        PeldenixCargando.SetCargando(Me, "Cargando Comprobante")

        Dim Resultado = Await Task.Run(Function() ApiContabilidad.GetComprobantePorCodigo(TipoComprobante, idComprobante))

        PeldenixCargando.RemoveCargando(Me)

        If Resultado.Item1.Resultado = ApiEstado.Ok Then
            If IsNothing(Resultado.Item2) = False Then
                Dim usuarioContinua As Boolean = True

                If preguntar Then
                    usuarioContinua = PeldenixMensaje.Mostrar("Ya existe el Comprobante digitado. Desea Modificarlo?", "Mensaje", MessageBoxButton.YesNo) = MessageBoxResult.Yes
                    If Not usuarioContinua Then
                        txbNumeroComprobante.Enfocar()
                    End If
                End If

                If usuarioContinua Then
                    ComprobanteActual = Resultado.Item2
                    Await CargarComprobanteResDian(ComprobanteActual.Codigo)

                    SetComprobante(ComprobanteActual)

                    txbTipoComprobante.SoloLectura = True
                    txbOficinaCom.SoloLectura = True
                    txbNumeroComprobante.SoloLectura = True

                    PeldenixCargando.SetCargando(Me, "Cargando Otros Datos del Comprobante")

                    ' The counters are fetched with the typed type and number, which match the
                    ' loaded voucher because it was found by them.
                    Dim ResultadoD = Await Task.Run(Function() ApiContabilidad.GetOtrosDatosComprobante(TipoComprobante, idComprobante))

                    PeldenixCargando.RemoveCargando(Me)

                    If ResultadoD.Item1.Resultado = ApiEstado.Ok Then
                        lbCantNumComprobantes.Text = ResultadoD.Item2.Cantidad
                        lbCantNumMovimientos.Text = ResultadoD.Item2.CantidadMovimientos

                        If ResultadoD.Item2.FechaUltimo.Year > 1991 Then
                            lbFechaUltimo.Text = ResultadoD.Item2.FechaUltimo.Date.ToShortDateString
                        Else
                            lbFechaUltimo.Text = "..."
                        End If
                    Else
                        PeldenixMensaje.Mostrar(ResultadoD.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    End If

                    txbNombreComprobante.Enfocar()
                End If
            End If
        Else
            PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' F5 on the number field lists the vouchers of the selected type and office (both required,
    ''' office non-zero). The picked number is written into the field and loaded without the
    ''' "modify?" prompt. The flag is cleared on the early exit and again at the end.
    ''' </summary>
    Private Async Sub TxbNumeroComprobante_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Input.Key.F5 Then
            ConsultandoTipoComprobantes = True

            Dim TipoComprobante As String = ""
            Dim idOficina As Integer = 0
            Dim hayError As Boolean = False

            TipoComprobante = txbTipoComprobante.ValordelControl
            Int32.TryParse(txbOficinaCom.ValordelControl, idOficina)

            If String.IsNullOrWhiteSpace(TipoComprobante) Then
                txbTipoComprobante.Enfocar()
                hayError = True
            End If

            If idOficina = 0 Then
                hayError = True
            End If

            If hayError Then
                ConsultandoTipoComprobantes = False
                Exit Sub
            End If

            Dim Resultado = Await Task.Run(Function() ApiContabilidad.GetComprobante(TipoComprobante, 0, idOficina, Nothing, 0, False, False))

            If Resultado.Item1.Resultado = ApiEstado.Ok Then
                Dim columnasBuscar As New ListaColumnaGrilla

                columnasBuscar.Add(New ColumnaGrilla() With {
                    .Dato = "IdComprobante"
                   })
                columnasBuscar.Add(New ColumnaGrilla() With {
                    .Dato = "DescripcionComprobante",
                    .AutoAncho = True
                   })

                ' The picker's result is written straight into the number field; a Nothing result
                ' leaves everything unchanged.
                Dim result = PeldenixBusqueda.AbrirBusqueda(Resultado.Item2, columnasBuscar, Nothing, "Buscar Comprobantes", Nothing, "IdComprobante", False)

                If IsNothing(result) = False Then
                    txbNumeroComprobante.ValordelControl = result

                    Await ConsultaComprobante(False)

                    txbNombreComprobante.Enfocar()
                End If
            Else
                PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

            ConsultandoTipoComprobantes = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the voucher-type maintenance window in the same mode. Its result is ignored, and the
    ''' type lookup is reloaded after it closes either way.
    ''' </summary>
    Private Async Sub BtnTiposComprobantes_Click(sender As Object, e As RoutedEventArgs)
        Dim frmTipoComp As New frmComprobanteTipos With {
            .ModoFacturacion = ModoFacturacion
        }

        Dim res = PeldenixVentana.Mostrar(frmTipoComp, "Tipos de Comprobantes", Me, 600, 800, False, False, 0, SizeToContent.Manual)

        Await CargarCompobantesTipo()
    End Sub
End Class
