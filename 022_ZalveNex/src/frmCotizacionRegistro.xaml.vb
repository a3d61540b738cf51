' Drives a WPF screen for entering and editing sales quotes. Header fields are copied between the
' controls and DocumentoActual, and the line items live in DocumentoActual.Movimientos, one list
' shared by the grid and the movement panel, from which the totals are recomputed. On load it
' fills the client, product and seller lists, then makes the user pick a Comprobante whose code
' and next number will number new quotes; cancelling that pick closes the screen. Each confirmed
' add, edit, delete or drag of an item runs a silent Guardar(False), while the save button runs
' Guardar(True) with messages and then clears the form. Guardar checks that a new quote's number
' is unused, saves it and reloads the stored copy, so later saves, printing and invoicing work on
' server data.
Imports ZalvaBex
Imports VelraRo
Imports AlbeNor
Imports System.Threading
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Public Class frmCotizacionRegistro
    Implements IObserver

    ''' <summary>
    ''' Quote being edited. It is replaced, not mutated, on clear, on search and after a successful
    ''' save reload, so code holding an older reference will not see later changes.
    ''' </summary>
    Public Property DocumentoActual() As New Cotizacion

    ''' <summary>
    ''' Voucher chosen at load (or taken from a loaded quote). New quotes copy its type, id and
    ''' NumeroSiguiente in GetDocumento, so it must be set before any save.
    ''' </summary>
    Public Property ComprobanteActual As ElreNor.Comprobante

