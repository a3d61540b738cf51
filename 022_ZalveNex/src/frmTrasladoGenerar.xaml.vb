' A WPF user control for composing an inventory transfer, holding the current transfer, an origin
' and a destination inventory document, the current movement and their vouchers. It sets up the
' shared movement-entry panel, the columns of the movements grid and the button icons. It also
' runs a five-second timer and offers a picker for the transfer type. The picker reads
' ListaTiposTraslados and writes TrasladoTipoActual plus the type and account text boxes, so the
' list must be filled before the picker is shown. The panel is given the origin document's
' movement list, so rows entered there belong to that document.
Imports VelraRo
Imports ElreNor
Imports AlbeNor
Imports ZalvaBex
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Threading
Imports BelneLio
Imports DradeNo
Imports PeldenixOffline
Imports ZentaVo

Partial Public Class frmTrasladoGenerar
    Inherits System.Windows.Controls.UserControl
    Implements IObserver


    ''' <summary>
    ''' Each public document object starts as a new instance, so code reading it before anything is
    ''' loaded does not meet Nothing.
    ''' </summary>
    Public Property TrasladoActual As Traslados = New Traslados
    Public Property DocumentoActualOrigen As DocumentoInventario = New DocumentoInventario
    Public Property DocumentoActualDestino As DocumentoInventario = New DocumentoInventario
    Public Property MovimientoActual As MovimientoInventario = New MovimientoInventario
    Private Property ComprobanteActualOrigen As Comprobante
    Private Property comprobanteActualDestino As Comprobante

    ''' <summary>
    ''' Created and started only by IniciaTimer, whose Tick handler runs every five seconds.
    ''' </summary>
    Private TimerActualizaConsecutivoSiguiente As System.Windows.Threading.DispatcherTimer

    ''' <summary>
    ''' Both permission flags default to True and carry PermisoSistema attributes naming the create
    ''' and update options; Transacciones reads only PuedeCrear.
    ''' </summary>
    <PermisoSistema(OpcionesPermisos.TrasladoCreate)>
    Private PuedeCrear As Boolean = True

    <PermisoSistema(OpcionesPermisos.TrasladoUpdate)>
    Private PuedeModificar As Boolean = True

    Private cargoForm As Boolean = False
    Private EditandoTraslado As Boolean = False
    ''' <summary>
    ''' Source for the transfer-type picker; if it is empty, the picker has no rows and
    ''' SeleccionarTipoTraslado cannot match a type.
    ''' </summary>
    Private ListaTiposTraslados As New List(Of TrasladosTipo)
    Private ListaBodegas As New List(Of Bodegas)
    Private ListaComprobantes As New List(Of Comprobante)
    ''' <summary>
    ''' Replaced only when a picked code matches an entry in ListaTiposTraslados; it starts as an
    ''' empty instance.
    ''' </summary>
    Private TrasladoTipoActual As New TrasladosTipo
    Private ClearMovimientos As Boolean

    ''' <summary>
    ''' Asigna las propiedades que son solo para este control
    ''' </summary>
    Private Sub CambiaPropiedadesPnlMovimientos()
        pnlMovimiento.TipoDoc = "TB"
        ' The warehouse part of the shared panel is disabled, so the user cannot pick a warehouse
        ' there.
        pnlMovimiento.pnlBodega.IsEnabled = False

        pnlMovimiento.ControlDestinoFoco = btnGuardar
        pnlMovimiento.TipoItem = TipoMovimientoItem.InventarioItem
        ' Stock checks on entered products are switched off whenever ApiGeneral.ModoPrimo is True.
        pnlMovimiento.ControlDocumento.ValidarExistenciaProductos = Not ApiGeneral.ModoPrimo
        ' Hands the panel the origin document's Movimientos, tying the panel's entries to that
        ' document rather than the destination one.
        pnlMovimiento.ControlDocumento.ListaMovimientos = DocumentoActualOrigen.Movimientos
        pnlMovimiento.ControlDocumento.PedirDatosIndividualizado = True
        ' The unit price is read-only because transfers take their value from the items, not from
        ' typed prices.
        pnlMovimiento.txbPrecioUnitario.SoloLectura = True

        ' Date drops any time part, so the document date is the working date at midnight.
        dtpFechaDocumento.ValordelControl = Parametros.FechaTrabajo.Date

        ' Validation flags are set before LimpiarFormularioMovimiento so that the cleared fields
        ' are already under change-time validation.
        pnlMovimiento.txbPrecioUnitario.RevisarInvalidoCambiaTexto = True
        pnlMovimiento.txbCantidad.RevisarInvalidoCambiaTexto = True
        pnlMovimiento.txbTotal.RevisarInvalidoCambiaTexto = True
        pnlMovimiento.LimpiarFormularioMovimiento(True, True)
    End Sub

    Private Sub Transacciones()
        ' Save is gated by the create permission alone; PuedeModificar plays no part here.
        btnGuardar.IsEnabled = PuedeCrear
    End Sub

    Private Sub IniciaTimer()
        ' DispatcherTimer raises Tick on the UI thread, so ActualizaConsecutivo_Tick can touch
        ' controls without marshalling. Here the interval is 0 h, 0 min, 5 s.
        TimerActualizaConsecutivoSiguiente = New DispatcherTimer()
        AddHandler TimerActualizaConsecutivoSiguiente.Tick, AddressOf ActualizaConsecutivo_Tick
        TimerActualizaConsecutivoSiguiente.Interval = New TimeSpan(0, 0, 5)
        TimerActualizaConsecutivoSiguiente.Start()
    End Sub

    Private Sub CargarImagenesFormulario()
        ' This is a pack URI into the AlbeNor assembly; NameOf yields the namespace name,
        ' which must equal the assembly name for the icons to load.
        ImgBtnCompras.Source = New Media.Imaging.BitmapImage(New Uri("/" & NameOf(AlbeNor) & ";component/Recursos/Iconos/Acciones/CajaDinero_32x32.png", UriKind.Relative))
        ' Same pack URI pattern as the line above, one icon per toolbar button.
        ImgBtnLimpiar.Source = New Media.Imaging.BitmapImage(New Uri("/" & NameOf(AlbeNor) & ";component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New Media.Imaging.BitmapImage(New Uri("/" & NameOf(AlbeNor) & ";component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New Media.Imaging.BitmapImage(New Uri("/" & NameOf(AlbeNor) & ";component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnAnular.Source = New Media.Imaging.BitmapImage(New Uri("/" & NameOf(AlbeNor) & ";component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New Media.Imaging.BitmapImage(New Uri("/" & NameOf(AlbeNor) & ";component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New Media.Imaging.BitmapImage(New Uri("/" & NameOf(AlbeNor) & ";component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        ImgBtnImportar.Source = New Media.Imaging.BitmapImage(New Uri("/" & NameOf(AlbeNor) & ";component/Recursos/Iconos/Acciones/Importar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearGrillaMovimientos()

        ' Dato uses NameOf on MovimientoInventario members, so renaming a property updates the
        ' binding path; columns whose Titulo is NameOf show the raw property name as header.
        Dim columnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = NameOf(MovimientoInventario.Item), .Titulo = NameOf(MovimientoInventario.Item),
                                    .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center,
                                    .Alineacion = HorizontalAlignment.Center},
             New ColumnaGrilla With {.Dato = NameOf(MovimientoInventario.Producto), .Titulo = NameOf(MovimientoInventario.Producto), .TipoDato = TipoDatoGrilla.Texto,
                                    .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
             New ColumnaGrilla With {.Dato = NameOf(MovimientoInventario.NombreProducto), .Titulo = "Nombre del " & NameOf(MovimientoInventario.Producto), .TipoDato = TipoDatoGrilla.Texto,
                                    .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = NameOf(MovimientoInventario.Cantidad), .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                                    .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = NameOf(MovimientoInventario.Ajuste), .Titulo = NameOf(MovimientoInventario.Ajuste), .TipoDato = TipoDatoGrilla.Moneda,
                                    .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = NameOf(MovimientoInventario.ValorTotal), .Titulo = "Valor Traslado", .TipoDato = TipoDatoGrilla.Moneda,
                                    .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
             New ColumnaGrilla With {.Dato = NameOf(MovimientoInventario.CantidadPresentacion), .Titulo = "Cantidad Pres", .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                                    .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = NameOf(MovimientoInventario.Presenta), .Titulo = "Presentación", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = NameOf(MovimientoInventario.TextoSeriales), .Titulo = "Serial", .TipoDato = TipoDatoGrilla.Texto,
                                    .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = NameOf(MovimientoInventario.Lote), .Titulo = NameOf(MovimientoInventario.Lote), .TipoDato = TipoDatoGrilla.Texto,
                                    .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
                                      New ColumnaGrilla With {.Dato = NameOf(MovimientoInventario.Talla), .Titulo = NameOf(MovimientoInventario.Talla), .TipoDato = TipoDatoGrilla.Texto,
                                    .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = NameOf(MovimientoInventario.FechaVence), .Titulo = "Vence", .TipoDato = TipoDatoGrilla.Fecha,
                                    .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = NameOf(MovimientoInventario.Individualizado), .Titulo = "Indiv.", .TipoDato = TipoDatoGrilla.Booleano,
                                    .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center}}
        ' Assigning the whole list at once gives the grid its column layout in the order built
        ' above.
        gridMovimientos.Columnas = columnas

    End Sub

    ''' <summary>
    ''' Opens a modal search of transfer types and returns True only when a code is picked; with
    ''' cerrarVenta True, a cancel also closes this control.
    ''' </summary>
    Private Function SeleccionarTipoTraslado(Optional ByVal cerrarVenta As Boolean = False) As Boolean
        ' ColumnaValor is Tipo, so tipoSel is the chosen type code, later compared against
        ' TrasladosTipo.Tipo. Only types whose Clase is TrasladoClase.Traslados are offered; the
        ' window is 400 by 600.
        Dim tipoSel = PeldenixVentana.Mostrar(New PeldenixBusqueda With {
                .ColumnaValor = NameOf(TrasladosTipo.Tipo),
                .Columnas = New ListaColumnaGrilla From {
                New ColumnaGrilla With {.Dato = NameOf(TrasladosTipo.Tipo), .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left, .Alineacion = HorizontalAlignment.Left},
                New ColumnaGrilla With {.Dato = NameOf(TrasladosTipo.NombreTipo), .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True}},
                 .Datos = ListaTiposTraslados.Where(Function(a) a.Clase = TrasladoClase.Traslados).ToList},
                "Tipo de Traslados", Me, 400, 600)


        ' With no selection, nothing on the form changes, and the caller receives False.
        If IsNothing(tipoSel) Then
            If cerrarVenta Then PeldenixVentana.Cerrar(Nothing, Me)
            Return False
        End If

        ' If several types share the code, the first in list order wins. If none matches,
        ' TrasladoTipoActual and txbCuenta keep their earlier values.
        Dim list = ListaTiposTraslados.Where(Function(f) f.Tipo = tipoSel).ToList()
        If list.Count > 0 Then
            TrasladoTipoActual = list(0)
            txbCuenta.ValordelControl = TrasladoTipoActual.Cuenta
        End If

        ' The code box is filled even when no matching type was found, so it may show a code whose
        ' account was not loaded.
        txbTipoTraslado.ValordelControl = CStr(tipoSel)
        Return True

    End Function

End Class
