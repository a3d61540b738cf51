' Lets the user search inventory documents by date range, third party, product, user and document
' type, list them in one grid, and see the movements of the focused document in a second grid.
' UserControl_Loaded sets up both grids and the date limits once, then loads the lookup lists one
' after another under a single loading overlay, and only then attaches to Observable. After that,
' UpdateFromObservable reloads the matching list when an event arrives. The radio-button choice
' from GetTipoDocumento is shared by the search, the report button and the serial/lot editor, and
' each picks a different branch from it.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports AlbeNor
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports DevExpress.Xpf.Grid
Imports AlbeNor.Helpers
Imports DevExpress.Xpf.Bars
Imports MelnoLia

Public Class frmMovimientosDocumentos
    Implements IObserver
    ''' <summary>
    ''' When set before the control loads, the search range widens to the whole working year and a
    ''' query runs at once for this product code.
    ''' </summary>
    Property CodigoProducto As String

    <PermisoSistema(3952)>
    Private PuedeModificarSerialesLotes As Boolean = True

    ''' <summary>
    ''' Set only at the end of UserControl_Loaded, so the setup runs a single time even though WPF
    ''' can raise Loaded again when the control re-enters the visual tree.
    ''' </summary>
    Private cargoForm As Boolean = False


    ''' <summary>
    ''' Button icons are loaded as pack URIs from the AlbeNor assembly's resources, so these paths
    ''' must match resources compiled into that assembly.
    ''' </summary>
    Private Sub CargarImagenesBotones()
        imgBtnCantidadDocs.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Reporte_32x32.png", UriKind.Relative))
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        imgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        imgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' The Doc column filters by substring (Contains), so typing part of a document code matches
    ''' it. Valor is kept out of printed reports through VisibleEnReporte.
    ''' </summary>
    Private Sub CrearGrillaDocumento()
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {.Dato = "Doc", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .CriterioFiltro = DevExpress.Data.Filtering.Helpers.ClauseType.Contains})
        columnas.Add(New ColumnaGrilla With {.Dato = "Prefijo", .Titulo = "Prefijo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "NumeroSecuencial", .Titulo = "Comprobante", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "FechaDocumento", .Titulo = "Fecha Doc", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Doc. Identidad", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "TerEstab", .Titulo = "Estab", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor Doc.", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right, .VisibleEnReporte = False})
        columnas.Add(New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Usuario", .Titulo = "Usuario Crea", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Terminal", .Titulo = "Terminal", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        gridDocumentos.Columnas = columnas
        ' The initial sort refers to the FechaDocumento column added above, so that column must
        ' stay in the list.
        gridDocumentos.grid.SortBy("FechaDocumento")
    End Sub

    Private Sub CrearGrillaMovimientos()
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {.Dato = "Item", .Titulo = "Item", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "CantidadPresentacion", .Titulo = "Cant Pres", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "ValorIva", .Titulo = "Valor Iva", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "DC", .Titulo = "DC", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        gridMovimientos.Columnas = columnas
    End Sub

    ''' <summary>
    ''' Leaving either date box runs the same check. When the end date is earlier than the start
    ''' date, the end date is pulled up to the start, so the range is never inverted and the start
    ''' date is never changed.
    ''' </summary>
    Private Sub TxbFechaDesde_SaleControl(sender As Object, e As EventArgs)
        Dim vFechaDesde = txbFechaDesde.ValordelControl
        Dim vFechaHasta = txbFechaHasta.ValordelControl
        If vFechaHasta < vFechaDesde Then
            txbFechaHasta.ValordelControl = txbFechaDesde.ValordelControl
        End If
    End Sub

    Private Sub TxbFechaHasta_SaleControl(sender As Object, e As EventArgs)
        Dim vFechaDesde = txbFechaDesde.ValordelControl
        Dim vFechaHasta = txbFechaHasta.ValordelControl
        If vFechaHasta < vFechaDesde Then
            txbFechaHasta.ValordelControl = txbFechaDesde.ValordelControl
        End If
    End Sub

    ''' <summary>
    ''' The checks run in sequence and a later checked button overwrites an earlier one, so the last
    ''' match in this order wins. If no button is checked, the result is an empty string, which none
    ''' of the callers' type branches match.
    ''' </summary>
    Private Function GetTipoDocumento() As String
        Dim tipoDoc As String = ""
        If rbnCompras.IsChecked Then
            tipoDoc = "CO"
        End If
        If rbnVentas.IsChecked Then
            tipoDoc = "VE"
        End If
        If rbnEntradas.IsChecked Then
            tipoDoc = "EN"
        End If
        If rbnSalidas.IsChecked Then
            tipoDoc = "SA"
        End If
        If rbnDevCompras.IsChecked Then
            tipoDoc = "DC"
        End If
        If rbnDevVentas.IsChecked Then
            tipoDoc = "DV"
        End If
        If rbnTraslados.IsChecked Then
            tipoDoc = "TR"
        End If
        If rbnAjustes.IsChecked Then
            tipoDoc = "NA"
        End If
        Return tipoDoc
    End Function

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    ''' <summary>
    ''' Day 0 of the following month rolls back to the last day of the given month. For a December
    ''' input, Month + 1 gives 13, and DateSerial carries that into the next year before stepping
    ''' back, so the result is December 31.
    ''' </summary>
    Public Function UltimoDiaDelMes(ByVal dtmFecha As Date) As Date
        Return DateSerial(Year(dtmFecha), Month(dtmFecha) + 1, 0)
    End Function

    Public Function PrimerDiaDelMes(ByVal dtmFecha As Date) As Date
        Return DateSerial(Year(dtmFecha), Month(dtmFecha), 1)
    End Function

    Private Sub Limpiar()
        txbProducto.ValordelControl = ""
        txbCliente.ValordelControl = ""
        txbBodega.ValordelControl = ""
        rbnCompras.IsChecked = True
        txbFechaDesde.ValordelControl = PrimerDiaDelMes(Date.Now)
        txbFechaHasta.ValordelControl = UltimoDiaDelMes(Date.Now)
        cbxUsuario.SelectedIndex = 0
        gridDocumentos.Datos = Nothing
        gridMovimientos.Datos = Nothing
        txbCliente.Enfocar()
    End Sub

    Private Sub GridDocumentos_SeleccionaItem(sender As Object, e As EventArgs)
        ' Reads the selected row as DocumentoInventarioConsulta and reloads it from the API by its
        ' Secuencial. For a returned sale (DV) that points to an origin document, the origin is
        ' also fetched from its own database (BdDevolucion).
        Dim documento As DocumentoInventarioConsulta = gridDocumentos.ItemSeleccionado
        Dim result = ApiFacturacion.GetDocumentoPorSecuencial(documento.Secuencial)
        If result.Item1.Resultado = ApiEstado.OK Then
            Dim dataDoc = result.Item2
            Dim documentoDev As New DocumentoInventarioConsulta
            If dataDoc.TipoDocumento = "DV" Then
                If dataDoc.DocumentoDevolucion > 0 Then
                    Dim resultDv = ApiFacturacion.GetDocumentoPorSecuencial(dataDoc.DocumentoDevolucion, , , dataDoc.BdDevolucion)
                    If resultDv.Item1.Resultado = ApiEstado.OK Then
                        documentoDev = resultDv.Item2
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the movements whenever the document filter changes, since the focused document may no
    ''' longer be listed.
    ''' </summary>
    Private Sub gridDocumentos_CambioFiltro(sender As Object, e As RoutedEventArgs)
        gridMovimientos.Datos = Nothing
    End Sub

    ''' <summary>
    ''' Pressing Enter in the last date box moves focus to the search button, so the user can
    ''' trigger the query with a second Enter.
    ''' </summary>
    Private Sub txbFechaHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            EnfocarControlAsync(btnConsultar)
        End If
    End Sub

    Private Sub btnCantidadDoc_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Mostrar(New frmResumenDocs, "Resumen Documentos", Me, 600, 900)
    End Sub

    ''' <summary>
    ''' The edit action is added only when PuedeModificarSerialesLotes is still true at load time.
    ''' Changing the flag later does not add or remove the button.
    ''' </summary>
    Private Sub CrearAccionesGridMovimientos() ' Agrega un boton de accion a la grilla
        If PuedeModificarSerialesLotes Then
            Dim botonEditar As New BarButtonItem
            botonEditar.Content = "Editar Serial o Lote"
            botonEditar.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/EditarDatos_32x32.png", UriKind.Relative))
            AddHandler botonEditar.ItemClick, AddressOf MenuEditar_ItemClick
            gridMovimientos.AccionesMenu.Add(botonEditar)
        End If
    End Sub

    ''' <summary>
    ''' Each Cargar* loader runs its API call on a worker thread. It fills its control only on an OK
    ''' result and otherwise shows the error text. It returns True in every case, so callers cannot
    ''' tell from the result whether loading failed.
    ''' </summary>
    Private Async Function CargarProductos() As Task(Of Boolean)
        Dim result = Await Task.Run(Function() ApiFacturacion.GetProductos)
        If result.Item1.Resultado = ApiEstado.OK Then
            txbProducto.ListaDatos = result.Item2
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarUsuarios() As Task(Of Boolean)
        Dim result = Await Task.Run(Function() ApiFacturacion.GetUsuariosModificaDocumentos)
        If result.Item1.Resultado = ApiEstado.OK Then
            Dim usuarioTodos As New Usuario
            usuarioTodos.Nombre = "TODOS"
            result.Item2.Insert(0, usuarioTodos)
            cbxUsuario.ItemsSource = result.Item2
            cbxUsuario.SelectedIndex = 0
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarBodegas() As Task(Of Boolean)
        ' Bodegas are limited to the office the session logged into (OficinaIngreso).
        Dim result = Await Task.Run(Function() ApiFacturacion.GetBodegas(0, Parametros.OficinaIngreso.Codigo))
        If result.Item1.Resultado = ApiEstado.OK Then
            txbBodega.ListaDatos = result.Item2
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarTerceros() As Task(Of Boolean)
        Dim result = Await Task.Run(Function() ApiGeneral.GetTercero(0))
        If result.Item1.Resultado = ApiEstado.OK Then
            txbCliente.ListaDatos = result.Item2
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function ConsultarDocumentos() As Task(Of Boolean)
        ' An anonymous object holds the filters so the worker-thread lambda captures plain values
        ' instead of reading controls off the UI thread. Its properties stay writable, so TryParse
        ' can fill them by reference.
        Dim values As New With {.FechaDesde = Date.Now, .FechaHasta = Date.Now, .Tercero = 0L, .Producto = "", .Usuario = "", .TipoDoc = ""}
        ' An unparseable date keeps Date.Now as its default, and a non-numeric client box leaves
        ' Tercero at 0.
        Date.TryParse(txbFechaDesde.ValordelControl, values.FechaDesde)
        Date.TryParse(txbFechaHasta.ValordelControl, values.FechaHasta)
        Long.TryParse(txbCliente.ValordelControl, values.Tercero)
        values.Producto = txbProducto.ValordelControl
        values.Usuario = cbxUsuario.ValordelControl
        values.TipoDoc = GetTipoDocumento()
        ' The overlay is removed right after the await, before the result is examined, so it also
        ' goes away when the API reports an error.
        PeldenixCargando.SetCargando(Me, "Consultando Datos...")
        Dim result = Await Task.Run(Function() ApiFacturacion.GetDocumentosInventarioBusqueda(values.FechaDesde, values.FechaHasta, values.Tercero, values.TipoDoc, values.Producto, values.Usuario))
        PeldenixCargando.RemoveCargando(Me)
        If result.Item1.Resultado = ApiEstado.OK Then
            ' An empty result clears both grids and disables the report button, so the button is
            ' enabled only while documents are listed.
            If result.Item2.Count > 0 Then
                gridDocumentos.Datos = result.Item2
                btnInforme.IsEnabled = True
            Else
                gridDocumentos.Datos = Nothing
                gridMovimientos.Datos = Nothing
                btnInforme.IsEnabled = False
            End If
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        Await ConsultarDocumentos()
    End Sub

    ''' <summary>
    ''' Runs each time a document row gains focus. If no row is selected, it does nothing and the
    ''' movement grid keeps its previous content.
    ''' </summary>
    Private Async Function ConsultaMovimientos() As Task(Of Boolean)
        Dim documento As DocumentoInventario = gridDocumentos.ItemSeleccionado
        If IsNothing(documento) = False Then
            PeldenixCargando.SetCargando(Me, "Consultando Movimientos...")
            Dim result = Await Task.Run(Function() ApiFacturacion.GetMovimientosInventarioPorDocumento(documento.Secuencial))
            PeldenixCargando.RemoveCargando(Me)
            If result.Item1.Resultado = ApiEstado.OK Then
                gridMovimientos.Datos = result.Item2
            Else
                PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
        Return True
    End Function

    Private Async Sub GridDocumentos_EnfocaItem(sender As Object, e As EventArgs)
        Await ConsultaMovimientos()
    End Sub

    ''' <summary>
    ''' Builds the report from the movement grid's current columns and rows, so what prints matches
    ''' what is shown, minus columns marked hidden for reports.
    ''' </summary>
    Private Async Sub GridMovimientos_PresionaBotonImprimir(sender As Object, e As ComponentModel.CancelEventArgs) Handles gridMovimientos.PresionaBotonImprimir
        PeldenixCargando.SetCargando(Me, "Preparando La Impresión de los movimientos...")
        Dim reporte = Await ReportHelper.GetReporteFromGrilla(gridMovimientos, "Listado de Productos")
        PeldenixCargando.RemoveCargando(Me)
        PeldenixRptVisualizar.PrevisualizarReporte(reporte)
    End Sub

    ''' <summary>
    ''' The report depends on the document type chosen by the radio buttons, not on the row's own
    ''' type. It reads the selected row's Secuencial in every branch.
    ''' </summary>
    Private Async Sub BtnInforme_Click(sender As Object, e As RoutedEventArgs)
        Dim documento As DocumentoInventario = gridDocumentos.ItemSeleccionado
        Dim tipoDoc = GetTipoDocumento()
        ' Transfers (TR) print their movement list. If the API returns no movements, nothing is
        ' shown and no message appears.
        If tipoDoc = "TR" Then
            PeldenixCargando.SetCargando(Me, "Cargando...")
            Dim result = Await Task.Run(Function() ApiFacturacion.GetMovimientosTrasladoInventario(documento.Secuencial))
            PeldenixCargando.RemoveCargando(Me)
            If result.Item1.Resultado = ApiEstado.OK Then
                If result.Item2.Count > 0 Then
                    PeldenixCargando.SetCargando(Me, "Preparando Impresion...")
                    Dim Reporte = Await Task.Run(Function() ReportControllerFacturacion.GetRptTrasladoInventario(result.Item2, Parametros.GetReportSesion))
                    PeldenixCargando.RemoveCargando(Me)
                    PeldenixRptVisualizar.PrevisualizarReporte(Reporte)
                End If
            Else
                PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixCargando.SetCargando(Me, "Cargando...")
            Dim resultDoc = Await Task.Run(Function() ApiFacturacion.GetDocumentoPorSecuencial(documento.Secuencial))
            PeldenixCargando.RemoveCargando(Me)
            If resultDoc.Item1.Resultado = ApiEstado.OK Then
                If IsNothing(resultDoc.Item2) = False Then
                    ' Sales, purchases and their returns are printed by opening frmDocumentoPrint
                    ' with the sequence number. Every other type is printed here as an inventory
                    ' document report titled as an adjustment note.
                    If tipoDoc = "VE" Or tipoDoc = "DV" Or tipoDoc = "CO" Or tipoDoc = "DC" Then
                        Dim frmPrintDocs As New frmDocumentoPrint
                        frmPrintDocs.SecuencialDocumento = documento.Secuencial
                        PeldenixVentana.Mostrar(frmPrintDocs, "Imprimir Documento", Me)
                    Else
                        Dim doc As DocumentoInventarioConsulta = resultDoc.Item2
                        PeldenixCargando.SetCargando(Me, "Preparando Impresion...")
                        Dim reporte = Await Task.Run(Function() ReportControllerFacturacion.GetRptDocumentoInventario(doc, Parametros.GetReportSesion, "NOTA DE AJUSTE AL INVENTARIO"))
                        PeldenixCargando.RemoveCargando(Me)
                        PeldenixRptVisualizar.PrevisualizarReporte(reporte)
                    End If
                End If
            Else
                PeldenixMensaje.Mostrar(resultDoc.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

#Region "Conexion Con gridMovimientos"

    ''' <summary>
    ''' Opens the serial/lot editor for the selected movement. The checks run in order: document
    ''' type, then selected document, then selected movement.
    ''' </summary>
    Private Async Sub MenuEditar_ItemClick(sender As Object, e As ItemClickEventArgs)
        Dim movimiento As MovimientoInventario = gridMovimientos.ItemSeleccionado
        Dim TituloVentana As String = ""
        Dim TipoSerialLote As String = ""
        Dim documento As DocumentoInventario = gridDocumentos.ItemSeleccionado
        Dim tipoDoc = GetTipoDocumento()
        ' Only CO, VE and NA (and the empty type when no button is checked) reach the editor.
        ' Every other type shows the alert and stops.
        If tipoDoc = "EN" Or tipoDoc = "SA" _
            Or tipoDoc = "DV" Or tipoDoc = "DC" Or tipoDoc = "TR" Then
            PeldenixMensaje.Mostrar("Esta accion solo se puede ejecutar en Compras, Ventas y Notas de Ajuste", "Alerta", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        Else
            If documento Is Nothing Then
                PeldenixMensaje.Mostrar("Debe selecionar el Documento", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Else
                If movimiento Is Nothing Then
                    PeldenixMensaje.Mostrar("Debe selecionar el Movimiento a editar", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Else
                    ' Fresh product data is fetched and stored on the movement object itself. The
                    ' next check reads its serial and expiry flags from it.
                    Dim resultDatosProducto = Await Task.Run(Function() ApiFacturacion.GetDatosProducto(movimiento.Producto))
                    If resultDatosProducto.Item1.Resultado = ApiEstado.OK Then
                        movimiento.DatosProducto = resultDatosProducto.Item2
                    Else
                        PeldenixMensaje.Mostrar(resultDatosProducto.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                        Exit Sub
                    End If

                    Dim TipoDocumento = documento.TipoDocumento
                    Dim Cantidad = movimiento.Cantidad

                    ' Serial handling takes precedence over lots. For a lot-managed product the
                    ' editor gets a quantity of 1 instead of the movement quantity. For example, a
                    ' movement of 5 units opens a serial editor for 5 entries but a lot editor for
                    ' 1.
                    If movimiento.DatosProducto.ManejaSerie = True Then
                        TipoSerialLote = "SERIAL"
                        TituloVentana = "Seriales del Producto"
                    ElseIf movimiento.DatosProducto.ManejaVencimiento = True Then
                        TipoSerialLote = "LOTE"
                        TituloVentana = "Lotes del Producto"
                        Cantidad = 1
                    Else
                        PeldenixMensaje.Mostrar("El producto no maneja Seriales o Lotes", "Alerta", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                        Exit Sub
                    End If

                    Dim FSerialesLotes As New frmPopUpSerialesLotes

                    FSerialesLotes.Tipo = TipoSerialLote
                    FSerialesLotes.Cantidad = Cantidad
                    FSerialesLotes.Movimiento = movimiento
                    FSerialesLotes.TipoDoc = TipoDocumento
                    ' Tells the editor that it is changing a movement of a document that has
                    ' already been saved.
                    FSerialesLotes.ModificandoMovDocGuardado = True
                    FSerialesLotes.Documento = documento.Doc

                    Dim ventanaMostrada = PeldenixVentana.Mostrar(FSerialesLotes, TituloVentana, Me)

                    ' The search runs again after the editor is shown, which rebuilds the document
                    ' grid from the current filters.
                    Await ConsultarDocumentos()
                End If
            End If
        End If
    End Sub

#End Region

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm = False Then
            CargarImagenesBotones()
            CrearGrillaDocumento()
            CrearGrillaMovimientos()
            CrearAccionesGridMovimientos()
            txbProducto.ColumnasBusqueda = frmProductoCrear.ColumnasBusquedaProducto
            ' Both date boxes are confined to the calendar year of the working date. The default
            ' range runs from the first day of that month to the working date itself.
            txbFechaDesde.ValorMinimo = New Date(Parametros.FechaTrabajo.Year, 1, 1)
            txbFechaDesde.ValorMaximo = New Date(Parametros.FechaTrabajo.Year, 12, 31)
            txbFechaHasta.ValorMinimo = New Date(Parametros.FechaTrabajo.Year, 1, 1)
            txbFechaHasta.ValorMaximo = New Date(Parametros.FechaTrabajo.Year, 12, 31)

            txbFechaDesde.ValordelControl = PrimerDiaDelMes(Parametros.FechaTrabajo)
            txbFechaHasta.ValordelControl = Parametros.FechaTrabajo

            ' One overlay stays up for all the sequential loads. SetText only changes its message,
            ' and RemoveCargando closes it after the users are loaded.
            PeldenixCargando.SetCargando(Me, "Cargando Productos")
            Await CargarProductos()

            ' Without inventory in the license, the bodega box is left as the markup sets it, and
            ' every type button is hidden except sales and sale returns. Sales is checked, so
            ' GetTipoDocumento returns VE.
            If Parametros.ConfiguracionLicencia.ManejaInventario Then
                PeldenixCargando.SetText("Cargando Bodegas", Me)
                Await CargarBodegas()
                txbBodega.Visibility = Windows.Visibility.Visible
                rbnCompras.Visibility = Windows.Visibility.Visible
                rbnEntradas.Visibility = Windows.Visibility.Visible
                rbnAjustes.Visibility = Windows.Visibility.Visible
                rbnSalidas.Visibility = Windows.Visibility.Visible
                rbnTraslados.Visibility = Windows.Visibility.Visible
                rbnDevCompras.Visibility = Windows.Visibility.Visible
                rbnCompras.IsChecked = True
            Else
                rbnCompras.Visibility = Windows.Visibility.Collapsed
                rbnEntradas.Visibility = Windows.Visibility.Collapsed
                rbnAjustes.Visibility = Windows.Visibility.Collapsed
                rbnSalidas.Visibility = Windows.Visibility.Collapsed
                rbnTraslados.Visibility = Windows.Visibility.Collapsed
                rbnDevCompras.Visibility = Windows.Visibility.Collapsed
                rbnVentas.IsChecked = True
            End If

            PeldenixCargando.SetText("Cargando Terceros", Me)
            Await CargarTerceros()
            PeldenixCargando.SetText("Cargando Usuarios", Me)
            Await CargarUsuarios()
            PeldenixCargando.RemoveCargando(Me)

            ' Runs after the product list is loaded, so the product box can resolve the code
            ' before the automatic search.
            If IsNothing(CodigoProducto) = False Then
                txbFechaDesde.ValordelControl = New Date(Parametros.FechaTrabajo.Year, 1, 1)
                txbFechaHasta.ValordelControl = New Date(Parametros.FechaTrabajo.Year, 12, 31)
                txbProducto.ValordelControl = CodigoProducto
                Await ConsultarDocumentos()
            End If

            ' Attaching comes last, so observable refreshes cannot run before the first loads
            ' finish.
            Observable.Attach(Me)
            txbCliente.Enfocar()
            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Each event reloads only its own lookup list. Bodegas are reloaded only when the license
    ''' includes inventory, matching the load step.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.BD
                Await CargarTerceros()
            Case TiposEventosObservables.ActualizarProductos
                Await CargarProductos()
            Case TiposEventosObservables.ActualizarBodegas
                If Parametros.ConfiguracionLicencia.ManejaInventario Then
                    Await CargarBodegas()
                End If
            Case TiposEventosObservables.ActualizarUsuarios
                Await CargarUsuarios()
        End Select
    End Sub

End Class