#Region "Variables"

    ''' <summary>
    ''' Client/establishment rows bound to txbTercero; replaced as a whole by CargarListaTerceros.
    ''' </summary>
    Private ListaTerceros As New List(Of BelneLio.ClientesEstabConsulta)

    ''' <summary>
    ''' Document type code set to "COTIZA" on load and handed to the movement panel.
    ''' </summary>
    Private TipoDoc As String

    ''' <summary>
    ''' Passed as the last argument of the voucher query in SeleccionarComprobante; set to 16 on
    ''' load before that query runs.
    ''' </summary>
    Private NumeroFormato As Integer = 0

    ''' <summary>
    ''' Length of the longest product code, computed on load and passed to the movement panel.
    ''' </summary>
    Private largoCodigosProducto As Integer = 0

    ''' <summary>
    ''' Set only after a complete, successful load, so repeated Loaded events do not rebuild menus
    ''' or reattach the observer.
    ''' </summary>
    Private cargoForm As Boolean

#End Region

    ''' <summary>
    ''' Permission flags start True; ValidarTransaccion maps the first three onto buttons, and the
    ''' modify flag is checked at save time.
    ''' </summary>
    <PermisoSistema(3078)> Private PuedeGuardarCotizacion As Boolean = True
    <PermisoSistema(3079)> Private PuedeConsultarCotizacion As Boolean = True
    <PermisoSistema(3080)> Private PuedeImprimirCotizacion As Boolean = True
    <PermisoSistema(3081)> Private PuedeModificarCotizacion As Boolean = True

    ''' <summary>
    ''' Disabling btnGuardar also blocks every auto-save, because Guardar does nothing while that
    ''' button is disabled.
    ''' </summary>
    Private Sub ValidarTransaccion()
        btnGuardar.IsEnabled = PuedeGuardarCotizacion
        btnBuscar.IsEnabled = PuedeConsultarCotizacion
        btnImprimir.IsEnabled = PuedeImprimirCotizacion

    End Sub

#Region "Metodos Privados ocultos"

    ''' <summary>
    ''' Copies the header controls into DocumentoActual and returns that same object. A client
    ''' picked from the list supplies id, establishment and name; otherwise the typed id and name
    ''' are used with establishment 0.
    ''' </summary>
    Private Function GetDocumento() As Cotizacion

        Dim terceroSeleccionado As BelneLio.ClientesEstabConsulta = Me.txbTercero.ItemSeleccionado
        If Not IsNothing(terceroSeleccionado) Then
            Me.DocumentoActual.IdentificacionCliente = terceroSeleccionado.Identificacion
            Me.DocumentoActual.ClienteEstablecimiento = terceroSeleccionado.Establecimiento
            Me.DocumentoActual.NombreCliente = terceroSeleccionado.NombreTercero
        Else
            Me.DocumentoActual.IdentificacionCliente = Me.txbTercero.ValordelControl
            Me.DocumentoActual.NombreCliente = Me.txbTerceroNombre.ValordelControl
            Me.DocumentoActual.ClienteEstablecimiento = 0
        End If

        Me.DocumentoActual.Ciudad = Me.txbCiudad.ValordelControl
        Me.DocumentoActual.Asunto = Me.txbAsunto.ValordelControl
        Me.DocumentoActual.Comentario = Me.txbComentario.ValordelControl
        ' A seller value that does not parse leaves Vendedor at 0.
        Integer.TryParse(Me.txbVendedor.ValordelControl, Me.DocumentoActual.Vendedor)

        ' Numbering fields are filled only for a quote not yet stored (Secuencial 0), so a loaded
        ' quote keeps its original type, id and number.
        If Me.DocumentoActual.Secuencial = 0 Then
            Me.DocumentoActual.TipoComp = Me.ComprobanteActual.TipoComprobante
            Me.DocumentoActual.IdTipoComp = Me.ComprobanteActual.IdComprobante
            Me.DocumentoActual.SecComp = Me.ComprobanteActual.NumeroSiguiente
            Me.DocumentoActual.Facturado = False
        End If

        Me.DocumentoActual.Fecha = Me.txbFechaDocumento.ValordelControl

        ' Total is rebuilt from the items on every call; an empty item list gives 0.
        Me.DocumentoActual.ValorTotal = DocumentoActual.Movimientos.Sum(Function(m) m.ValorTotal)

        Return Me.DocumentoActual
    End Function

    ''' <summary>
    ''' Inverse of GetDocumento: pushes DocumentoActual into the controls, rebinds the grid and
    ''' hands the same Movimientos list to the movement panel so both edit one list.
    ''' </summary>
    Private Sub SetDocumento()

        Me.txbTercero.SetValorConAuxiliar(Me.DocumentoActual.IdentificacionCliente, Me.DocumentoActual.ClienteEstablecimiento)
        Me.txbTerceroNombre.ValordelControl = Me.DocumentoActual.NombreCliente
        Me.txbCiudad.ValordelControl = Me.DocumentoActual.Ciudad
        Me.txbAsunto.ValordelControl = Me.DocumentoActual.Asunto
        Me.txbComentario.ValordelControl = Me.DocumentoActual.Comentario
        Me.txbVendedor.ValordelControl = Me.DocumentoActual.Vendedor

        Me.txbComp.ValordelControl = Me.DocumentoActual.CodigoConTipo
        Me.txbNumero.ValordelControl = Me.DocumentoActual.SecComp
        Me.txbFechaDocumento.ValordelControl = Me.DocumentoActual.Fecha

        ' Clearing Datos first makes the grid take the list again even when the same list object
        ' is assigned.
        Me.gridMovimientos.Datos = Nothing
        Me.gridMovimientos.Datos = Me.DocumentoActual.Movimientos

        Me.pnlMovimiento.ControlDocumento.ListaMovimientos = Me.DocumentoActual.Movimientos

        CalcularNumeroItemMov()

        CalcularTotales()

    End Sub

    ''' <summary>
    ''' Sums each money column over the items and shows it with the "$#,##0.00" pattern, e.g. items
    ''' totalling 1234.5 display "$1,234.50"; no items show "$0.00".
    ''' </summary>
    Private Sub CalcularTotales()

        Dim vrDescuento As Decimal = DocumentoActual.Movimientos.Sum(Function(m) m.Descuento)
        Dim vrBase As Decimal = DocumentoActual.Movimientos.Sum(Function(m) m.ValorVenta)
        Dim vrNoBase As Decimal = DocumentoActual.Movimientos.Sum(Function(m) m.VrNoBase)
        Dim vrImpuesto As Decimal = DocumentoActual.Movimientos.Sum(Function(m) m.ValorIva)
        Dim vrTotal As Decimal = DocumentoActual.Movimientos.Sum(Function(m) m.ValorTotal)

        Me.lbTotalDescuentos.Text = vrDescuento.ToString("$#,##0.00")
        Me.lbTotalProductos.Text = vrBase.ToString("$#,##0.00")
        Me.lbNoBase.Text = vrNoBase.ToString("$#,##0.00")
        Me.lbTotalImpuestos.Text = vrImpuesto.ToString("$#,##0.00")
        Me.lbTotalDocumento.Text = vrTotal.ToString("$#,##0.00")

    End Sub

    ''' <summary>
    ''' Context-menu action added on load; edits the row selected in the grid.
    ''' </summary>
    Private Sub MenuEditar_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        Dim mov As CotizacionMovimiento = Me.gridMovimientos.ItemSeleccionado
        EditarMovimiento(mov)
    End Sub

    ''' <summary>
    ''' Context-menu action; removal goes through QuitarMovimiento, which asks for confirmation.
    ''' </summary>
    Private Sub MenuQuitar_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        Dim mov As CotizacionMovimiento = Me.gridMovimientos.ItemSeleccionado
        QuitarMovimiento(mov)
    End Sub

    Private Sub MenuExportar_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        Me.gridMovimientos.ExportarExcel("", Nothing)
    End Sub

    ''' <summary>
    ''' Sets the number the panel will give the next new item: with three items it becomes 4. It is
    ''' left alone while an existing item is being edited so that item keeps its number. Totals are
    ''' refreshed either way.
    ''' </summary>
    Private Sub CalcularNumeroItemMov()
        If Not Me.pnlMovimiento.EditandoMovimiento Then
            Me.pnlMovimiento.NumItem = Me.DocumentoActual.Movimientos.Count + 1
        End If
        CalcularTotales()
    End Sub

    ''' <summary>
    ''' Checks city, subject, voucher code, number and date, returning False if any fails. Every
    ''' check runs even after a failure, so with mostrarAlertas all bad fields are marked at once;
    ''' without it nothing is shown.
    ''' </summary>
    Private Function ValidarDocumento(ByVal mostrarAlertas As Boolean) As Boolean

        Dim ret As Boolean = True

        Dim vr_ciudad = Me.txbCiudad.ValordelControl
        If String.IsNullOrWhiteSpace(vr_ciudad) Then
            If mostrarAlertas Then Me.txbCiudad.ErrorControl("La ciudad es obligatoria")
            ret = False
        End If

        Dim vr_asunto = Me.txbAsunto.ValordelControl
        If String.IsNullOrWhiteSpace(vr_asunto) Then
            If mostrarAlertas Then Me.txbAsunto.ErrorControl("El asunto es obligatorio")
            ret = False
        End If

        'Datos del secuencial documento
        Dim vr_Comp As String = Me.txbComp.ValordelControl
        If String.IsNullOrWhiteSpace(vr_Comp) Then
            If mostrarAlertas Then Me.txbComp.ErrorControl("El prefijo es invalido")
            ret = False
        End If

        Dim vr_Numero As Long = 0
        ' A number that does not parse stays 0 and is rejected, as are negative numbers.
        Long.TryParse(Me.txbNumero.ValordelControl, vr_Numero)
        If vr_Numero <= 0 Then
            If mostrarAlertas Then Me.txbNumero.ErrorControl("El numero de documento es invalido")
            ret = False
        End If

        Dim vr_Fecha As New Date
        ' An unparsable date leaves vr_Fecha at Date.MinValue (year 1), which the year check below
        ' rejects.
        Date.TryParse(Me.txbFechaDocumento.ValordelControl, vr_Fecha)
        If vr_Fecha.Year < 1991 Then
            If mostrarAlertas Then Me.txbFechaDocumento.ErrorControl("La fecha del documento es invalida")
            ret = False
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Keeps the name box in step with the chosen client. The name is overwritten only when the
    ''' identification differs from docTerceroActual, so reselecting the same client does not
    ''' replace a name already shown; clearing the client empties the name and resets the tracker to
    ''' 0.
    ''' </summary>
    Private Sub TxbTercero_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        Dim terceroSel = Me.txbTercero.ItemSeleccionado
        If Not IsNothing(terceroSel) Then
            Me.pnlMovimiento.Tercero = GetTerceroSeleccionado()
            Dim tercero As BelneLio.Cliente = GetTerceroSeleccionado()
            If tercero.Identificacion <> docTerceroActual Then
                Me.txbTerceroNombre.ValordelControl = tercero.NombreTercero
                docTerceroActual = tercero.Identificacion
            End If
        Else
            Me.txbTerceroNombre.ValordelControl = Nothing
            docTerceroActual = 0
        End If
    End Sub

    ''' <summary>
    ''' Identification of the client whose name was last written by TxbTercero_CambioValor; 0 means
    ''' none.
    ''' </summary>
    Private docTerceroActual As Long = 0
    ''' <summary>
    ''' Fetches the full client record for the selected list row by its identification, taking the
    ''' first returned item; returns Nothing when no row is selected.
    ''' </summary>
    Private Function GetTerceroSeleccionado() As BelneLio.Cliente
        Dim terceroSeleccionado As BelneLio.ClientesEstabConsulta = Me.txbTercero.ItemSeleccionado
        If Not IsNothing(terceroSeleccionado) Then

            Return BelneLio.ApiGeneral.GetTercero(terceroSeleccionado.Identificacion).Item2(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Defines the item grid columns; each Dato names a CotizacionMovimiento property, such as the
    ''' Item, Descuento, ValorVenta, ValorIva and ValorTotal values this form also sums.
    ''' </summary>
    Private Sub CrearGrillaMovimientos()

        Dim lColumnas As New ListaColumnaGrilla

        lColumnas.Add(New ColumnaGrilla With {.Dato = "Item", .Titulo = "Item", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lColumnas.Add(New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        lColumnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        lColumnas.Add(New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lColumnas.Add(New ColumnaGrilla With {.Dato = "ValorUnidad", .Titulo = "Valor Unidad", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lColumnas.Add(New ColumnaGrilla With {.Dato = "Descuento", .Titulo = "Descuento", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lColumnas.Add(New ColumnaGrilla With {.Dato = "ValorVenta", .Titulo = "Valor sin Imp.", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lColumnas.Add(New ColumnaGrilla With {.Dato = "ValorIva", .Titulo = "Valor Impuestos", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lColumnas.Add(New ColumnaGrilla With {.Dato = "ValorTotal", .Titulo = "Total", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lColumnas.Add(New ColumnaGrilla With {.Dato = "Comentario", .Titulo = "Det.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left, .Alineacion = HorizontalAlignment.Left, .Ancho = 30})
        Me.gridMovimientos.Columnas = lColumnas

        'Reordenar
        Me.gridMovimientos.grid.SortBy("Item")

    End Sub

    ''' <summary>
    ''' Selecting a row in the grid opens it for editing in the movement panel.
    ''' </summary>
    Private Sub GridMovimientos_SeleccionaItem(sender As Object, e As EventArgs)
        Dim mov As CotizacionMovimiento = Me.gridMovimientos.ItemSeleccionado
        EditarMovimiento(mov)
    End Sub

    Private Sub CargarImagenesFormulario()

        Me.ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        Me.ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        Me.ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        Me.ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        Me.ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        Me.ImgBtnFacturar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Factura_32x32.png", UriKind.Relative))

    End Sub

    ''' <summary>
    ''' Shows the save-status banner. "HIDE" hides it; "OK", "ERROR" and "LOADING" show the banner
    ''' with the matching icon and text; any other value shows it with all icons hidden and the text
    ''' unchanged. The tooltip always takes mensaje, so a call without it clears the old detail.
    ''' </summary>
    Private Sub AlertSave(ByVal mode As String, Optional ByVal mensaje As String = Nothing)
        If mode = "HIDE" Then
            Me.pnlGuardando.Visibility = Windows.Visibility.Hidden
        Else
            Me.pnlGuardando.Visibility = Windows.Visibility.Visible
            Me.iconOk.Visibility = Windows.Visibility.Hidden
            Me.iconError.Visibility = Windows.Visibility.Hidden
            Me.proSave.Visibility = Windows.Visibility.Hidden
            Select Case mode
                Case "OK"
                    Me.iconOk.Visibility = Windows.Visibility.Visible
                    Me.lbInfoSave.Text = "Guardado Correcto"
                Case "ERROR"
                    Me.iconError.Visibility = Windows.Visibility.Visible
                    Me.lbInfoSave.Text = "Error al Guardar"
                Case "LOADING"
                    Me.proSave.Visibility = Windows.Visibility.Visible
                    Me.lbInfoSave.Text = "Guardando..."
            End Select

            Me.lbInfoSave.ToolTip = mensaje
        End If

    End Sub

    ''' <summary>
    ''' Passes the document date to the movement panel when the user leaves the date box.
    ''' </summary>
    Private Sub TxbFechaDocumento_SaleControl(sender As Object, e As EventArgs)
        Me.pnlMovimiento.FechaDocumento = Me.txbFechaDocumento.ValordelControl
    End Sub

    ''' <summary>
    ''' Numbers items 1, 2, 3… in current list order, e.g. a dragged order of items 3, 1, 2 becomes
    ''' 1, 2, 3, then rebinds the grid.
    ''' </summary>
    Private Sub RecalcularNumItemMovimientos(ByVal mostrarResultado As Boolean)
        Dim totalItems As Integer = 1

        For Each mov In DocumentoActual.Movimientos
            mov.Item = totalItems
            totalItems += 1
        Next

        Me.gridMovimientos.Datos = Nothing
        Me.gridMovimientos.Datos = Me.DocumentoActual.Movimientos
    End Sub

#End Region

#Region "Metodos Privados"

    ''' <summary>
    ''' Delete key on the grid removes the selected item after confirmation.
    ''' </summary>
    Private Sub GridMovimientos_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Delete Then
            Dim mov As CotizacionMovimiento = Me.gridMovimientos.ItemSeleccionado
            QuitarMovimiento(mov)
        End If
    End Sub

    ''' <summary>
    ''' Shows a stored quote: its own voucher becomes current, so later saves keep its numbering.
    ''' Print and invoice become available because the quote already exists.
    ''' </summary>
    Private Sub CargarDocumento(ByVal documento As CotizacionConsulta)

        Me.ComprobanteActual = documento.ObjetoComprobante
        Me.DocumentoActual = documento

        SetDocumento()

        Me.btnImprimir.Visibility = Windows.Visibility.Visible
        Me.btnFacturar.IsEnabled = True

    End Sub

    Private Sub PnlMovimiento_SolicitaReclacularNumItem(sender As Object, e As EventArgs)
        CalcularNumeroItemMov()
    End Sub

    ''' <summary>
    ''' Prints only a stored quote (Secuencial above 0); an unsaved one does nothing. Errors from
    ''' opening the print window are shown instead of propagated.
    ''' </summary>
    Private Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        Try
            If DocumentoActual.Secuencial > 0 Then
                Dim winimp As New frmDocumentoPrint
                With winimp
                    .TipoDoc = "COTIZACION"
                    .CotizacionActual = DocumentoActual
                    .SecuencialDocumento = DocumentoActual.Secuencial
                    AlbeNor.PeldenixVentana.Mostrar(winimp, "Imprimir Documento", Me)
                End With
            End If
        Catch ex As Exception
            AlbeNor.PeldenixMensaje.Mostrar(ex.Message, "Error al imprimir Cotizacion", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Search window range runs from January 1 of the working year to the last day of the working
    ''' month, e.g. a working date in March gives January 1 through March 31.
    ''' </summary>
    Public Sub BuscarCotizacion()

        Dim vr_FD As New Date(Parametros.FechaTrabajo.Year, 1, 1)
        ' First day of the month, plus one month, minus one day gives that month's last day, which
        ' also handles February and 30-day months.
        Dim vr_FH As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1).AddMonths(1).AddDays(-1)

        Dim res As Object = AlbeNor.PeldenixVentana.Mostrar(New frmBuscarDocumentoAuxiliar With {.FechaDesde = vr_FD, .FechaHasta = vr_FH, .TipoBusqueda = "Cotizacion"}, "Buscar Cotizaciones", Me)
        If Not IsNothing(res) Then
            Dim cotBuscada As Cotizacion = res
            CargarDocumento(cotBuscada)
            ' Marks the form as editing a stored quote, so saving needs the modify permission
            ' until LimpiarFormulario resets this.
            EstaModificando = True
            pnlMovimiento.txbProducto.Enfocar()

        End If

    End Sub

    Private Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        BuscarCotizacion()
    End Sub

    ''' <summary>
    ''' Hands the quote to the sales-invoice screen in a new tab and closes this one. The JSON round
    ''' trip gives the invoice screen its own copy, so changes there do not touch DocumentoActual.
    ''' </summary>
    Private Sub BtnFacturar_Click(sender As Object, e As RoutedEventArgs)
        Dim tab_header As String = "Registrar Ventas"
        Dim frm As New frmFacturacionVentas()

        Dim newDoc As Cotizacion = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Cotizacion)(Newtonsoft.Json.JsonConvert.SerializeObject(DocumentoActual))

        frm.CotizacionFacturar = newDoc
        frm.DocumentoActual = newDoc.ToDocumentoInv(Parametros.EmpresaIngreso, Parametros.ParametrosInventario)
        ' A random instance code gives each opened invoice tab a distinct identity.
        Dim smParam As New PeldenixMenu With {.Parametro = "VE", .CodInstanciaActual = New Random().NextDouble().ToString()}
        Dim icono As ImageSource = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/CajaRegistradora_20x20.png", UriKind.Relative))
        ' An already invoiced quote needs confirmation; answering No leaves this screen open and
        ' nothing is opened.
        If DocumentoActual.Facturado Then
            If AlbeNor.PeldenixMensaje.Mostrar("La Cotización ya se encuentra Facturada, ¿Desea volver a facturarla?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                AlbeNor.frmPrincipal.AbrirFormularioEnTab(frm, tab_header, icono, smParam)
                AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
            End If
        Else
            AlbeNor.frmPrincipal.AbrirFormularioEnTab(frm, tab_header, icono, smParam)
            AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
        End If

    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

    ''' <summary>
    ''' One-time setup: the date box is limited to the working year, lists load in sequence under a
    ''' loading overlay, then a voucher must be chosen. If the user cancels that choice the screen
    ''' closes and cargoForm stays False.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not Me.cargoForm Then
            Me.TipoDoc = "COTIZA"

            Me.pnlMovimiento.TipoItem = TipoMovimientoItem.CotizacionItem

            Me.pnlGuardando.Visibility = Windows.Visibility.Hidden

            Me.btnImprimir.Visibility = Windows.Visibility.Hidden
            Me.btnFacturar.IsEnabled = False

            Me.txbFechaDocumento.ValorMinimo = New Date(Parametros.FechaTrabajo.Year, 1, 1)
            Me.txbFechaDocumento.ValorMaximo = New Date(Parametros.FechaTrabajo.Year, 12, 31)

            CargarImagenesFormulario()
            CrearGrillaMovimientos()

            Me.NumeroFormato = 16
            Me.pnlMovimiento.Titulo = "Movimientos de la Cotización"
            PeldenixCargando.SetCargando(Me, "Cargando...")


            PeldenixCargando.SetText("Cargando Listado de Terceros...", Me)
            Await CargarListaTerceros()

            PeldenixCargando.SetText("Cargando Listado de Productos...", Me)
            Await CargarListaProductos()

            PeldenixCargando.SetText("Cargando Listado de Vendedores...", Me)
            Await CargarListaVendedores()

            PeldenixCargando.RemoveCargando(Me)

            Dim selComp As Boolean = Await SeleccionarComprobante()
            If selComp Then
                If Me.ListaProductos.Count > 0 Then
                    ' Sorts products by code length and takes the last, the longest code: codes of
                    ' lengths 4, 6 and 8 give 8. With no products it falls back to 6.
                    Me.largoCodigosProducto = Me.ListaProductos.OrderBy(Function(p) p.Codigo.Length).ToList.Last.Codigo.Length
                Else
                    Me.largoCodigosProducto = 6
                End If

                ' Menu items are added only here, guarded by cargoForm, so they are not duplicated
                ' on later Loaded events.
                Dim MenuEditarItem As New DevExpress.Xpf.Bars.BarButtonItem With {.Content = "Editar Item", .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/EditarDatos_32x32.png", UriKind.Relative))}
                AddHandler MenuEditarItem.ItemClick, AddressOf MenuEditar_ItemClick
                Dim MenuQuitarItem As New DevExpress.Xpf.Bars.BarButtonItem With {.Content = "Quitar Item", .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))}
                AddHandler MenuQuitarItem.ItemClick, AddressOf MenuQuitar_ItemClick
                Dim MenuExportarItems As New DevExpress.Xpf.Bars.BarButtonItem With {.Content = "Exportar lista Items", .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))}
                AddHandler MenuExportarItems.ItemClick, AddressOf MenuExportar_ItemClick

                Me.gridMovimientos.AccionesMenu.Add(MenuEditarItem)
                Me.gridMovimientos.AccionesMenu.Add(MenuQuitarItem)
                Me.gridMovimientos.AccionesMenu.Add(MenuExportarItems)

                Me.pnlMovimiento.ControlDestinoFoco = Me.btnGuardar
                Me.pnlMovimiento.LargoCodigosProducto = Me.largoCodigosProducto
                Me.pnlMovimiento.TipoDoc = Me.TipoDoc

                ' Registers for UpdateFromObservable so the shared lists reload when other screens
                ' broadcast changes.
                Observable.Attach(Me)

                ' Clearing the form also reloads the voucher and shows its next number, so the
                ' screen opens ready for a new quote.
                LimpiarFormulario()

                Me.txbTercero.Enfocar()

                ValidarTransaccion()

                Me.cargoForm = True
            End If
        End If

    End Sub

#Region "Interface Observador"

    ''' <summary>
    ''' Reloads only the list matching the broadcast event; other event kinds are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarVendedores
                Await CargarListaVendedores()
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarListaTerceros()

                'Recargar lista de productos
            Case TiposEventosObservables.ActualizarProductos
                Await CargarListaProductos()

        End Select
    End Sub



#End Region

#Region "Funciones Asincronicas"

    ''' <summary>
    ''' Fetches sellers on a worker thread, then binds them on return to the UI context; on failure
    ''' the old list stays and an error is shown. Always returns True.
    ''' </summary>
    Public Async Function CargarListaVendedores() As Task(Of Boolean)
        Dim vendedores = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetVendedores(0, True, 0, 0, 0, False))
        If vendedores.Item1.Resultado = VelraRo.ApiEstado.OK Then
            Me.txbVendedor.ListaDatos = vendedores.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(vendedores.Item1.DetalleTexto, "Error consultando vendedores", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Lets the user pick the voucher for the current office. A cancelled pick closes the screen
    ''' and returns False, which stops the rest of the load.
    ''' </summary>
    Private Async Function SeleccionarComprobante() As Task(Of Boolean)

        PeldenixCargando.SetCargando(Me, "Cargando...")

        Dim ListaComprobantes = Await Task.Run(Function() ElreNor.ApiContabilidad.GetComprobante(Nothing, 0, Parametros.OficinaIngreso.Codigo, True, Me.NumeroFormato))
        PeldenixCargando.RemoveCargando(Me)
        ' The list is taken as returned, without checking the response status.
        Dim listaComp As List(Of ElreNor.Comprobante) = ListaComprobantes.Item2

        Dim gridColumnasComp As New ListaColumnaGrilla
        gridColumnasComp.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "", .Visible = False})
        gridColumnasComp.Add(New ColumnaGrilla With {.Dato = "TipoComprobante", .Titulo = "Tipo"})
        gridColumnasComp.Add(New ColumnaGrilla With {.Dato = "IdComprobante", .Titulo = "Cod."})
        gridColumnasComp.Add(New ColumnaGrilla With {.Dato = "DescripcionComprobante", .Titulo = "Nombre", .AutoAncho = True})

        Dim busqComprobante As New PeldenixBusqueda With {.Datos = listaComp, .Columnas = gridColumnasComp}
        Dim resCom As Object = AlbeNor.PeldenixVentana.Mostrar(busqComprobante, "Seleccione comprobante, Oficina: " & Parametros.OficinaIngreso.Codigo & "-" & Parametros.OficinaIngreso.Nombre, Me)
        If IsNothing(resCom) Then
            PeldenixVentana.Cerrar(Nothing, Me)
            Return False
        Else
            Me.ComprobanteActual = busqComprobante.ItemSeleccionado
        End If

        Await MostrarDatosComp()

        Return True
    End Function

    ''' <summary>
    ''' Fills the voucher's ListaComprobanteResDian from the API for the given code, only when the
    ''' current voucher has a positive Codigo; failures show the detail text.
    ''' </summary>
    Private Async Function CargarComprobanteResDian(ByVal Codigo As Short) As Task(Of Boolean)

        If Me.ComprobanteActual.Codigo > 0 Then
            Dim ListaCompDian = Await Task.Run(Function() ElreNor.ApiContabilidad.GetComprobanteResDian(Codigo))

            If ListaCompDian.Item1.Resultado = VelraRo.ApiEstado.OK Then
                Me.ComprobanteActual.ListaComprobanteResDian = ListaCompDian.Item2
            Else
                AlbeNor.PeldenixMensaje.Mostrar(ListaCompDian.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Writes the voucher's code, next number and the working date into the header. With recargar
    ''' it first requeries the voucher by type and id so NumeroSiguiente reflects numbers used
    ''' since; if nothing comes back the old object is kept.
    ''' </summary>
    Private Async Function MostrarDatosComp(Optional ByVal recargar As Boolean = False) As Task(Of Boolean)
        If Not IsNothing(Me.ComprobanteActual) Then

            If recargar Then
                Dim ListaComprobantes = Await Task.Run(Function() ElreNor.ApiContabilidad.GetComprobante(Me.ComprobanteActual.TipoComprobante, Me.ComprobanteActual.IdComprobante))
                If ListaComprobantes.Item2.Count > 0 Then
                    Me.ComprobanteActual = ListaComprobantes.Item2(0)
                End If
            End If

            ' A voucher with a default client preselects it; 0 or less leaves the client box as it
            ' is.
            If Me.ComprobanteActual.TerceroPredeterminado > 0 Then
                Me.txbTercero.ValordelControl = Me.ComprobanteActual.TerceroPredeterminado
            End If

            Me.txbComp.ValordelControl = Me.ComprobanteActual.CodigoConTipo
            Me.txbNumero.ValordelControl = Me.ComprobanteActual.NumeroSiguiente

            Me.txbFechaDocumento.ValordelControl = Parametros.FechaTrabajo
        End If

        Return True

    End Function

    ''' <summary>
    ''' Fetches clients with establishments on a worker thread and rebinds txbTercero; no status
    ''' check is made on the result.
    ''' </summary>
    Public Async Function CargarListaTerceros() As Task(Of Boolean)

        Dim datosTerceros = Await Task.Run(Function() BelneLio.ApiGeneral.GetTercerosConEstabLiteBD())
        Me.ListaTerceros = datosTerceros

        Me.txbTercero.ListaDatos = Me.ListaTerceros

        Return True
    End Function

    ''' <summary>
    ''' Product list shared with the movement panel; also read on load to size product codes.
    ''' </summary>
    Dim ListaProductos As List(Of Producto) = New List(Of Producto)
    ''' <summary>
    ''' On success both this form and the movement panel get the new list; on failure both keep the
    ''' old one and an error is shown.
    ''' </summary>
    Public Async Function CargarListaProductos() As Task(Of Boolean)
        Dim prodRes = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetProductos(Nothing, True, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))
        If prodRes.Item1.Resultado = VelraRo.ApiEstado.OK Then
            Me.ListaProductos = prodRes.Item2
            Me.pnlMovimiento.ListaProductos = Me.ListaProductos
        Else
            AlbeNor.PeldenixMensaje.Mostrar(prodRes.Item1.DetalleTexto, "Error consultando la Lista de Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Busy flag that stops a second Guardar from starting while one is in progress; a call
    ''' arriving then returns False without saving.
    ''' </summary>
    Private guardandoOcupado As Object = False
    Private EstaModificando As Object = False
    ''' <summary>
    ''' Manual save: shows validation messages, and on success announces it and clears the form for
    ''' a new quote.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Dim ok As Boolean

        If EstaModificando Then
            If Not PuedeModificarCotizacion Then
                AlbeNor.PeldenixMensaje.Mostrar("Transaccion no autorizada (3081) no se puede modificar la Cotización.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            End If
        End If


        ok = Await Guardar(True)

        If ok Then
            AlbeNor.PeldenixMensaje.Mostrar("Cotizacion Guardada Correctamente", "OK", MessageBoxButton.OK, MessageBoxImage.Information)
            LimpiarFormulario()
        End If

    End Sub

#Region "Pasos guardar documento"


    ''' <summary>
    ''' Runs the whole save. mostrarAlertas False is used by the item handlers as an auto-save: it
    ''' skips message boxes and the overlay but still updates the status banner. Returns True only
    ''' when the server reports OK.
    ''' </summary>
    Private Async Function Guardar(ByVal mostrarAlertas As Boolean) As Task(Of Boolean)

        Dim okProceso As Boolean
        Dim okGuardado As Boolean
        Dim HaySec As Boolean
        Dim resComp As ApiResponse

        Dim resGetCot As (Respuesta As ApiResponse, Objetos As List(Of Cotizacion))
        Dim resCot As (Respuesta As ApiResponse, Objetos As List(Of Cotizacion))
        Dim resCotConsulta As (Respuesta As ApiResponse, Objetos As CotizacionConsulta)
        Dim resCotConsultaReload As (Respuesta As ApiResponse, Objetos As CotizacionConsulta)

        okGuardado = False
        ' A quote loaded through search is only saved with the modify permission (3081),
        ' auto-saves included.
        If Me.EstaModificando AndAlso Not PuedeModificarCotizacion Then
            Me.AlertSave("ERROR", "Transaccion no autorizada (3081)")
            Return False
        End If

        ' With btnGuardar disabled, by permission, the whole save is skipped and False is
        ' returned.
        If Me.btnGuardar.IsEnabled Then
            If Not Me.guardandoOcupado Then
                Me.guardandoOcupado = True

                okProceso = ValidarDocumento(mostrarAlertas)
                If okProceso Then
                    ' DocumentoActual is refreshed from the controls before saving, so unsaved
                    ' header edits are included.
                    Me.DocumentoActual = GetDocumento()

                    ' A quote without items is never sent to the server.
                    If Me.DocumentoActual.Movimientos.Count > 0 Then
                        HaySec = False
                        'Verificar que el secuencial de la Cotización no exista
                        If Me.DocumentoActual.Secuencial = 0 Then
                            ' For a new quote the voucher number must not already exist: a failed
                            ' query or any match leaves HaySec False and the save is refused.
                            resGetCot = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetCotizaciones(0, Nothing, Me.DocumentoActual.TipoComp, Me.DocumentoActual.IdTipoComp, Me.DocumentoActual.SecComp))
                            If resGetCot.Item1.Resultado = VelraRo.ApiEstado.OK Then
                                If resGetCot.Item2.Count = 0 Then
                                    HaySec = True
                                End If
                            End If
                        Else
                            HaySec = True
                        End If

                        If HaySec Then
                            'Guadando
                            Me.AlertSave("LOADING")
                            If mostrarAlertas Then
                                PeldenixCargando.SetCargando(Me, "Guardando Cotizacion...")
                            End If

                            ' Only the response part of the save result is kept; the stored quote
                            ' is read back below instead.
                            resComp = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GuardarCotizacion(Me.DocumentoActual).Item1)

                            If mostrarAlertas Then
                                PeldenixCargando.RemoveCargando(Me)
                            End If

                            If resComp.Resultado = VelraRo.ApiEstado.OK Then
                                okGuardado = True

                                Me.AlertSave("OK")

                                ' A new quote has no Secuencial yet, so it is found again by
                                ' voucher type, id and number, and then reloaded as a
                                ' CotizacionConsulta by that Secuencial.
                                If Me.DocumentoActual.Secuencial = 0 Then
                                    If mostrarAlertas Then
                                        PeldenixCargando.SetCargando(Me, "Verificando Cotizacion...")
                                    End If
                                    'Recargamos el documento
                                    'Verificar que exista
                                    resCot = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetCotizaciones(0, Nothing, Me.DocumentoActual.TipoComp, Me.DocumentoActual.IdTipoComp, Me.DocumentoActual.SecComp))
                                    If mostrarAlertas Then
                                        PeldenixCargando.RemoveCargando(Me)
                                    End If
                                    If resCot.Item1.Resultado = VelraRo.ApiEstado.OK Then
                                        If resCot.Item2.Count > 0 Then
                                            Me.DocumentoActual.Secuencial = resCot.Item2(0).Secuencial

                                            resCotConsulta = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetCotizacionPorSecuencial(Me.DocumentoActual.Secuencial))
                                            If resCotConsulta.Item1.Resultado = VelraRo.ApiEstado.OK Then
                                                Me.DocumentoActual = resCotConsulta.Item2
                                            End If
                                        End If
                                    End If
                                Else
                                    ' An existing quote is reloaded by its Secuencial so the form
                                    ' holds the server copy; if the reload fails the local object
                                    ' stays.
                                    resCotConsultaReload = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetCotizacionPorSecuencial(Me.DocumentoActual.Secuencial))
                                    If resCotConsultaReload.Item1.Resultado = VelraRo.ApiEstado.OK Then
                                        Me.DocumentoActual = resCotConsultaReload.Item2
                                    End If
                                End If
                            Else
                                okGuardado = False
                                Me.AlertSave("ERROR", resComp.DetalleTexto)
                                If mostrarAlertas Then
                                    AlbeNor.PeldenixMensaje.Mostrar(resComp.DetalleTexto, "Error al guardar Cotizacion", MessageBoxButton.OK, MessageBoxImage.Error)
                                    Me.pnlMovimiento.EnfocarControlProducto()
                                End If
                            End If


                        Else
                            ' Number in use: the cached voucher list is emptied, the voucher is
                            ' requeried for a fresh next number and other screens are told to
                            ' refresh vouchers, so the next attempt can save.
                            Me.AlertSave("ERROR", "Numero de Comprobante repetido")
                            If mostrarAlertas Then
                                AlbeNor.PeldenixMensaje.Mostrar("El secuencial del comprobante actual ya es usado, intente nuevamente.", "Error al guardar Cotizacion", MessageBoxButton.OK, MessageBoxImage.Error)
                            End If

                            If mostrarAlertas Then
                                PeldenixCargando.SetCargando(Me, "Ajustando Comprobante...")
                            End If
                            ElreNor.ApiContabilidad.ListaComprobantes = New List(Of ElreNor.Comprobante)
                            Await MostrarDatosComp(True)
                            VelraRo.Observable.Notify(TiposEventosObservables.ActualizarComprobantes)
                            If mostrarAlertas Then
                                PeldenixCargando.RemoveCargando(Me)
                            End If
                            If mostrarAlertas Then Me.pnlMovimiento.EnfocarControlProducto()
                        End If
                    Else
                        Me.AlertSave("ERROR", "La cotizacion no tiene items")
                        If mostrarAlertas Then
                            AlbeNor.PeldenixMensaje.Mostrar("El documento no tiene items, agregue alguno para continuar", "Datos Invalidos", MessageBoxButton.OK, MessageBoxImage.Error)
                            Me.pnlMovimiento.EnfocarControlProducto()
                        End If
                    End If
                End If

                ' Released here after every path inside the busy section, successful or not.
                Me.guardandoOcupado = False
            End If
        End If


        If okGuardado Then
            If Me.DocumentoActual.Secuencial > 0 Then
                ' Print is shown only when the reload produced a CotizacionConsulta; if it failed,
                ' the object is still a plain Cotizacion and print stays hidden.
                If Me.DocumentoActual.GetType.Name = GetType(CotizacionConsulta).Name Then
                    Me.btnImprimir.Visibility = Windows.Visibility.Visible
                End If
            End If
        End If

        Return okGuardado

    End Function

#End Region

#End Region

    ''' <summary>
    ''' After a row drag, the grid's displayed order becomes the item order. The short waits give
    ''' the grid time to finish the drop before it is read and before the target row is focused.
    ''' Items are renumbered and the result auto-saved.
    ''' </summary>
    Private Async Sub GridMovimientos_TerminaDeArrastrarFila(sender As Object, e As DevExpress.Xpf.Core.DropRecordEventArgs)
        Await Task.Run(Sub() Thread.Sleep(100))
        Dim listaMovimientos As List(Of CotizacionMovimiento) = Me.gridMovimientos.GetDatosFiltrados(Of CotizacionMovimiento)()
        Me.DocumentoActual.Movimientos = listaMovimientos
        RecalcularNumItemMovimientos(True)
        Await Task.Run(Sub() Thread.Sleep(100))
        Me.gridMovimientos.SetItemEnfocado(e.TargetRowHandle)
        CalcularNumeroItemMov()
        Await Guardar(False)
    End Sub

    ''' <summary>
    ''' Receives an item from the movement panel. An edit replaces the stored item with the same
    ''' Item number in place; if none matches, IndexOf gives -1 and the item is appended. New items
    ''' are appended. The grid is rebound and the quote auto-saved.
    ''' </summary>
    Private Async Sub PnlMovimiento_AgregarItem(sender As Object, e As AgregandoItemArgs)

        Dim mov As CotizacionMovimiento = e.ItemObjeto

        If e.EditandoItem Then
            Dim movViejo As CotizacionMovimiento = Me.DocumentoActual.Movimientos.FirstOrDefault(Function(m) m.Item = mov.Item)

            If Me.DocumentoActual.Movimientos.Count > 0 Then
                'Encontrar el indice
                Dim indexEdit As Integer = Me.DocumentoActual.Movimientos.IndexOf(movViejo)

                If indexEdit >= 0 Then
                    Me.DocumentoActual.Movimientos(indexEdit) = mov
                Else
                    Me.DocumentoActual.Movimientos.Add(mov)
                End If
            Else
                Me.DocumentoActual.Movimientos.Add(mov)
            End If
        Else
            Me.DocumentoActual.Movimientos.Add(mov)
        End If

        Me.gridMovimientos.Datos = Nothing
        Me.gridMovimientos.Datos = Me.DocumentoActual.Movimientos

        Await Guardar(False)
    End Sub

    ''' <summary>
    ''' Removes an item after confirmation. If the panel is editing that same item (same number and
    ''' product), editing is cancelled so the panel does not write it back.
    ''' </summary>
    Private Async Sub QuitarMovimiento(ByVal movimiento As CotizacionMovimiento)
        If Not IsNothing(movimiento) Then
            If AlbeNor.PeldenixMensaje.Mostrar("¿Esta seguro que desea eliminar el item seleccionado?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then

                Dim itemSel As Integer = Me.DocumentoActual.Movimientos.IndexOf(movimiento)

                'Si esta editando el item, limpiarlo
                If Me.pnlMovimiento.MovimientoActual IsNot Nothing Then
                    If Me.pnlMovimiento.MovimientoActual.Item = movimiento.Item And Me.pnlMovimiento.MovimientoActual.Producto = movimiento.Producto Then
                        Me.pnlMovimiento.EditandoMovimiento = False
                    End If
                End If
                ' The item is found by number, not reference, then the rest are renumbered from 1,
                ' e.g. removing item 2 of 1, 2, 3 leaves 1, 2.
                Me.DocumentoActual.Movimientos.Remove(Me.DocumentoActual.Movimientos.First(Function(m) m.Item = movimiento.Item))

                'Recalcular Items Movimientos
                Dim NumItem As Integer = 1
                For Each mov In DocumentoActual.Movimientos
                    mov.Item = NumItem
                    NumItem += 1
                Next

                Me.gridMovimientos.Datos = Nothing
                Me.gridMovimientos.Datos = Me.DocumentoActual.Movimientos

                CalcularNumeroItemMov()

                ' Focuses the row before the removed one, e.g. removing index 2 focuses row 1;
                ' removing the first row passes -1.
                Me.gridMovimientos.SetItemEnfocado(itemSel - 1)

                Await Guardar(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the item into the movement panel for editing; a failed load is reported and nothing
    ''' changes.
    ''' </summary>
    Private Async Sub EditarMovimiento(ByVal movimiento As CotizacionMovimiento)
        If Not IsNothing(movimiento) Then

            Try
                Await Me.pnlMovimiento.CargarMovimientoEnForm(movimiento)
            Catch ex As Exception
                AlbeNor.PeldenixMensaje.Mostrar(ex.Message, "Error al cargar el item", MessageBoxButton.OK, MessageBoxImage.Error)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Resets the screen for a new quote: empty controls except the city, which defaults to the
    ''' office city, a fresh Cotizacion whose item list is shared with the panel, and a reloaded
    ''' voucher number. It also hides print, disables invoicing and leaves modify mode.
    ''' </summary>
    Public Async Sub LimpiarFormulario()
        Me.txbTercero.ValordelControl = Nothing
        Me.txbTerceroNombre.ValordelControl = Nothing
        Me.txbCiudad.ValordelControl = Nothing
        Me.txbAsunto.ValordelControl = Nothing
        Me.txbComp.ValordelControl = Nothing
        Me.txbNumero.ValordelControl = Nothing
        Me.txbFechaDocumento.ValordelControl = Nothing
        Me.txbComentario.ValordelControl = Nothing
        Me.txbCiudad.ValordelControl = Parametros.OficinaIngreso.Ciudad
        Me.txbVendedor.ValordelControl = Nothing

        Me.DocumentoActual = New Cotizacion
        Me.pnlMovimiento.ControlDocumento.ListaMovimientos = Me.DocumentoActual.Movimientos

        ' The requery is needed so the next number shown includes any quote saved since the
        ' voucher was last read.
        Await MostrarDatosComp(True)

        Me.AlertSave("HIDE")
        Me.pnlMovimiento.LimpiarFormularioMovimiento(True, True)
        Me.gridMovimientos.Datos = Nothing
        CalcularTotales()

        Me.btnImprimir.Visibility = Windows.Visibility.Hidden
        Me.btnFacturar.IsEnabled = False
        Me.EstaModificando = False

        Me.txbTercero.Enfocar()
    End Sub


End Class
