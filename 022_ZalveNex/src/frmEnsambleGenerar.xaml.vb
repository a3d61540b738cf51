' Runs a WPF screen for production-assembly notes. Each grid row turns one conversion type into a
' finished product, consuming its components from an origin warehouse and delivering the product
' to a destination warehouse. On load the user picks a voucher, then warehouse and conversion
' lists are fetched. Rows are validated against component stock and collected in
' DocumentoEnsambleActual.Movimientos. On save that document is turned into an inventory document
' of credit and debit movements, and both are sent to ApiFacturacion.GuardarNotaEnsamble. Saved
' documents can be searched, reloaded, printed or annulled, and the form-level fields carry state
' between these steps.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports DevExpress.XtraReports.UI
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports MelnoLia
Imports AlbeNor

Public Class frmEnsambleGenerar
    Implements IObserver

    ''' <summary>
    ''' Inventory document sent with the ensamble on save. SetDocumento replaces it with the stored
    ''' one when a document is loaded, so GenerarDocumentoInventario then fills the loaded object
    ''' rather than a new one.
    ''' </summary>
    Private DocumentoInventarioActual As New DocumentoInventario
    ''' <summary>
    ''' Ensamble document being built or edited. Its Movimientos list is the grid's data source and
    ''' the input to every Generar* method.
    ''' </summary>
    Private DocumentoEnsambleActual As New ConversionDocumento
    ''' <summary>
    ''' Single row object that GetMovimientoEnsamble fills from the controls. LimpiarDatosEnsamble
    ''' replaces it after each add, so the next row does not change an object already in the list.
    ''' </summary>
    Private MovimientoEnsambleActual As New ConversionDocumentoMovimiento
    ''' <summary>
    ''' Set only after a successful first load. It stops UserControl_Loaded from asking for a
    ''' voucher and reloading lists when WPF raises Loaded again.
    ''' </summary>
    Private CargoForm As Boolean

    ''' <summary>
    ''' Voucher chosen in SeleccionarComprobante. It gives new documents their type and id, and
    ''' MostrarDatosComp shows its next number.
    ''' </summary>
    Private Property ComprobanteActual As Comprobante
    ''' <summary>
    ''' Loads the toolbar icons as pack URIs from the AlbeNor assembly's resources.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnAnular.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub
    ''' <summary>
    ''' Each column's Dato names a ConversionDocumentoMovimiento property filled in
    ''' GetMovimientoEnsamble, so the grid binds directly to DocumentoEnsambleActual.Movimientos.
    ''' </summary>
    Private Sub CrearGrillaProductosProduccion()

        Dim lstColumnas As New ListaColumnaGrilla

        lstColumnas.Add(New ColumnaGrilla With {.Dato = "NumConversion", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center}) 'columna item
        lstColumnas.Add(New ColumnaGrilla With {.Dato = "NombreConversion", .Titulo = "Nombre del Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True}) 'columna linea de producto
        lstColumnas.Add(New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center}) 'columna linea de producto
        lstColumnas.Add(New ColumnaGrilla With {.Dato = "BodOrigen", .Titulo = "Bodega Origen", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center}) 'columna linea de producto
        lstColumnas.Add(New ColumnaGrilla With {.Dato = "BodDestino", .Titulo = "Bodega Destino", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center}) 'columna linea de producto

        gridEnsambles.Columnas = lstColumnas
    End Sub

    ''' <summary>
    ''' Warehouses loaded by CargarBodegas. SetDocumento looks up cost centers here for loaded
    ''' movements, because the stored rows carry only warehouse codes.
    ''' </summary>
    Private ListaBodegas As New List(Of Bodegas)

    ''' <summary>
    ''' Resets only the row-entry area: conversion, product data, quantity back to 1, and edit mode
    ''' off. Header fields and origin/destination warehouses keep their values so several rows can
    ''' be entered in a row.
    ''' </summary>
    Private Sub LimpiarDatosEnsamble()
        ConversionActual = New Conversion
        MovimientoEnsambleActual = New ConversionDocumentoMovimiento

        txbTipoEnsamble.ValordelControl = Nothing
        txbProducto.ValordelControl = Nothing
        txbNombreProducto.ValordelControl = Nothing
        txbCosto.ValordelControl = "$0.00"
        txbExistencia.ValordelControl = 0
        txbCantidad.ValordelControl = 1

        pnlDatosProducto.Visibility = Visibility.Collapsed

        editandoMovimiento = False
        btnEliminar.IsEnabled = False
    End Sub
    ''' <summary>
    ''' Clears the whole document, not just the current row.
    ''' </summary>
    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
        txbBodegaOrigen.Enfocar()
    End Sub
    ''' <summary>
    ''' Copies warehouse codes and their cost centers from the selected Bodegas objects into the
    ''' reusable row object. It also attaches ConversionActual, whose ListaProductoEnsamble
    ''' GenerarMovimientosInventario later reads. Callers must have validated that both warehouses
    ''' are selected.
    ''' </summary>
    Private Function GetMovimientoEnsamble() As ConversionDocumentoMovimiento
        Dim bodOrigen = CType(txbBodegaOrigen.ItemSeleccionado, Bodegas)
        MovimientoEnsambleActual.BodOrigen = bodOrigen.Codigo
        MovimientoEnsambleActual.CentroCostoOrigen = bodOrigen.Centrocosto
        Dim bodDestino = CType(txbBodegaDestino.ItemSeleccionado, Bodegas)
        MovimientoEnsambleActual.BodDestino = bodDestino.Codigo
        MovimientoEnsambleActual.CentroCostoDestino = bodDestino.Centrocosto
        MovimientoEnsambleActual.NumConversion = txbTipoEnsamble.ValordelControl
        MovimientoEnsambleActual.Cantidad = CType(txbCantidad.ValordelControl, Decimal)
        MovimientoEnsambleActual.NombreConversion = txbNombreProducto.ValordelControl

        MovimientoEnsambleActual.Conversion = ConversionActual

        Return MovimientoEnsambleActual
    End Function
    ''' <summary>
    ''' Checks each component of ConversionActual against its stock in the origin warehouse and
    ''' returns one error per failing component; an empty list means all fit. It needs
    ''' ListaProductoEnsamble to be loaded, which ConsultarProductosEnsamble does.
    ''' </summary>
    Private Function ExistenciaProductosValida(cantidadSolicitada As Integer) As List(Of ErrorObjeto)
        Dim lstErrores As New List(Of ErrorObjeto)
        Dim bodOrigen = CType(txbBodegaOrigen.ItemSeleccionado, Bodegas)

        For Each producto In ConversionActual.ListaProductoEnsamble

            ' Keeps only the existence record of the origin warehouse; a component with no record
            ' there is reported as not existing in that warehouse.
            Dim ExisProd = producto.ListaExistencias.Where(Function(b) b.CodBodega = bodOrigen.Codigo).ToList

            If ExisProd.Count > 0 Then
                Dim Existencia = ExisProd.First
                ' Quantity per finished unit times units requested. For example, 2 per unit for 3
                ' units needs 6, and a CantidadFinal of 5 produces the exceeds-stock error.
                Dim cantidadRequerida = producto.Cantidad * cantidadSolicitada
                If cantidadRequerida > Existencia.CantidadFinal Then
                    Dim errProd = New ErrorObjeto With {.Codigo = producto.CodProducto, .Nombre = producto.NombreProd, .Descripcion = "Producto Excede Existencia"}
                    lstErrores.Add(errProd)
                Else
                    ' Side effect: stores the average unit cost on the component. For example,
                    ' ValorFinal 500 over CantidadFinal 20 gives 25. The guard avoids dividing by
                    ' zero.
                    If Existencia.ValorFinal > 0 And Existencia.CantidadFinal > 0 Then producto.Costo = Existencia.ValorFinal / Existencia.CantidadFinal
                End If
            Else
                Dim errProd = New ErrorObjeto With {.Codigo = producto.CodProducto, .Nombre = producto.NombreProd, .Descripcion = "Producto No Existe en Bodega"}
                lstErrores.Add(errProd)
            End If
        Next

        Return lstErrores
    End Function
    ''' <summary>
    ''' Adds a row, or replaces one when a grid row was selected for editing. Rows are keyed by
    ''' NumConversion, so one conversion type can appear only once per document.
    ''' </summary>
    Private Sub btnAgregar_Click(sender As Object, e As RoutedEventArgs)
        ''validacion de datos
        Dim existenError = False

        ' Each missing field is flagged before exiting, so the user sees every problem at once
        ' rather than one per click.
        If IsNothing(txbTipoEnsamble.ItemSeleccionado) Then
            txbTipoEnsamble.TieneErrorControl = True
            existenError = True
        End If
        If String.IsNullOrWhiteSpace(txbBodegaOrigen.ValordelControl) Then
            txbBodegaOrigen.TieneErrorControl = True
            existenError = True
        End If
        If String.IsNullOrWhiteSpace(txbBodegaDestino.ValordelControl) Then
            txbBodegaDestino.TieneErrorControl = True
            existenError = True
        End If

        If existenError = True Then Exit Sub

        Dim cantidadSolicitada = CType(txbCantidad.ValordelControl, Decimal)

        ' The stock check comes before GetMovimientoEnsamble, so a rejected request leaves the
        ' document list untouched.
        Dim lstErrores = ExistenciaProductosValida(cantidadSolicitada)
        If lstErrores.Count <> 0 Then
            Dim dtErrores = TableToClass.ToDataTable(Of ErrorObjeto)(lstErrores)
            PeldenixErrores.Mostrar(dtErrores, "Algunos productos del ensamble exceden la existencia en inventario", "Error", 0, 0)
            Exit Sub
        End If

        'todo OK:agrega o actualiza el movimiento
        Dim movimiento = GetMovimientoEnsamble()
        ' In edit mode the row with the same NumConversion is replaced in place. If the conversion
        ' type was changed while editing, no match is found (index -1), and the row is appended
        ' instead.
        If editandoMovimiento = True Then
            Dim movimientoEditar = DocumentoEnsambleActual.Movimientos.FirstOrDefault(Function(m) m.NumConversion = movimiento.NumConversion)
            If DocumentoEnsambleActual.Movimientos.Count > 0 Then
                Dim index = DocumentoEnsambleActual.Movimientos.IndexOf(movimientoEditar)
                If index >= 0 Then
                    DocumentoEnsambleActual.Movimientos(index) = movimiento
                Else
                    DocumentoEnsambleActual.Movimientos.Add(movimiento)
                End If
            Else
                DocumentoEnsambleActual.Movimientos.Add(movimiento)
            End If
        Else
            ' In add mode a NumConversion already in the list is refused with a message, and the
            ' list is left unchanged.
            If DocumentoEnsambleActual.Movimientos.Where(Function(m) m.NumConversion = movimiento.NumConversion).Count = 0 Then
                DocumentoEnsambleActual.Movimientos.Add(movimiento)
            Else
                PeldenixMensaje.Mostrar("El ensamble ya se encuentra en la lista", "Acción Invalida", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If


        ' Setting the data to Nothing first makes the grid rebind, because the same list instance
        ' is assigned again.
        gridEnsambles.Datos = Nothing
        gridEnsambles.Datos = DocumentoEnsambleActual.Movimientos

        LimpiarDatosEnsamble()
        ' Locking the origin once a row exists keeps every row on the warehouse that
        ' GetDocumentoEnsamble writes into the document header.
        txbBodegaOrigen.IsEnabled = False
        txbTipoEnsamble.Enfocar()
    End Sub

    'Aqui cargar los datos del item a editar en los controles
    Private editandoMovimiento As Boolean
    ''' <summary>
    ''' Selecting a grid row switches to edit mode and reloads that row's conversion and warehouses
    ''' into the entry controls.
    ''' </summary>
    Private Sub gridEnsambles_SeleccionaItem(sender As Object, e As EventArgs)
        Dim movimiento = CType(gridEnsambles.ItemSeleccionado, ConversionDocumentoMovimiento)

        If IsNothing(movimiento) = False Then
            editandoMovimiento = True
            SetMovimiento(movimiento)
            btnEliminar.IsEnabled = True
        End If
    End Sub
    ''' <summary>
    ''' Removes the selected row after confirmation, matching it by NumConversion.
    ''' </summary>
    Private Sub btnEliminar_Click(sender As Object, e As RoutedEventArgs)

        'Quitar item de la grilla
        Dim item = CType(gridEnsambles.ItemSeleccionado, ConversionDocumentoMovimiento)
        If IsNothing(item) = False Then
            Dim resp = PeldenixMensaje.Mostrar("¿Esta seguro que desea eliminar el item seleccionado?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question)
            If resp = MessageBoxResult.Yes Then
                ' The index is taken before removal, so focus can move to the row above the
                ' removed one (-1 when the first row was removed).
                Dim index = DocumentoEnsambleActual.Movimientos.IndexOf(item)
                DocumentoEnsambleActual.Movimientos.Remove(DocumentoEnsambleActual.Movimientos.First(Function(m) m.NumConversion = item.NumConversion))

                gridEnsambles.Datos = Nothing
                gridEnsambles.Datos = DocumentoEnsambleActual.Movimientos
                LimpiarDatosEnsamble()
                btnEliminar.IsEnabled = False
                gridEnsambles.SetItemEnfocado(index - 1, 0)

                ' With no rows left, the origin warehouse can be chosen again.
                If DocumentoEnsambleActual.Movimientos.Count = 0 Then
                    txbBodegaOrigen.IsEnabled = True
                End If
                txbTipoEnsamble.Enfocar()
            End If
        End If
    End Sub
    Private Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Buscar()
    End Sub
    ''' <summary>
    ''' Builds one class "R" entry for every concept of every row's conversion, carrying the
    ''' concept's code, name and value, with third-party and base fields zeroed.
    ''' </summary>
    Private Function GenerarDocumentoOtros(ensamble As ConversionDocumento) As List(Of DocumentoOtros)
        Dim lstOtrosRet As New List(Of DocumentoOtros)

        For Each tipoTra In ensamble.Movimientos
            For Each concepto In tipoTra.Conversion.ListaConceptos
                lstOtrosRet.Add(New DocumentoOtros With {.Codigo = concepto.CodigoConcepto, .Clase = "R",
                .Nombre = concepto.Nombre, .Valor = concepto.Valor, .tercero = 0, .TerEstab = 0, .SecuencialRetencion = 0,
                .NombreTercero = "", .NombreConcepto = "", .Base = 0})
            Next
        Next

        Return lstOtrosRet
    End Function
    ''' <summary>
    ''' For each row it adds one credit ("C") per component, taken from the origin warehouse, then
    ''' one debit ("D") for the finished product into the destination. Components are listed before
    ''' their product. The product's cost is the sum of its component costs plus the conversion's
    ''' concept values.
    ''' </summary>
    Private Function GenerarMovimientosInventario(ensamble As ConversionDocumento) As List(Of MovimientoInventario)
        Dim lstMovimientos As New List(Of MovimientoInventario)

        For Each movimiento In ensamble.Movimientos

            Dim movEntradaInv As New MovimientoInventario
            movEntradaInv.DC = "D"
            movEntradaInv.Oficina = ensamble.Oficina
            movEntradaInv.Bodega = movimiento.BodDestino
            movEntradaInv.CC = movimiento.CentroCostoDestino
            movEntradaInv.Producto = movimiento.Conversion.Producto
            movEntradaInv.NombreProducto = movimiento.Conversion.Nombre
            movEntradaInv.ProductoDescripcion = movimiento.Conversion.Nombre
            movEntradaInv.CantidadPresentacion = movimiento.Cantidad


            Dim lstMovSalida As New List(Of MovimientoInventario)
            For Each producto In movimiento.Conversion.ListaProductoEnsamble
                Dim movSalidaInv As New MovimientoInventario
                movSalidaInv.DC = "C"
                movSalidaInv.Oficina = ensamble.Oficina
                movSalidaInv.Bodega = movimiento.BodOrigen
                movSalidaInv.CC = movimiento.CentroCostoOrigen
                movSalidaInv.Producto = producto.CodProducto
                movSalidaInv.NombreProducto = producto.NombreProd
                movSalidaInv.ProductoDescripcion = producto.NombreProd
                ' Component quantity scales with the number of finished units, for example 2 per
                ' unit times 3 units = 6.
                movSalidaInv.CantidadPresentacion = producto.Cantidad * movimiento.Cantidad
                Dim costoProd As Decimal = 0

                Dim DatosProdBod = producto.ListaExistencias.Where(Function(b) b.CodBodega = movimiento.BodOrigen).ToList
                If DatosProdBod.Count > 0 Then
                    Dim datosProducto = DatosProdBod.First
                    Dim cantidadFinal = datosProducto.CantidadFinal
                    ' Units already remitted are subtracted before averaging. For example,
                    ' CantidadFinal 50 with Remisionado 10 averages over 40.
                    If datosProducto.Remisionado > 0 Then cantidadFinal -= datosProducto.Remisionado
                    If datosProducto.ValorFinal > 0 And cantidadFinal > 0 Then
                        ' Continuing the example, a ValorFinal of 1000 over 40 gives 25 per unit,
                        ' so 6 units cost 150 after rounding to 2 decimals. With no stock record,
                        ' zero value or zero quantity, the cost stays 0.
                        costoProd = datosProducto.ValorFinal / cantidadFinal
                        costoProd = producto.Cantidad * movimiento.Cantidad * costoProd
                        costoProd = Math.Round(costoProd, 2)
                    End If
                End If

                movSalidaInv.Costo = costoProd

                lstMovSalida.Add(movSalidaInv)
                lstMovimientos.Add(movSalidaInv)
            Next

            Dim sumProduccion = lstMovSalida.Sum(Function(c) c.Costo)
            Dim sumOtros = movimiento.Conversion.ListaConceptos.Sum(Function(c) c.Valor)

            ' With the 150 component above as the only component and concepts of 20, the product
            ' enters at 170.
            movEntradaInv.Costo = Math.Round(sumProduccion + sumOtros, 2)
            lstMovimientos.Add(movEntradaInv)
        Next

        Return lstMovimientos
    End Function
    ''' <summary>
    ''' Fills the inventory document header from the ensamble as type "NP", with the company itself
    ''' as third party. It attaches the concepts and movements built above.
    ''' </summary>
    Private Function GenerarDocumentoInventario(ensamble As ConversionDocumento) As DocumentoInventario
        DocumentoInventarioActual.TipoDocumento = "NP"
        DocumentoInventarioActual.Tercero = Parametros.EmpresaIngreso.Nit
        DocumentoInventarioActual.TerceroEstablecimiento = 0
        DocumentoInventarioActual.FechaDocumento = ensamble.FechaDoc
        DocumentoInventarioActual.TipoComprobante = ensamble.TipoComp
        DocumentoInventarioActual.IdTipoComprobante = ensamble.IdTipoComp
        DocumentoInventarioActual.SecComprobante = ensamble.SecComp
        DocumentoInventarioActual.Oficina = ensamble.Oficina
        DocumentoInventarioActual.Bodega = ensamble.Bodega
        DocumentoInventarioActual.CC = ensamble.CC
        DocumentoInventarioActual.Comentario = ensamble.Comentario

        DocumentoInventarioActual.Otros = GenerarDocumentoOtros(ensamble)
        DocumentoInventarioActual.Movimientos = GenerarMovimientosInventario(ensamble)
        Dim valOtros = DocumentoInventarioActual.Otros.Sum(Function(x) x.Valor)
        ' The total counts only credit movements, the consumed components, plus the concepts.
        ' Counting the debit as well would double the value, since the product's cost already
        ' includes both.
        Dim valProd = DocumentoInventarioActual.Movimientos.Where(Function(m) m.DC = "C").Sum(Function(v) v.ValorTotal)

        DocumentoInventarioActual.Valor = Math.Round(valProd + valOtros, 2)
        Return DocumentoInventarioActual
    End Function
    ''' <summary>
    ''' Copies header data from the form into DocumentoEnsambleActual. Warehouse and cost center
    ''' come from the origin warehouse, which is locked once rows exist.
    ''' </summary>
    Private Function GetDocumentoEnsamble() As ConversionDocumento
        Dim Fecha As Date = txbFecha.ValordelControl
        Dim bodegaOrigen = CType(txbBodegaOrigen.ItemSeleccionado, Bodegas)
        DocumentoEnsambleActual.Bodega = bodegaOrigen.Codigo
        DocumentoEnsambleActual.CC = bodegaOrigen.Centrocosto
        DocumentoEnsambleActual.FechaDoc = Fecha.ToShortDateString

        'campos de crear
        If DocumentoEnsambleActual.Secuencial = 0 Then
            DocumentoEnsambleActual.FechaCrea = Parametros.FechaTrabajo
            DocumentoEnsambleActual.TipoComp = ComprobanteActual.TipoComprobante
            DocumentoEnsambleActual.IdTipoComp = ComprobanteActual.IdComprobante
        End If

        DocumentoEnsambleActual.Oficina = Parametros.OficinaIngreso.Codigo
        DocumentoEnsambleActual.Comentario = txbComentario.ValordelControl

        ' Audit fields are overwritten on every save, including updates.
        DocumentoEnsambleActual.FechaSys = DateTime.Now
        DocumentoEnsambleActual.TerminalCrea = Parametros.UsuarioIngreso.Terminal
        DocumentoEnsambleActual.UsuarioCrea = Parametros.UsuarioIngreso.Login


        Return DocumentoEnsambleActual
    End Function
    ''' <summary>
    ''' Checks the header only: origin warehouse present and a plausible date. The row count is
    ''' checked later in btnGuardar_Click.
    ''' </summary>
    Private Function ValidarDocumento() As Boolean
        Dim Valido = True
        Dim Selecbodega = CType(txbBodegaOrigen.ItemSeleccionado, Bodegas)
        If IsNothing(Selecbodega) Then
            txbBodegaOrigen.ErrorControl("La bodega Origen es obligatoria")
            Valido = False
        End If
        Dim fechaDoc = New Date
        ' When parsing fails, fechaDoc keeps the default Date, year 1, so an unreadable date is
        ' also rejected by the year check.
        Date.TryParse(txbFecha.ValordelControl, fechaDoc)
        If fechaDoc.Year < 1991 Then
            txbFecha.ErrorControl("La fecha del documento es invalida")
            Valido = False
        End If
        Return Valido
    End Function
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#Region "UnChanged Code"
    ''' <summary>
    '''  Seleccion del Comprobante
    ''' </summary>
    Private Async Function SeleccionarComprobante() As Task(Of Boolean)
        ' The lookup runs on a worker thread while the loading overlay is shown.
        PeldenixCargando.SetCargando(Me, "Cargando...")
        ' Asks for vouchers of the current office with the number format EnsambleSK, using the
        ' local enum below.
        Dim resp = Await Task.Run(Function() ApiContabilidad.GetComprobante(Nothing, 0, Parametros.OficinaIngreso.Codigo, True, TipoDocumento.EnsambleSK, False, False))
        PeldenixCargando.RemoveCargando(Me)

        Dim lstComprobantes = resp.Item2

        Dim columnas As New ListaColumnaGrilla

        columnas.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "", .Visible = False})
        columnas.Add(New ColumnaGrilla With {.Dato = "TipoComprobante", .Titulo = "Tipo"})
        columnas.Add(New ColumnaGrilla With {.Dato = "IdComprobante", .Titulo = "Cod."})
        columnas.Add(New ColumnaGrilla With {.Dato = "DescripcionComprobante", .Titulo = "Nombre", .AutoAncho = True})

        Dim busqueda As New PeldenixBusqueda With {.Datos = lstComprobantes, .Columnas = columnas}
        Dim compSeleccionado = PeldenixVentana.Mostrar(busqueda, "Seleccione comprobante, Oficina: " & Parametros.OficinaIngreso.Codigo & "-" & Parametros.OficinaIngreso.Nombre, Me, 0, 0, False, False, 0, SizeToContent.Manual)

        ' Cancelling the choice closes the screen and returns False, and UserControl_Loaded then
        ' skips all further loading.
        If IsNothing(compSeleccionado) Then
            PeldenixVentana.Cerrar(Nothing, Me)
            Return False
        End If

        ComprobanteActual = CType(busqueda.ItemSeleccionado, Comprobante)

        Await MostrarDatosComp(False)
        txbBodegaOrigen.Enfocar()
        Return True
    End Function

    'Mostrar Datos del Comprobante Seleccionado
    Private Async Function MostrarDatosComp(ByVal recargar As Boolean) As Task(Of Boolean)
        If IsNothing(ComprobanteActual) Then Return True

        If recargar Then
            ' The reload is made by voucher type and id. An empty result keeps the previous
            ' object.
            Dim resp = Await Task.Run(Function() ApiContabilidad.GetComprobante(ComprobanteActual.TipoComprobante, ComprobanteActual.IdComprobante, 0, Nothing, 0, False, False))
            Dim listacomp = resp.Item2

            If listacomp.Count > 0 Then
                ComprobanteActual = listacomp(0)
            End If
        End If

        txbFecha.ValordelControl = Parametros.FechaTrabajo
        txbComprobante.ValordelControl = ComprobanteActual.CodigoConTipo

        Dim numCompSecuencial = ComprobanteActual.NumeroSiguiente.ToString()
        ' The next number is shown zero-padded to six digits, for example 42 becomes "000042".
        txbNumeroComprobante.ValordelControl = numCompSecuencial.PadLeft(6, "0"c)
        Return True
    End Function
    Private Async Function CargarBodegas() As Task(Of Boolean)
        ' One warehouse list feeds both selectors and ListaBodegas. On an API error the lists keep
        ' their previous contents.
        Dim AccionBodegas As System.Threading.Tasks.Task(Of (VelraRo.ApiResponse, List(Of Bodegas))) = Task.Run(Function() ApiFacturacion.GetBodegas(0, Parametros.OficinaIngreso.Codigo, Nothing, Nothing))
        Dim listBodegas = Await AccionBodegas

        If listBodegas.Item1.Resultado = ApiEstado.OK Then
            ListaBodegas = listBodegas.Item2
            txbBodegaOrigen.ListaDatos = listBodegas.Item2
            txbBodegaDestino.ListaDatos = listBodegas.Item2
        Else
            'Error consultando Bodegas
            PeldenixMensaje.Mostrar(listBodegas.Item1.DetalleTexto, "Error consultando Bodegas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Conversion type chosen for the current row. ConsultarProductosEnsamble fills its component
    ''' list, and GetMovimientoEnsamble attaches it to the row.
    ''' </summary>
    Private ConversionActual As New Conversion
    Private Async Function CargarTiposEnsambles() As Task(Of Boolean)
        ' Refreshes the conversion selector. UpdateFromObservable also calls it when conversions
        ' change elsewhere.
        Dim Accion As Task(Of (VelraRo.ApiResponse, List(Of Conversion))) = Task.Run(Function() ApiFacturacion.GetConversiones(Nothing, False, False))
        Dim lista = Await Accion

        If lista.Item1.Resultado = ApiEstado.OK Then
            txbTipoEnsamble.ListaDatos = lista.Item2
        Else
            'Error consultando Tipos de Ensamble
            PeldenixMensaje.Mostrar(lista.Item1.DetalleTexto, "Error consultando Tipos de Ensamble", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Loads the components of the given conversion into ConversionActual, so callers set
    ''' ConversionActual to that same conversion first. A conversion with no components is refused
    ''' and the row is cleared.
    ''' </summary>
    Private Async Function ConsultarProductosEnsamble(Conversion As Conversion) As Task(Of Boolean)

        Dim Accion As Task(Of (VelraRo.ApiResponse, List(Of ConversionProducto))) = Task.Run(Function() ApiFacturacion.GetConversionesProducto(Conversion.Secuencial, True))
        Dim lista = Await Accion

        If lista.Item1.Resultado = ApiEstado.OK Then
            ' The list is stored before the count check, so ConversionActual holds the components
            ' only when this call succeeded.
            ConversionActual.ListaProductoEnsamble = lista.Item2

            If ConversionActual.ListaProductoEnsamble.Count > 0 Then
                txbProducto.ValordelControl = Conversion.Producto
                txbNombreProducto.ValordelControl = Conversion.Nombre
                txbCosto.ValordelControl = Conversion.CostoPromedio
                txbExistencia.ValordelControl = Conversion.Existencia

                pnlDatosProducto.Visibility = Visibility.Visible
            Else
                PeldenixMensaje.Mostrar("La Configuracion no tiene productos asignados al proceso", "Acción Invalida", MessageBoxButton.OK, MessageBoxImage.Error)
                LimpiarDatosEnsamble()
                txbTipoEnsamble.Enfocar()
            End If

        Else
            PeldenixMensaje.Mostrar(lista.Item1.DetalleTexto, "Error Cargando la lista de Productos en Conversión", MessageBoxButton.OK, MessageBoxImage.Error)
            LimpiarDatosEnsamble()
            txbTipoEnsamble.Enfocar()
        End If

        Return True
    End Function
    ''' <summary>
    ''' Runs when focus leaves the conversion selector: loads the chosen conversion's components, or
    ''' clears the row when nothing is selected.
    ''' </summary>
    Private Async Sub txbTipoEnsamble_SaleControl(sender As Object, e As EventArgs)
        If IsNothing(txbTipoEnsamble.ItemSeleccionado) = False Then
            ConversionActual = txbTipoEnsamble.ItemSeleccionado
            Await ConsultarProductosEnsamble(ConversionActual)
        Else
            LimpiarDatosEnsamble()
        End If
    End Sub
    ''' <summary>
    ''' Resets the form to a fresh unsaved document. New document objects make the next save create
    ''' rather than update, the origin warehouse is unlocked, and print/annul are disabled.
    ''' </summary>
    Private Async Sub LimpiarFormulario()
        DocumentoEnsambleActual = New ConversionDocumento
        DocumentoInventarioActual = New DocumentoInventarioConsulta
        Await MostrarDatosComp(False)

        txbFecha.ValordelControl = Parametros.FechaTrabajo
        txbBodegaOrigen.ValordelControl = Nothing
        txbBodegaDestino.ValordelControl = Nothing
        txbCantidad.ValordelControl = 1
        txbComentario.ValordelControl = Nothing
        gridEnsambles.Datos = Nothing

        btnAnular.IsEnabled = False
        btnImprimir.IsEnabled = False

        txbBodegaOrigen.IsEnabled = True

        LimpiarDatosEnsamble()
    End Sub
    ''' <summary>
    ''' Puts a grid row back into the entry controls for editing. It reads the Conversion from
    ''' txbTipoEnsamble.ItemSeleccionado after assigning its value, then reloads its components so a
    ''' later Agregar can revalidate stock.
    ''' </summary>
    Private Async Sub SetMovimiento(movimiento As ConversionDocumentoMovimiento)
        txbTipoEnsamble.ValordelControl = CStr(movimiento.NumConversion)
        txbCantidad.ValordelControl = movimiento.Cantidad
        txbBodegaOrigen.ValordelControl = CStr(movimiento.BodOrigen)
        txbBodegaDestino.ValordelControl = CStr(movimiento.BodDestino)
        pnlDatosProducto.Visibility = Visibility.Visible

        Dim resp = CType(txbTipoEnsamble.ItemSeleccionado, Conversion)
        ConversionActual = resp
        Await ConsultarProductosEnsamble(resp)

        txbProducto.ValordelControl = resp.Producto
        txbNombreProducto.ValordelControl = resp.Nombre
        txbCosto.ValordelControl = resp.CostoPromedio
        txbExistencia.ValordelControl = resp.Existencia
    End Sub
    ''' <summary>
    ''' Completes a document returned by the search. It loads its inventory document, resolves each
    ''' row's cost centers from ListaBodegas, and re-fetches each row's conversion and components.
    ''' The returned errors list rows whose warehouse or conversion was not found; API failures on a
    ''' conversion are shown as messages instead.
    ''' </summary>
    Private Async Function SetDocumento(ensamble As ConversionDocumento) As Task(Of List(Of ErrorObjeto))
        Dim lstErrores As New List(Of ErrorObjeto)

        Dim result = Await Task.Run(Function() ApiFacturacion.GetDocumentoPorSecuencial(ensamble.DocInventario, "", 0, Nothing))

        If result.Item1.Resultado = ApiEstado.OK Then
            If IsNothing(result.Item2) = False Then
                ' Keeps the stored inventory document so a later save reuses it. The existing
                ' Secuencial decides whether the save updates it.
                DocumentoInventarioActual = result.Item2
            End If
        End If

        For Each movimiento In DocumentoEnsambleActual.Movimientos
            Dim bodOrigen As Bodegas
            Dim bodDest As Bodegas
            Dim lstBodOrig = ListaBodegas.Where(Function(b) b.Codigo = movimiento.BodOrigen).ToList
            Dim lstBodDest = ListaBodegas.Where(Function(b) b.Codigo = movimiento.BodDestino).ToList

            ' Both warehouses must be in ListaBodegas; otherwise the row's cost centers stay as
            ' loaded and an error is recorded.
            If lstBodOrig.Count > 0 And lstBodDest.Count > 0 Then
                bodOrigen = lstBodOrig.First
                bodDest = lstBodDest.First

                movimiento.CentroCostoOrigen = bodOrigen.Centrocosto
                movimiento.CentroCostoDestino = bodDest.Centrocosto
            Else
                Dim errorBodega = New ErrorObjeto With {.Codigo = movimiento.NumConversion, .Nombre = movimiento.NombreConversion, .Descripcion = "La bodega no existe"}
                lstErrores.Add(errorBodega)
            End If

            Dim accion = Task.Run(Function() ApiFacturacion.GetConversiones(CStr(movimiento.NumConversion), False, True))
            Dim resp = Await accion

            If resp.Item1.Resultado = ApiEstado.OK Then
                If resp.Item2.Count > 0 Then
                    ' The first conversion returned for the row's code becomes its Conversion, and
                    ' its component list is then fetched by the same number.
                    movimiento.Conversion = resp.Item2.First

                    Dim accionPro = Task.Run(Function() ApiFacturacion.GetConversionesProducto(movimiento.NumConversion, True))
                    Dim respPro = Await accionPro

                    movimiento.Conversion.ListaProductoEnsamble = respPro.Item2
                Else
                    Dim errorConversion = New ErrorObjeto With {.Codigo = movimiento.NumConversion, .Nombre = movimiento.NombreConversion, .Descripcion = "La conversion no existe"}
                    lstErrores.Add(errorConversion)
                End If
            Else
                'Error consultando Ensamble
                PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error consultando Ensamble", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Next

        ' Header controls are filled from the loaded document after all rows are completed, and
        ' the grid shows the completed rows.
        txbFecha.ValordelControl = ensamble.FechaDoc
        txbBodegaOrigen.ValordelControl = CStr(ensamble.Bodega)
        txbComprobante.ValordelControl = ensamble.TipoConId
        Dim CompSec = ensamble.SecComp.ToString
        txbNumeroComprobante.ValordelControl = CompSec.PadLeft(6, "0"c)
        txbComentario.ValordelControl = ensamble.Comentario
        gridEnsambles.Datos = ensamble.Movimientos

        Return lstErrores
    End Function
    ''' <summary>
    ''' Opens the advanced document search with parameter "EN" and loads the chosen ensamble.
    ''' Cancelling leaves the form unchanged.
    ''' </summary>
    Private Async Sub Buscar()
        Dim frmConsEnsamble As New frmConsultaDocumentosAvanzada With {.Parametro = "EN"}
        Dim movEnsamble As ConversionDocumento = PeldenixVentana.Mostrar(frmConsEnsamble, "Consulta Documentos", Me, 0, 0, False, False, 0, SizeToContent.Manual)

        If IsNothing(movEnsamble) = False Then

            ' Clearing first matters, because LimpiarFormulario replaces DocumentoEnsambleActual.
            ' Assigning the found document afterwards keeps it.
            LimpiarFormulario()
            DocumentoEnsambleActual = movEnsamble
            txbBodegaOrigen.IsEnabled = False

            btnImprimir.IsEnabled = True
            ' Annulled documents can be printed but not annulled again.
            btnAnular.IsEnabled = Not movEnsamble.Anulado

            PeldenixCargando.SetCargando(Me, "Cargando Documento Ensamble...")

            Dim lstErrores As List(Of ErrorObjeto) = Await SetDocumento(DocumentoEnsambleActual)
            PeldenixCargando.RemoveCargando(Me)
            If lstErrores.Count > 0 Then
                Dim datatable = TableToClass.ToDataTable(Of ErrorObjeto)(lstErrores)
                PeldenixErrores.Mostrar(datatable, "Algunos movimientos del ensamble presentaron errores", "Error", 0, 0)
            End If

        End If
    End Sub
    'guardar
    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)

        Dim validacionOk = ValidarDocumento()
        If validacionOk = False Then Exit Sub

        DocumentoEnsambleActual = GetDocumentoEnsamble()
        ' Both documents are built before the row-count check, so header validation has already
        ' passed by then.
        Dim documentoInventario = GenerarDocumentoInventario(DocumentoEnsambleActual)
        If DocumentoEnsambleActual.Movimientos.Count > 0 Then
            '''''Si es actualizacion
            Dim esNuevo = True
            If documentoInventario.Secuencial > 0 Then esNuevo = False

            ''''guardar cabecera
            PeldenixCargando.SetCargando(Me, "Guardando Documento...")
            Dim resp = Await Task.Run(Function() ApiFacturacion.GuardarNotaEnsamble(DocumentoEnsambleActual, documentoInventario))
            PeldenixCargando.RemoveCargando(Me)

            If resp.Item1.Resultado = ApiEstado.OK Then
                PeldenixMensaje.Mostrar("Ensamble guardado correctamente", "Datos Guardados", MessageBoxButton.OK)
                ' The server's copy replaces the local document. Its Secuencial decides whether a
                ' print preview is shown.
                DocumentoEnsambleActual = resp.Item2

                If DocumentoEnsambleActual.Secuencial > 0 Then
                    PeldenixCargando.SetCargando(Me, "Preparando Impresion...")
                    Dim report = Await Task.Run(Function() ReportControllerFacturacion.GetRptGenerarEnsamble(DocumentoEnsambleActual, Parametros.GetReportSesion))

                    PeldenixCargando.RemoveCargando(Me)

                    PeldenixRptVisualizar.PrevisualizarReporte(report, Nothing, True)
                End If

                LimpiarFormulario()
                ' The voucher is re-read from the API so txbNumeroComprobante shows the number
                ' after the one just consumed.
                Await MostrarDatosComp(True)

            Else
                PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error al guardar Documento", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

        Else
            PeldenixMensaje.Mostrar("El documento no tiene items, agregue alguno para continuar", "Error al guardar Documento", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Sub
    'anular
    Private Async Sub btnAnular_Click(sender As Object, e As RoutedEventArgs)
        If DocumentoEnsambleActual.Secuencial > 0 Then
            Dim resp = PeldenixMensaje.Mostrar("¿Esta seguro que desea Anular el Ensamble?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question)
            If resp = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Anulando Documento de Conversion...")
                Dim result As ApiResponse = Await Task.Run(Function() ApiFacturacion.AnularConversionDocumento(DocumentoEnsambleActual))
                PeldenixCargando.RemoveCargando(Me)
                If result.Resultado = ApiEstado.OK Then

                    PeldenixMensaje.Mostrar("Ensamble Anulado Correctamente", "Ensamble Anulado", MessageBoxButton.OK)
                    LimpiarFormulario()
                    btnEliminar.IsEnabled = False
                    txbTipoEnsamble.Enfocar()
                Else
                    PeldenixMensaje.Mostrar(result.DetalleTexto, "Error al Anular el Ensamble", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Prints the current document only once it has been saved or loaded.
    ''' </summary>
    Private Async Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)
        If DocumentoEnsambleActual.Secuencial > 0 Then
            PeldenixCargando.SetCargando(Me, "Preparando Impresion...")
            Dim report = Await Task.Run(Function() ReportControllerFacturacion.GetRptGenerarEnsamble(DocumentoEnsambleActual, Parametros.GetReportSesion))
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(report, Nothing, True)
        End If
    End Sub
    ''' <summary>
    ''' Loads the screen once: icons, grid columns, voucher choice, then warehouses and conversion
    ''' types. It subscribes to change notifications only after a voucher was chosen.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If CargoForm = True Then Exit Sub

        Me.CargarImagenesFormulario()
        CrearGrillaProductosProduccion()

        Dim resp = Await SeleccionarComprobante()
        If resp = True Then
            PeldenixCargando.SetCargando(Me, "Cargando Bodegas...")
            Await CargarBodegas()
            ' The same overlay stays up and only its text changes between the two loads. It is
            ' removed once both lists are in place.
            PeldenixCargando.SetText("Cargando Tipos de Ensamble...", Me)
            Await CargarTiposEnsambles()

            PeldenixCargando.RemoveCargando(Me)
            ' Registering here means UpdateFromObservable can reload lists only after they were
            ' first loaded.
            VelraRo.Observable.Attach(Me)

            pnlDatosProducto.Visibility = Visibility.Collapsed

            txbFecha.ValordelControl = Parametros.FechaTrabajo
            txbBodegaOrigen.Enfocar()
            CargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Reloads the conversion or warehouse selectors when another screen reports changes to them.
    ''' Other event types are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarConversiones
                Await CargarTiposEnsambles()
            Case TiposEventosObservables.ActualizarBodegas
                Await CargarBodegas()
        End Select
    End Sub
#End Region

    ''' <summary>
    ''' Number formats of the vouchers this screen offers (the numeroFormato filter of
    ''' ApiContabilidad.GetComprobante; codes as in ComprobanteTipo.ListaNumerosFormato). Declared
    ''' here, not in the namespace, so it does not hide ElreNor.TipoDocumento. EnsambleSK is 17, the
    ''' production notes format.
    ''' </summary>
    Private Enum TipoDocumento
        EnsambleSK = 17
    End Enum

End Class
