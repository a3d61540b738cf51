' Drives a WPF screen for entering, searching, saving, voiding, printing and invoicing orders for
' customers or suppliers. The menu tag parameter read at load ("Cliente" or any other value,
' handled as supplier) decides the grid columns, visible controls, permission set and voucher id.
' Loading fills warehouses, products and third parties from the APIs, then asks for a voucher;
' cancelling that closes the screen, and only after a choice does the screen subscribe to refresh
' events. Order lines live in OrdenCompraActual.Movimientos, which is shared with the line-entry
' panel, rebound to the grid after every add, edit, removal or import, and summed by
' CalcularTotales. Saving validates the header, copies control values into the order through
' GetOrdenCompra, sends it, prints the stored result and resets the form.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports ZalvaBex
Imports AlbeNor
Imports VelraRo
Imports BelneLio
Imports ZalvaBex.ApiFacturacion
Imports ElreNor
Imports ElreNor.ApiContabilidad

Public Class frmOrdenCompra
    Implements IObserver

    ''' <summary>
    ''' Order being edited. Its Movimientos list is handed to the panel's ControlDocumento and to
    ''' the grid, so any replacement of this object must be followed by handing over the new list
    ''' again, as CargarDocumento and LimpiarFormulario do.
    ''' </summary>
    Dim OrdenCompraActual As New OrdenCompra
    ''' <summary>
    ''' Set once in UserControl_Loaded from the menu tag. Every branch tests only for "Cliente", so
    ''' any other value takes the supplier path.
    ''' </summary>
    Dim TipoOrden As String

    'Clientes
    <PermisoSistema(3368)> Dim PuedeCrearOrdenCliente As Boolean = True
    <PermisoSistema(3369)> Dim PuedeModificarOrdenCliente As Boolean = True
    <PermisoSistema(3370)> Dim PuedeAnularOrdenCliente As Boolean = True
    <PermisoSistema(3372)> Dim PuedeImprimirOrdenCliente As Boolean = True
    <PermisoSistema(3373)> Dim PuedeBuscarOrdenCliente As Boolean = True

    'Proveedores
    <PermisoSistema(3600)> Dim PuedeCrearOrdenProv As Boolean = True
    <PermisoSistema(3601)> Dim PuedeModificarOrdenProv As Boolean = True
    <PermisoSistema(3602)> Dim PuedeAnularOrdenProv As Boolean = True
    <PermisoSistema(3603)> Dim PuedeImprimirOrdenProv As Boolean = True
    <PermisoSistema(3604)> Dim PuedeBuscarOrdenProv As Boolean = True

    ''' <summary>
    ''' Guards UserControl_Loaded so the heavy setup runs only once. It is set only after a voucher
    ''' has been chosen.
    ''' </summary>
    Dim CargoForm As Boolean
    Dim ListaVendedores As New List(Of Vendedor)
    Dim ListaProductos As New List(Of Producto)
    Dim ComprobanteActual As Comprobante
    ''' <summary>
    ''' Holds a Boolean in an Object field, read through CBool in BtnGuardar_Click. It is True after
    ''' an existing order is loaded by search, which makes saving require the modify permission
    ''' instead of only the create one.
    ''' </summary>
    Dim EstaModificando As Object = False
    ''' <summary>
    ''' When True, the next import clears the existing lines before adding new ones, then resets
    ''' itself.
    ''' </summary>
    Dim ClearMovimientos As Boolean

    ''' <summary>
    ''' Loads the toolbar icons as pack URIs relative to the AlbeNor assembly's resources.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnFacturar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Factura_32x32.png", UriKind.Relative))
        ImgBtnAnular.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        ImgBtnImportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Importar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Enables the four toolbar buttons from the permission set that matches TipoOrden. It must run
    ''' after TipoOrden is assigned, otherwise the supplier flags are used.
    ''' </summary>
    Private Sub ValidarTransaccion()
        'Permisos :)
        If TipoOrden = "Cliente" Then
            btnGuardar.IsEnabled = PuedeCrearOrdenCliente
            btnAnular.IsEnabled = PuedeAnularOrdenCliente
            btnBuscar.IsEnabled = PuedeBuscarOrdenCliente
            btnImprimir.IsEnabled = PuedeImprimirOrdenCliente
        Else
            btnGuardar.IsEnabled = PuedeCrearOrdenProv
            btnAnular.IsEnabled = PuedeAnularOrdenProv
            btnBuscar.IsEnabled = PuedeBuscarOrdenProv
            btnImprimir.IsEnabled = PuedeImprimirOrdenProv
        End If
    End Sub


    ''' <summary>
    ''' Builds the line grid. The column set depends on TipoOrden, so this must run after TipoOrden
    ''' is read. Customer orders get a Descuento column before SubTotal. Supplier orders get a
    ''' hidden, unbound Fletes column after SubTotal and a dispatched-quantity column before the
    ''' invoiced flag.
    ''' </summary>
    Private Sub CrearGrillaOrdenes()
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {.Dato = "Item", .Titulo = "Item", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "Talla", .Titulo = "Talla", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 35})
        columnas.Add(New ColumnaGrilla With {.Dato = "CantPres", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "ValorUnidad", .Titulo = "Valor Unidad", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})

        If TipoOrden = "Cliente" Then
            columnas.Add(New ColumnaGrilla With {.Dato = "Descuento", .Titulo = "Descuento", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        End If
        columnas.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "SubTotal", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        If TipoOrden = "Proveedor" Then
            columnas.Add(New ColumnaGrilla With {.Dato = "", .Titulo = "Fletes", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Visible = False})
        End If
        columnas.Add(New ColumnaGrilla With {.Dato = "ValIva", .Titulo = "Valor Impuestos", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "ValorTotalFinal", .Titulo = "Valor Total", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        If TipoOrden = "Proveedor" Then
            columnas.Add(New ColumnaGrilla With {.Dato = "CantDesp", .Titulo = "Cant Desp", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        End If
        columnas.Add(New ColumnaGrilla With {.Dato = "Facturado", .Titulo = "Fact", .TipoDato = TipoDatoGrilla.Imagen, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        ' Columns are assigned in one step after the list is fully built, so the grid sees the
        ' final order.
        gridMovimientos.Columnas = columnas

    End Sub

    ''' <summary>
    ''' Adds "Editar Item" and "Quitar Item" to the grid's context menu, wired to the same handlers
    ''' used by double-click and the Delete key.
    ''' </summary>
    Private Sub CrearBotonesGrillas()

        Dim btnEditar As New DevExpress.Xpf.Bars.BarButtonItem()
        btnEditar.Content = "Editar Item"
        btnEditar.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/EditarDatos_32x32.png", UriKind.Relative))
        AddHandler btnEditar.ItemClick, AddressOf MenuEditar_ItemClick

        Dim btnQuitar As New DevExpress.Xpf.Bars.BarButtonItem()
        btnQuitar.Content = "Quitar Item"
        btnQuitar.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        AddHandler btnQuitar.ItemClick, AddressOf MenuQuitar_ItemClick

        gridMovimientos.AccionesMenu.Add(btnEditar)
        gridMovimientos.AccionesMenu.Add(btnQuitar)

    End Sub

    ''' <summary>
    ''' Selecting a row loads it into the entry panel, except lines already invoiced, which only get
    ''' an informational message.
    ''' </summary>
    Private Sub GridMovimientos_SeleccionaItem(sender As Object, e As EventArgs)
        Dim item As OrdenDetalle = gridMovimientos.ItemSeleccionado
        If Not item.Facturado Then
            EditarMovimiento(item)
        Else
            PeldenixMensaje.Mostrar("El movimiento ya fue facturado, no se puede editar", "Acción Invalida", MessageBoxButton.OK, MessageBoxImage.Information)
        End If
    End Sub

    ''' <summary>
    ''' Copies header control values into OrdenCompraActual and returns that same instance. Voucher
    ''' type, id, next number, the not-invoiced flag and state "A" are set only while Secuencial is
    ''' 0, so an order loaded by search keeps its stored numbering. The vendor is overwritten only
    ''' when the control is not blank. Bodega is taken from the last line, and TotalMov is the line
    ''' count; for example, 3 lines give TotalMov 3.
    ''' </summary>
    Private Function GetOrdenCompra() As OrdenCompra
        If TipoOrden = "Cliente" Then
            OrdenCompraActual.Cliente = True
        Else
            OrdenCompraActual.Cliente = False
        End If

        If OrdenCompraActual.Secuencial = 0 Then
            OrdenCompraActual.TipoComp = ComprobanteActual.TipoComprobante
            OrdenCompraActual.IdTipoComp = ComprobanteActual.IdComprobante
            OrdenCompraActual.Seccomp = ComprobanteActual.NumeroSiguiente
            OrdenCompraActual.Facturado = False
            OrdenCompraActual.Estado = "A"
        End If

        If Not String.IsNullOrWhiteSpace(txbVendedor.ValordelControl) Then
            OrdenCompraActual.Vendedor = txbVendedor.ValordelControl
        End If
        OrdenCompraActual.Tercero = txbTercero.ValordelControl
        OrdenCompraActual.Fecha = txbFecha.ValordelControl
        OrdenCompraActual.Comentario = txbComentario.ValordelControl
        OrdenCompraActual.Oficina = Parametros.OficinaIngreso.Codigo
        If OrdenCompraActual.Movimientos.Count > 0 Then
            OrdenCompraActual.Bodega = OrdenCompraActual.Movimientos.Last.Bodega
        End If
        OrdenCompraActual.TotalMov = OrdenCompraActual.Movimientos.Count

        Return OrdenCompraActual
    End Function

    ''' <summary>
    ''' Checks every header rule without stopping at the first failure, so all invalid controls get
    ''' their error mark in one pass. Returns False if any check failed.
    ''' </summary>
    Private Function ValidarDocumento() As Boolean
        Dim valido As Boolean = True

        If TipoOrden = "Cliente" Then
            ' Vendor is required only for customer orders. A blank or non-numeric value leaves
            ' codVendedor at 0, which fails the check.
            Dim codVendedor As Long = 0
            Long.TryParse(txbVendedor.ValordelControl, codVendedor)
            If codVendedor <= 0 Then
                txbVendedor.ErrorControl("El vendedor es obligatorio")
                valido = False
            End If
        End If

        Dim tercero As Cliente = txbTercero.ItemSeleccionado
        If IsNothing(tercero) Then
            txbTercero.ErrorControl("El tercero es obligatorio")
            valido = False
        End If

        ' A date that does not parse leaves fechaDoc at Date.MinValue (year 1), so it fails the
        ' year check along with any date before 1991.
        Dim fechaDoc As New Date
        Date.TryParse(txbFecha.ValordelControl, fechaDoc)
        If fechaDoc.Year < 1991 Then
            txbFecha.ErrorControl("La fecha del documento es invalida")
            valido = False
        End If

        Return valido
    End Function

    ''' <summary>
    ''' Shows an order in the form. Header controls are filled only for saved orders (Secuencial
    ''' greater than 0). The grid, the panel's line list and the current order all point to
    ''' orden.Movimientos afterwards. A voided order disables invoicing, line entry and the grid and
    ''' shows the void banner; otherwise these are re-enabled.
    ''' </summary>
    Private Sub CargarDocumento(orden As OrdenCompra)
        OrdenCompraActual = orden

        If orden.Secuencial > 0 Then
            txbFecha.ValordelControl = OrdenCompraActual.Fecha
            txbComprobante.ValordelControl = OrdenCompraActual.TipoComp
            txbNumeroComprobante.ValordelControl = OrdenCompraActual.Seccomp
            txbTercero.ValordelControl = OrdenCompraActual.Tercero
            txbVendedor.ValordelControl = OrdenCompraActual.Vendedor
            txbComentario.ValordelControl = OrdenCompraActual.Comentario
            pnlMovimiento.txbBodega.ValordelControl = OrdenCompraActual.Bodega
        End If

        gridMovimientos.Datos = orden.Movimientos
        pnlMovimiento.LimpiarFormularioMovimiento(True, True)
        pnlMovimiento.ControlDocumento.ListaMovimientos = OrdenCompraActual.Movimientos

        txbFecha.Enfocar()

        If OrdenCompraActual.Anulado Then
            btnFacturar.IsEnabled = False
            pnlMovimiento.IsEnabled = False
            gridMovimientos.IsEnabled = False
            lbInfo.Text = "PEDIDO ANULADO"
            lbInfo.Visibility = Visibility.Visible
            btnAnular.Visibility = Visibility.Collapsed
        Else
            btnFacturar.IsEnabled = True
            pnlMovimiento.IsEnabled = True
            gridMovimientos.IsEnabled = True
            lbInfo.Visibility = Visibility.Collapsed
            btnAnular.Visibility = Visibility.Visible
        End If

        ' The invoice button is only ever made visible here for customer orders, so supplier
        ' orders cannot be sent to invoicing.
        If TipoOrden = "Cliente" Then
            btnFacturar.Visibility = Visibility.Visible
        End If
        btnImprimir.Visibility = Visibility.Visible


    End Sub

    ''' <summary>
    ''' Opens the document search limited to orders of the current kind, and to the current third
    ''' party when one is entered. The date range runs from the first day of the working year
    ''' through the last day of the working month; for example, a working date in month 3 gives
    ''' month 1 day 1 up to the last day of month 3.
    ''' </summary>
    Private Sub BuscarOrdenCompra()
        Dim idTercero As Long = 0
        Dim esCliente As Integer = 0
        Dim fechaDesde = New Date(Parametros.FechaTrabajo.Year, 1, 1)
        ' The last day of the month is obtained by taking day 1 of the working month, adding one
        ' month and subtracting one day, which handles months of 28 to 31 days.
        Dim fechaHasta = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1).AddMonths(1).AddDays(-1)

        If TipoOrden = "Cliente" Then
            esCliente = 1
        End If

        If Not String.IsNullOrWhiteSpace(txbTercero.ValordelControl) Then
            idTercero = txbTercero.ValordelControl
        End If

        Dim frmBusq As New frmBuscarDocumentoAuxiliar With {
            .FechaDesde = fechaDesde,
            .FechaHasta = fechaHasta,
            .TipoBusqueda = "Orden",
            .EsCliente = esCliente,
            .Tercero = idTercero
        }
        Dim oRes = PeldenixVentana.Mostrar(frmBusq, "Buscar Ordenes de Compra", Me)
        ' A non-null result is the chosen order, loaded as an edit. Its own date becomes the
        ' minimum allowed date, replacing the working-date minimum set at load.
        If Not IsNothing(oRes) Then
            Dim ordenbus As OrdenCompraConsulta = oRes
            CargarDocumento(ordenbus)
            EstaModificando = True
            pnlMovimiento.txbProducto.Enfocar()
            txbFecha.ValorMinimo = New Date(ordenbus.Fecha.Year, ordenbus.Fecha.Month, ordenbus.Fecha.Day)
        End If
    End Sub

    Private Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        BuscarOrdenCompra()
    End Sub


    ''' <summary>
    ''' Sums the line values into the header labels and the order's total fields. The no-base amount
    ''' is subtracted from the product total, and ValorTotal is that reduced total plus tax. For
    ''' example, lines with Valor 100 and 50, VrNoBase 10 and 0, and ValIva 19 and 9.5 give products
    ''' 140, taxes 28.5 and ValorTotal 168.5. The document label instead shows the sum of
    ''' ValorTotalFinal.
    ''' </summary>
    Private Sub CalcularTotales()
        Dim totalOrden As Decimal = OrdenCompraActual.Movimientos.Sum(Function(m) m.Valor)
        Dim ivatotal As Decimal = OrdenCompraActual.Movimientos.Sum(Function(m) m.ValIva)
        Dim totalGeneral As Decimal = OrdenCompraActual.Movimientos.Sum(Function(m) m.ValorTotalFinal)
        Dim TotalnoBase As Decimal = OrdenCompraActual.Movimientos.Sum(Function(m) m.VrNoBase)

        totalOrden -= TotalnoBase

        lbTotalProductos.Text = totalOrden.ToString("$#,##0.00")
        lbTotalImpuestos.Text = ivatotal.ToString("$#,##0.00")
        lbTotalDocumento.Text = totalGeneral.ToString("$#,##0.00")
        lbNoBase.Text = TotalnoBase.ToString("$#,##0.00")
        OrdenCompraActual.ValorMov = totalOrden
        OrdenCompraActual.ValorIva = ivatotal
        OrdenCompraActual.VrNoBaseTotal = TotalnoBase
        OrdenCompraActual.ValorTotal = OrdenCompraActual.ValorMov + OrdenCompraActual.ValorIva
    End Sub

    ''' <summary>
    ''' Opens the print dialog for the order identified by its Secuencial, so this only points to a
    ''' stored order once OrdenCompraActual holds a saved result.
    ''' </summary>
    Private Sub Imprimir()
        Dim frmImp As New frmDocumentoPrint With {
                .TipoDoc = "ORDEN",
                .SecuencialDocumento = OrdenCompraActual.Secuencial
            }
        PeldenixVentana.Mostrar(frmImp, "Imprimir Documento", Me)
    End Sub

    Private Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        Imprimir()
    End Sub

    ''' <summary>
    ''' Receives a line from the entry panel. When editing, the line with the same Item number is
    ''' replaced in place, keeping its position in the list. If no match is found, or the list is
    ''' empty, the line is appended. New lines are always appended.
    ''' </summary>
    Private Sub PnlMovimiento_AgregarItem(sender As Object, e As AgregandoItemArgs)
        Dim movimiento As OrdenDetalle = e.ItemObjeto
        If e.EditandoItem Then
            Dim itemEditado = OrdenCompraActual.Movimientos.FirstOrDefault(Function(m) m.Item = movimiento.Item)
            If OrdenCompraActual.Movimientos.Count > 0 Then
                Dim indexOriginal = OrdenCompraActual.Movimientos.IndexOf(itemEditado)
                If indexOriginal >= 0 Then
                    OrdenCompraActual.Movimientos(indexOriginal) = movimiento
                Else
                    'No se encontro el movimiento en la Lista
                    OrdenCompraActual.Movimientos.Add(movimiento)
                End If
            Else
                OrdenCompraActual.Movimientos.Add(movimiento)
            End If
        Else
            OrdenCompraActual.Movimientos.Add(movimiento)
        End If


        ' Assigning Nothing before the same list instance makes the grid see a changed value and
        ' rebind.
        gridMovimientos.Datos = Nothing
        gridMovimientos.Datos = OrdenCompraActual.Movimientos
    End Sub

    Private Sub PnlMovimiento_SolicitaReclacularNumItem(sender As Object, e As EventArgs)
        CalcularNumeroItemMov()
    End Sub

    ''' <summary>
    ''' While the panel is not editing an existing line, it proposes the next item number as count
    ''' plus one; for example, 3 lines give 4. Totals are recomputed on every call, including during
    ''' edits.
    ''' </summary>
    Private Sub CalcularNumeroItemMov()
        If Not pnlMovimiento.EditandoMovimiento Then
            Dim numItem As Integer = OrdenCompraActual.Movimientos.Count + 1
            pnlMovimiento.NumItem = numItem
        End If

        CalcularTotales()
    End Sub

    ''' <summary>
    ''' Removes a non-invoiced line after confirmation. If the panel is editing that same line, its
    ''' edit mode is turned off first so a later add does not try to replace a removed line. The
    ''' remaining lines are renumbered from 1; for example, removing item 2 of 4 leaves items 1, 2
    ''' and 3. Focus then moves to the row above the removed position.
    ''' </summary>
    Private Sub QuitarMovimiento(movimiento As OrdenDetalle)
        If Not IsNothing(movimiento) Then
            If Not movimiento.Facturado Then
                Dim dlgRes = PeldenixMensaje.Mostrar("¿Esta seguro que desea eliminar el item seleccionado?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question)
                If dlgRes = MessageBoxResult.Yes Then
                    Dim indexQuitado As Integer = OrdenCompraActual.Movimientos.IndexOf(movimiento)

                    If pnlMovimiento.MovimientoActual.Secuencial = movimiento.Sec Then
                        pnlMovimiento.EditandoMovimiento = False
                    End If

                    ' Removal matches by Item number, not by reference. Because renumbering
                    ' follows, Item stays unique and sequential.
                    OrdenCompraActual.Movimientos.Remove(OrdenCompraActual.Movimientos.First(Function(m) m.Item = movimiento.Item))

                    Dim numMov As Integer = 1
                    For Each mov In OrdenCompraActual.Movimientos
                        mov.Item = numMov
                        numMov += 1
                    Next

                    gridMovimientos.Datos = Nothing
                    gridMovimientos.Datos = OrdenCompraActual.Movimientos

                    CalcularNumeroItemMov()

                    gridMovimientos.SetItemEnfocado(indexQuitado - 1, 0)

                End If
            Else
                PeldenixMensaje.Mostrar("El movimiento ya fue facturado, no se puede eliminar", "Acción Invalida", MessageBoxButton.OK, MessageBoxImage.Information)
            End If

        End If
    End Sub


    Private Sub MenuQuitar_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        Dim item As OrdenDetalle = gridMovimientos.ItemSeleccionado
        QuitarMovimiento(item)
    End Sub

    ''' <summary>
    ''' The Delete key follows the same confirm-and-remove path as the context menu.
    ''' </summary>
    Private Sub GridMovimientos_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Delete Then
            Dim item As OrdenDetalle = gridMovimientos.ItemSeleccionado
            QuitarMovimiento(item)
        End If
    End Sub

    Private Sub MenuEditar_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        Dim item As OrdenDetalle = gridMovimientos.ItemSeleccionado
        EditarMovimiento(item)
    End Sub

    ''' <summary>
    ''' When the vendor field is left blank, the first loaded vendor is filled in. Nothing happens
    ''' if the vendor list is empty.
    ''' </summary>
    Private Sub TxbVendedor_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbVendedor.ValordelControl) Then
            If ListaVendedores.Count > 0 Then
                txbVendedor.ValordelControl = ListaVendedores(0).CodVendedor
            End If
        End If
    End Sub

    Private Sub BtnFacturar_Click(sender As Object, e As RoutedEventArgs)
        ' The filtered list replaces the order's lines before the question below. Declining
        ' restores the original lines on this screen.
        Dim movimientosOriginales = OrdenCompraActual.Movimientos
        Dim listFacturar = OrdenCompraActual.Movimientos.Where(Function(d) d.Facturado = False).ToList
        OrdenCompraActual.Movimientos = listFacturar
        Dim tabTitulo As String = "Registrar Ventas"
        ' The sales form receives both this order and its inventory-document form. At this point
        ' both hold only the not-yet-invoiced lines.
        Dim frmNew As New frmFacturacionVentas With {.OrdenFacturar = OrdenCompraActual, .DocumentoActual = OrdenCompraActual.ToDocumentoInv}
        Dim ItemMenu As New PeldenixMenu With {
            .Parametro = "VE",
            .CodInstanciaActual = New Random().NextDouble.ToString()
        }

        Dim imgTab As ImageSource = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/CajaRegistradora_20x20.png", UriKind.Relative))

        ' An order already marked as invoiced needs confirmation before it is invoiced again.
        ' Opening the sales tab always closes this screen.
        If OrdenCompraActual.Facturado Then
            Dim dig = PeldenixMensaje.Mostrar("La Orden ya se encuentra Facturada, ¿Desea volver a facturarla?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question)
            If dig = MessageBoxResult.Yes Then
                frmPrincipal.AbrirFormularioEnTab(frmNew, tabTitulo, imgTab, ItemMenu)
                PeldenixVentana.Cerrar(Nothing, Me)
            Else
                OrdenCompraActual.Movimientos = movimientosOriginales
            End If
        Else
            frmPrincipal.AbrirFormularioEnTab(frmNew, tabTitulo, imgTab, ItemMenu)
            PeldenixVentana.Cerrar(Nothing, Me)
        End If
    End Sub

    ''' <summary>
    ''' When a third party is picked, the panel receives the full record fetched by
    ''' GetTerceroSeleccionado.
    ''' </summary>
    Private Sub txbTercero_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        If Not IsNothing(txbTercero.ItemSeleccionado) Then
            pnlMovimiento.Tercero = GetTerceroSeleccionado()
            Dim codigoTercero = txbTercero.ValordelControl
        End If
    End Sub

    ''' <summary>
    ''' Fetches the full third-party record by the selected item's Identificacion and returns the
    ''' first element of the response list. Returns Nothing when no item is selected.
    ''' </summary>
    Private Function GetTerceroSeleccionado() As Cliente
        Dim clienteSeleccionado As Cliente = txbTercero.ItemSeleccionado
        If Not IsNothing(clienteSeleccionado) Then
            Dim clienteResp = BelneLio.ApiGeneral.GetTercero(clienteSeleccionado.Identificacion, Nothing, Nothing)
            Return clienteResp.Item2(0)
        Else
            Return Nothing
        End If
    End Function

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Import needs a warehouse selected in the panel and a third party entered. The column list
    ''' defines the wizard's template. Presentation and warehouse may be left at 0 and are filled in
    ''' later by CambiarValoresImportados. The error column is not exported and is pinned to the
    ''' right so per-row errors stay visible.
    ''' </summary>
    Private Sub btnImportar_Click(sender As Object, e As RoutedEventArgs)
        If pnlMovimiento.Bodega > 0 Then
            If Not String.IsNullOrWhiteSpace(txbTercero.ValordelControl) Then
                Dim frmImp As New AlbeNor.frmImportarAsistente With {.NombreTipoObjeto = "Movimientos"}
                AddHandler frmImp.ConfirmaImportacion, AddressOf FrmImportar_ConfirmaImportacion

                Dim lista As New ListaColumnaGrilla From {
                    New ColumnaGrilla With {.Dato = "CodigoProducto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .FormatoEnExcel = FormatoColumna.Texto, .AutoAncho = True},
                    New ColumnaGrilla With {.Dato = "CodigoPresentacion", .Titulo = "Presentacion", .TipoDato = TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Center, .Nota = "Colocar el codigo de la presentacion, puede dejarlo vacio o en 0 y se tomara la presentacion predeterminada del producto"},
                    New ColumnaGrilla With {.Dato = "Bodega", .Titulo = "Bodega", .TipoDato = TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Center, .Nota = "Colocar el codigo de la bodega, puede dejarlo vacio o en 0 y se tomara el que selecciono en el formulario."},
                    New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .Alineacion = HorizontalAlignment.Center},
                    New ColumnaGrilla With {.Dato = "ValorTotal", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda, .Alineacion = HorizontalAlignment.Right},
                    New ColumnaGrilla With {.Dato = "ErrorValidacion", .Titulo = "Error", .TipoDato = TipoDatoGrilla.Texto, .VisibleExporta = False, .CongelarColumna = DevExpress.Xpf.Grid.FixedStyle.Right, .Ancho = 300}
                }
                frmImp.ListaColumnas = lista


                PeldenixVentana.Mostrar(frmImp, "Importar Movimientos", Me)
            Else
                PeldenixMensaje.Mostrar("Debe seleccionar un proveedor", "Mensaje")
            End If
        Else
            PeldenixMensaje.Mostrar("Debe seleccionar una Bodega", "Mensaje")
        End If
    End Sub

    ''' <summary>
    ''' Fills defaults in the imported rows in place and returns the same list. Each row is marked
    ''' DC "D". A warehouse of 0 takes the panel's warehouse. A presentation of 0 takes the
    ''' product's presentation marked Predeterminado, or stays 0 when none matches.
    ''' </summary>
    Private Function CambiarValoresImportados(lista As List(Of DatosGenerarMovimiento)) As List(Of DatosGenerarMovimiento)
        For Each item In lista
            item.DC = "D"

            If item.Bodega = 0 Then
                item.Bodega = pnlMovimiento.Bodega
            End If

            If item.CodigoPresentacion = 0 Then
                Dim presentacionPre = ListaPresentaciones.Where(Function(p) p.Producto = item.CodigoProducto And p.Predeterminado).FirstOrDefault
                If Not IsNothing(presentacionPre) Then
                    item.CodigoPresentacion = presentacionPre.CodigoPresentacion
                End If
            End If
        Next

        Return lista
    End Function

    ''' <summary>
    ''' Appends generated movements to the order, numbering them after the existing lines; with 3
    ''' existing lines the first import row becomes item 4. Both branches of the numItem expression
    ''' give count plus one. The grid and the panel are then pointed at the updated list, and totals
    ''' and the next item number are recomputed.
    ''' </summary>
    Private Sub MostrarEnGridMovimientosImportados(movsImportados As List(Of MovimientoInventario))
        If ClearMovimientos Then
            OrdenCompraActual.Movimientos.Clear()
            ClearMovimientos = False
        End If
        Dim numItem As Integer = If(OrdenCompraActual.Movimientos.Count = 0, 1, OrdenCompraActual.Movimientos.Count + 1)

        For Each movi In movsImportados
            movi.Item = numItem
            OrdenCompraActual.Movimientos.Add(movi.ToOrdenDetalle)
            numItem += 1
        Next

        gridMovimientos.Datos = Nothing
        gridMovimientos.Datos = OrdenCompraActual.Movimientos

        pnlMovimiento.ControlDocumento.ListaMovimientos = OrdenCompraActual.Movimientos
        CalcularNumeroItemMov()

    End Sub

    ''' <summary>
    ''' Runs its setup only once. The order of steps matters: warehouses and products load first,
    ''' then TipoOrden is read from the menu tag, and only then can the grid columns and
    ''' kind-specific controls be set up. The screen subscribes to observable events and applies
    ''' permissions only if a voucher is chosen; otherwise SeleccionarComprobante closes it and
    ''' CargoForm stays False.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then
            ConfigurarControlTercero(txbTercero)
            CargarImagenesFormulario()

            ' The date picker allows from the working date through the end of the working year.
            txbFecha.ValorMinimo = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, Parametros.FechaTrabajo.Day)
            txbFecha.ValorMaximo = New Date(Parametros.FechaTrabajo.Year, 12, 31)

            ' Kind-specific controls start hidden and are re-shown by the Select Case below once
            ' TipoOrden is known.
            txbTercero.Visibility = Visibility.Collapsed
            txbVendedor.Visibility = Visibility.Collapsed
            btnAnular.Visibility = Visibility.Collapsed
            btnImprimir.Visibility = Visibility.Collapsed
            btnFacturar.Visibility = Visibility.Collapsed
            lbInfo.Visibility = Visibility.Collapsed

            pnlMovimiento.ControlDestinoFoco = btnGuardar
            pnlMovimiento.TipoItem = TipoMovimientoItem.OrdenItem
            pnlMovimiento.txbDetalleItem.Visibility = Visibility.Collapsed

            PeldenixCargando.SetCargando(Me, "Cargando Bodegas...")
            Await CargarBodegas()

            PeldenixCargando.SetText("Cargando Listado de Productos...", Me)
            Await CargarListaProductos()

            Dim tagPeldenix = GetTagPeldenixMenu(Me)
            TipoOrden = tagPeldenix.Parametro

            CrearGrillaOrdenes()
            CrearBotonesGrillas()

            ' Customer orders show the vendor field, request per-unit data and promotions, and
            ' load clients and vendors. Supplier orders remove the vendor column from the header
            ' layout, enable import and the tax-base, subtotal-without-tax and freight options,
            ' disable discounts, and load suppliers through the same third-party list.
            Select Case TipoOrden
                Case "Cliente"
                    lbFormDocumento.Text = "Datos del Pedido del Cliente"
                    pnlMovimiento.Titulo = "Movimientos del Pedido"
                    pnlMovimiento.TipoDoc = "VE"
                    pnlMovimiento.ControlDocumento.PedirDatosIndividualizado = True
                    pnlMovimiento.ControlDocumento.ConsultarPromociones = True
                    txbTercero.TextoLabel = "Cliente:"
                    txbTercero.Visibility = Visibility.Visible
                    txbVendedor.Visibility = Visibility.Visible
                    btnImportar.Visibility = Visibility.Collapsed
                    lbNoBase.Visibility = Visibility.Collapsed
                    lbValorNOBase.Visibility = Visibility.Collapsed
                    lbTextoFlete.Visibility = Visibility.Collapsed
                    lbFletesOtros.Visibility = Visibility.Collapsed

                    PeldenixCargando.SetText("Cargando Clientes...", Me)
                    Await CargarClientes()

                    PeldenixCargando.SetText("Cargando Vendedores...", Me)
                    Await CargarVendedores()

                Case "Proveedor"
                    lbFormDocumento.Text = "Datos de la Orden a Proveedores"
                    pnlMovimiento.Titulo = "Movimientos de la Orden"
                    pnlMovimiento.TipoDoc = "CO"
                    txbTercero.TextoLabel = "Proveedor:"
                    txbTercero.Visibility = Visibility.Visible
                    btnImportar.Visibility = Visibility.Visible
                    pnlDatosTercero.ColumnDefinitions.Remove(columnVendedor)
                    pnlMovimiento.lbTextoPrecioUnitario.Text = "Precio Unitario Con Imptos:"
                    pnlMovimiento.lbFletesYOtros.Text = "Fletes y Otros:"
                    pnlMovimiento.PermiteNoBaseImpuestos = True
                    pnlMovimiento.PermiteSubTotalSinImpuestos = True
                    pnlMovimiento.PermiteFletesOtrosBaseImpuestos = True
                    pnlMovimiento.PermiteDescuentos = False
                    PeldenixCargando.SetText("Cargando Proveedores...", Me)
                    Await CargarClientes()
            End Select

            PeldenixCargando.RemoveCargando(Me)
            pnlMovimiento.ControlDocumento.ListaMovimientos = OrdenCompraActual.Movimientos
            pnlMovimiento.LimpiarFormularioMovimiento(True, True)
            Dim abrirForm = Await SeleccionarComprobante()
            If abrirForm Then
                Observable.Attach(Me)
                ValidarTransaccion()
                CargoForm = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads the matching list when another screen signals a change. Vendors are reloaded only
    ''' for customer orders, since the vendor field is hidden otherwise.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarClientes()
            Case TiposEventosObservables.ActualizarProductos
                Await CargarListaProductos()
            Case TiposEventosObservables.ActualizarVendedores
                If TipoOrden = "Cliente" Then
                    Await CargarVendedores()
                End If
            Case TiposEventosObservables.ActualizarBodegas
                Await CargarBodegas()
        End Select
    End Sub

    ''' <summary>
    ''' Each loader runs the API call on a worker thread through Task.Run and assigns the result
    ''' after the Await, back on the calling context. On an API error only a message is shown, and
    ''' the previous list is kept. Every loader returns True in both cases.
    ''' </summary>
    Private Async Function CargarClientes() As Task(Of Boolean)
        Dim resp = Await Task.Run(Function() BelneLio.ApiGeneral.GetTercero(0, Nothing, Nothing))
        If resp.Item1.Resultado = ApiEstado.OK Then
            txbTercero.ListaDatos = resp.Item2
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error consultando Terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Function CargarVendedores() As Task(Of Boolean)

        Dim resp = Await Task.Run(Function() ApiFacturacion.GetVendedores(0, Nothing, 0, 0, 0, False))
        If resp.Item1.Resultado = ApiEstado.OK Then
            ListaVendedores = resp.Item2
            txbVendedor.ListaDatos = ListaVendedores
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error consultando Vendedores", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Function CargarBodegas() As Task(Of Boolean)
        Dim resp = Await Task.Run(Function() ApiFacturacion.GetBodegas(0, 0, Nothing, Nothing))
        If resp.Item1.Resultado = ApiEstado.OK Then
            pnlMovimiento.txbBodega.ListaDatos = resp.Item2
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error consultando Bodegas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Function CargarListaProductos() As Task(Of Boolean)
        Dim resp = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, True, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))
        If resp.Item1.Resultado = ApiEstado.OK Then
            ListaProductos = resp.Item2
            pnlMovimiento.ListaProductos = ListaProductos
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error consultando la Lista de Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Loads the vouchers for the current office, using one fixed voucher id for customer orders
    ''' and another for supplier orders, and asks the user to pick one. Cancelling closes the screen
    ''' and returns False. A choice is stored in ComprobanteActual and shown in the header.
    ''' </summary>
    Private Async Function SeleccionarComprobante() As Task(Of Boolean)
        Dim idComprobante As Integer = If(TipoOrden = "Cliente", 19, 18)

        PeldenixCargando.SetCargando(Me, "Cargando...")
        Dim resp = Await Task.Run(Function() ApiContabilidad.GetComprobante(Nothing, 0, Parametros.OficinaIngreso.Codigo, True, idComprobante, False, False))
        PeldenixCargando.RemoveCargando(Me)


        Dim listaComp As List(Of Comprobante) = resp.Item2
        Dim listaColsComp As New ListaColumnaGrilla
        listaColsComp.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "", .Visible = False})
        listaColsComp.Add(New ColumnaGrilla With {.Dato = "TipoComprobante", .Titulo = "Tipo"})
        listaColsComp.Add(New ColumnaGrilla With {.Dato = "IdComprobante", .Titulo = "Cod."})
        listaColsComp.Add(New ColumnaGrilla With {.Dato = "DescripcionComprobante", .Titulo = "Nombre", .AutoAncho = True})

        Dim frmComps As New PeldenixBusqueda With {
            .Datos = listaComp,
            .Columnas = listaColsComp
        }

        Dim resComp = PeldenixVentana.Mostrar(frmComps, "Seleccione comprobante, Oficina: " & Parametros.OficinaIngreso.Codigo & "-" & Parametros.OficinaIngreso.Nombre, Me)

        If IsNothing(resComp) Then
            PeldenixVentana.Cerrar(Nothing, Me)
            Return False
        Else
            ComprobanteActual = frmComps.ItemSeleccionado
        End If

        Await MostrarDatosComp()

        txbTercero.Enfocar()
        Return True

    End Function

    ''' <summary>
    ''' Shows the current voucher's default third party (when greater than 0), the working date, the
    ''' voucher code and its next number. With recargar set, the voucher is fetched again first so
    ''' NumeroSiguiente reflects a save; if the fetch returns nothing, the previous voucher object
    ''' is kept.
    ''' </summary>
    Private Async Function MostrarDatosComp(Optional recargar As Boolean = False) As Task(Of Boolean)
        If Not IsNothing(ComprobanteActual) Then
            If recargar Then
                Dim resp = Await Task.Run(Function() ApiContabilidad.GetComprobante(ComprobanteActual.TipoComprobante, ComprobanteActual.IdComprobante, 0, Nothing, 0, False, False))
                Dim lista As List(Of Comprobante) = resp.Item2

                If lista.Count > 0 Then
                    ComprobanteActual = lista(0)
                End If
            End If

            If ComprobanteActual.TerceroPredeterminado > 0 Then
                txbTercero.ValordelControl = ComprobanteActual.TerceroPredeterminado
            End If
            txbFecha.ValordelControl = Parametros.FechaTrabajo
            txbComprobante.ValordelControl = ComprobanteActual.CodigoConTipo
            txbNumeroComprobante.ValordelControl = ComprobanteActual.NumeroSiguiente
        End If

        Return True
    End Function

    ''' <summary>
    ''' Loads a line into the entry panel. Lines loaded this way are returned through
    ''' PnlMovimiento_AgregarItem.
    ''' </summary>
    Private Async Sub EditarMovimiento(movimiento As OrdenDetalle)
        If Not IsNothing(movimiento) Then
            Await pnlMovimiento.CargarMovimientoEnForm(movimiento)
        End If
    End Sub


    ''' <summary>
    ''' Validates the header, builds the order with GetOrdenCompra and requires at least one line
    ''' before sending it. EstaModificando is cleared before validation is checked, so it is cleared
    ''' even when validation fails. Returns True in every case.
    ''' </summary>
    Private Async Function Guardar() As Task(Of Boolean)

        Dim validaDoc As Boolean = ValidarDocumento()

        EstaModificando = False

        If validaDoc Then
            OrdenCompraActual = GetOrdenCompra()
            If OrdenCompraActual.Movimientos.Count > 0 Then
                PeldenixCargando.SetCargando(Me, "Guardando Orden...")
                Dim res = Await Task.Run(Function() ApiFacturacion.GuardarOrden(OrdenCompraActual))
                PeldenixCargando.RemoveCargando(Me)

                If res.Item1.Resultado = ApiEstado.OK Then
                    ' The server's returned order replaces the local one so Imprimir uses the
                    ' stored Secuencial. Printing must happen before LimpiarFormulario, which
                    ' replaces the order with a new one.
                    OrdenCompraActual = res.Item2
                    Imprimir()
                    LimpiarFormulario()
                    PeldenixMensaje.Mostrar("Orden Guardada Correctamente", "OK", MessageBoxButton.OK, MessageBoxImage.Information)
                    txbTercero.Enfocar()
                Else
                    PeldenixMensaje.Mostrar(res.Item1.DetalleTexto, "Error al guardar Orden", MessageBoxButton.OK, MessageBoxImage.Error)
                    pnlMovimiento.EnfocarControlProducto()
                End If
                ' The shared voucher list is replaced with an empty one before the voucher is
                ' fetched again, on both success and failure, and then a save notification goes
                ' out to other observers.
                ApiContabilidad.ListaComprobantes = New List(Of Comprobante)
                Await MostrarDatosComp(True)
                Observable.Notify(TiposEventosObservables.ContabilidadSolicitaGuardar)
            Else
                PeldenixMensaje.Mostrar("La orden no tiene items, agregue alguno para continuar", "Datos Invalidos", MessageBoxButton.OK, MessageBoxImage.Error)
                pnlMovimiento.EnfocarControlProducto()
            End If
        End If
        Return True
    End Function


    ''' <summary>
    ''' Edits of an order loaded by search also need the modify permission for the current kind. The
    ''' number in each message is the permission id from the matching field attribute.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        If CBool(EstaModificando) Then
            If TipoOrden = "Cliente" Then
                If Not PuedeModificarOrdenCliente Then
                    PeldenixMensaje.Mostrar("Transaccion no autorizada (3369) no se puede modificar la Orden.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    Exit Sub
                End If
            Else
                If Not PuedeModificarOrdenProv Then
                    PeldenixMensaje.Mostrar("Transaccion no autorizada (3601) no se puede modificar la Orden.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    Exit Sub
                End If
            End If
        End If
        Dim opOk = Await Guardar()
    End Sub

    ''' <summary>
    ''' Only saved orders (Secuencial greater than 0) can be voided, and invoiced orders are
    ''' refused. After a successful void the form is reset.
    ''' </summary>
    Private Async Sub BtnAnular_Click(sender As Object, e As RoutedEventArgs)
        If OrdenCompraActual.Secuencial > 0 Then
            If Not OrdenCompraActual.Facturado Then
                Dim dlgRes = PeldenixMensaje.Mostrar("¿Esta seguro que desea Anular la orden?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question)
                If dlgRes = MessageBoxResult.Yes Then
                    Dim res = Await Task.Run(Function() ApiFacturacion.AnularOrdenCompra(OrdenCompraActual))
                    If res.Resultado = ApiEstado.OK Then
                        PeldenixMensaje.Mostrar("Orden Anulada Correctamente", "OK", MessageBoxButton.OK, MessageBoxImage.Information)
                        LimpiarFormulario()
                    Else
                        PeldenixMensaje.Mostrar(res.DetalleTexto, "Error al Anular Orden", MessageBoxButton.OK, MessageBoxImage.Error)
                    End If
                End If
            Else
                PeldenixMensaje.Mostrar("No se puede Anular la Orden porque ya fue facturada", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

        End If
    End Sub


    ''' <summary>
    ''' Resets the header controls and replaces the order with an empty one. The panel is then given
    ''' the new list, the voucher data are shown again, and the edit flag, grid, totals, banner,
    ''' buttons and enabled states return to their new-order state. The save button follows the
    ''' create permission of the current kind.
    ''' </summary>
    Private Async Sub LimpiarFormulario()

        txbFecha.ValordelControl = Parametros.FechaTrabajo
        txbComprobante.ValordelControl = Nothing
        txbNumeroComprobante.ValordelControl = Nothing
        txbTercero.ValordelControl = Nothing
        txbVendedor.ValordelControl = Nothing
        txbComentario.ValordelControl = Nothing

        OrdenCompraActual = New OrdenCompra
        pnlMovimiento.ControlDocumento.ListaMovimientos = OrdenCompraActual.Movimientos

        Await MostrarDatosComp()
        EstaModificando = False

        pnlMovimiento.LimpiarFormularioMovimiento(True, True)

        gridMovimientos.Datos = Nothing
        CalcularTotales()

        lbInfo.Visibility = Visibility.Collapsed
        btnGuardar.IsEnabled = If(TipoOrden = "Cliente", PuedeCrearOrdenCliente, PuedeCrearOrdenProv)

        btnAnular.Visibility = Visibility.Collapsed
        btnImprimir.Visibility = Visibility.Collapsed
        btnFacturar.Visibility = Visibility.Collapsed

        pnlMovimiento.IsEnabled = True
        gridMovimientos.IsEnabled = True

    End Sub

    ''' <summary>
    ''' Converts the wizard's table into rows, applies defaults and sends them with the order's
    ''' current lines to the import API. On success the generated movements are appended and the
    ''' wizard closes. On failure a hint is added to the error detail and the per-row errors are
    ''' pushed back into the wizard grid so the user can correct them. An empty table only shows a
    ''' message.
    ''' </summary>
    Private Async Sub FrmImportar_ConfirmaImportacion(sender As Object, e As ImportacionEventArgs)
        Dim dtLista = e.ListaDatos

        Try
            Dim listaGenerar = TableToClass.ToLIst(Of DatosGenerarMovimiento)(dtLista)
            Dim frmImp As frmImportarAsistente = sender
            If listaGenerar.Count > 0 Then
                listaGenerar = CambiarValoresImportados(listaGenerar)
                Dim doc As New DocumentoInventario With {
                    .Tercero = txbTercero.ValordelControl
                }

                PeldenixCargando.SetCargando(frmImp, "Importando listado de Movimientos")
                Dim resImp = Await Task.Run(Function() ApiFacturacion.SetImportarMovimientos(doc, listaGenerar, OrdenCompraActual.ToDocumentoInv.Movimientos))
                PeldenixCargando.RemoveCargando(frmImp)

                If Not IsNothing(resImp) Then
                    If resImp.Item1.Resultado = ApiEstado.OK Then
                        PeldenixMensaje.Mostrar("Datos de Movimientos importados correctamente", "OK", MessageBoxButton.OK, MessageBoxImage.Information)
                        MostrarEnGridMovimientosImportados(resImp.Item2.MovimientosGenerados)
                        PeldenixVentana.Cerrar(Nothing, frmImp)
                    Else
                        resImp.Item1.Detalle.Add("Revise el listado de Movimientos para ver el error")
                        PeldenixMensaje.Mostrar(resImp.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                        frmImp.ActualizarDatosGrilla(TableToClass.ToDataTable(resImp.Item2.ErroresGeneracion))
                    End If
                End If
            Else
                PeldenixMensaje.Mostrar("La lista de Movimientos no contiene ningun elemento", "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
            End If
        Catch ex As Exception
            ' Any exception clears the wizard's loading overlay, so the wizard does not stay
            ' blocked, before the message is shown.
            PeldenixCargando.RemoveCargando(DirectCast(sender, frmImportarAsistente))
            PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try


    End Sub
End Class
