' Queries sales, purchase, return and adjustment movements for a date range, with optional
' third-party, product, warehouse and office filters. Results go into a grid with totals, and the
' user can print them, export them or open the underlying document. The caller presets
' OpcionesConsulta, PuedeCambiarFiltros and DevolverSeleccionado before the control loads.
' UserControl_Loaded then hides filters, sets date bounds, fills the lookup lists and either
' queries at once or waits for the user. Consultar copies control values back into
' OpcionesConsulta, rebuilds the columns, runs ConsultarMovimientos and then CalcularSaldos, all
' sharing ListaMovimientosVentas.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports DevExpress.XtraReports.UI
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports MelnoLia
Imports AlbeNor
Imports AlbeNor.Helpers

Public Class frmConsultaMovimientosVentas

    ''' <summary>
    ''' Shared filter state. Loaded reads it to preset the controls, the radio handlers write
    ''' TipoDocumento, Consultar overwrites it from the controls, and ConsultarMovimientos passes it
    ''' to the API.
    ''' </summary>
    Public Property OpcionesConsulta As New OpcionesConsultaMovimientos

    ''' <summary>
    ''' When False (the default), the type and filter panels are hidden, the year-based date bounds
    ''' are not loaded, and Enter on the end date jumps straight to the query button.
    ''' </summary>
    Public Property PuedeCambiarFiltros As Boolean = False

    ''' <summary>
    ''' Decides what selecting a grid row does: True closes the window handing back the loaded
    ''' document, False opens the selected document in the print form.
    ''' </summary>
    Public Property DevolverSeleccionado As Boolean = True

    ''' <summary>
    ''' Last successful query result, Nothing until the first one succeeds. A failed query leaves
    ''' the previous list in place, so totals and printing keep using it.
    ''' </summary>
    Dim ListaMovimientosVentas As List(Of MovimientosVentas)

    ''' <summary>
    ''' Keeps the range ordered by moving only the end date. With start 10 Mar and end 1 Mar, the
    ''' end becomes 10 Mar; the start date is never changed here.
    ''' </summary>
    Private Sub TxbFechaDesde_SaleControl(sender As Object, e As EventArgs)

        Dim valdesde = txbFechaDesde.ValordelControl
        Dim valHasta = txbFechaHasta.ValordelControl
        If valHasta >= valdesde Then
        Else
            txbFechaHasta.ValordelControl = txbFechaDesde.ValordelControl
        End If

    End Sub

    ''' <summary>
    ''' Same rule applied when leaving the end date: an end earlier than the start snaps to the
    ''' start, so an inverted range cannot be left in the controls.
    ''' </summary>
    Private Sub TxbFechaHasta_SaleControl(sender As Object, e As EventArgs)

        Dim valdesde = txbFechaDesde.ValordelControl
        Dim valHasta = txbFechaHasta.ValordelControl
        If valHasta >= valdesde Then
        Else
            txbFechaHasta.ValordelControl = txbFechaDesde.ValordelControl
        End If

    End Sub

    ''' <summary>
    ''' Icons come from the AlbeNor resource assembly through relative pack URIs.
    ''' </summary>
    Private Sub CargarImagenesFormulario()

        ImgBtnVerDoc.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/VerDocumento_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        ImgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))

    End Sub

    ''' <summary>
    ''' The column set depends on OpcionesConsulta.Tercero, which is why Consultar calls this again
    ''' after parsing the filters.
    ''' </summary>
    Private Sub CrearGrillaMovimientos()

        Dim ColumnasGrilla As New ListaColumnaGrilla

        With ColumnasGrilla
            .Add(New ColumnaGrilla With {.Dato = "Tipo", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
            .Add(New ColumnaGrilla With {.Dato = "DocumentoNombre", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
            .Add(New ColumnaGrilla With {.Dato = "FechaDoc", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center})

            ' Exactly one column pair appears: third-party columns when Tercero is 0 or negative,
            ' product columns when Tercero is positive.
            If OpcionesConsulta.Tercero <= 0 Then
                .Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
                .Add(New ColumnaGrilla With {.Dato = "TerceroNombre", .Titulo = "Nombre Tercero", .AutoAncho = True, .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
            End If

            If OpcionesConsulta.Tercero > 0 Then
                .Add(New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
                .Add(New ColumnaGrilla With {.Dato = "ProductoNombre", .Titulo = "Nombre Producto", .AutoAncho = True, .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
            End If

            .Add(New ColumnaGrilla With {.Dato = "Comprobante", .Titulo = "Comprobante", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
            .Add(New ColumnaGrilla With {.Dato = "Bodega", .Titulo = "Bod", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = Windows.HorizontalAlignment.Center})
            .Add(New ColumnaGrilla With {.Dato = "CantEntra", .Titulo = "Cant Entra", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
            .Add(New ColumnaGrilla With {.Dato = "CantSale", .Titulo = "Cant Sale", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
            .Add(New ColumnaGrilla With {.Dato = "ValEntra", .Titulo = "Valor Entra", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
            .Add(New ColumnaGrilla With {.Dato = "ValSale", .Titulo = "Valor Sale", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
            .Add(New ColumnaGrilla With {.Dato = "ValorVenta", .Titulo = "Valor Venta", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        End With

        gridMovimientosVentas.Columnas = ColumnasGrilla

    End Sub

    ''' <summary>
    ''' Sums five fields over the whole list and writes them to the labels. Quantities use plain
    ''' ToString; money uses "$#,##0.00", so 1234.5 shows as $1,234.50. An empty list gives zeros.
    ''' Without any successful query the labels are left untouched.
    ''' </summary>
    Private Sub CalcularSaldos()

        If Not IsNothing(ListaMovimientosVentas) Then

            Dim CantidadEntra = ListaMovimientosVentas.Sum(Function(t) t.CantEntra)
            Dim CantidadSale = ListaMovimientosVentas.Sum(Function(t) t.CantSale)
            Dim ValorEntra = ListaMovimientosVentas.Sum(Function(v) v.ValEntra)
            Dim ValorSale = ListaMovimientosVentas.Sum(Function(v) v.ValSale)
            Dim ValorVenta = ListaMovimientosVentas.Sum(Function(v) v.VrVentaFinal)

            lbCantidadEntra.Text = CantidadEntra.ToString
            lbCantidadSale.Text = CantidadSale.ToString
            lbValorEntra.Text = ValorEntra.ToString("$#,##0.00")
            lbValorSale.Text = ValorSale.ToString("$#,##0.00")
            lbValorVenta.Text = ValorVenta.ToString("$#,##0.00")

        End If

    End Sub

    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)

        ' Exports the rows currently held by the grid control to Excel.
        gridMovimientosVentas.ExportarExcel("", Nothing)

    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Closes the window returning Nothing to the caller, unlike row selection, which can
        ' return a document.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Any exception from opening the document is shown as a message instead of escaping the click
    ''' handler.
    ''' </summary>
    Private Sub BtnVerDoc_Click(sender As Object, e As RoutedEventArgs)

        Try
            VerDocumento()
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "ERROR")
        End Try

    End Sub

    Private Sub VerDocumento()

        ' Works on the grid's selected row; with no selection nothing opens.
        Dim Elemento = CType(gridMovimientosVentas.ItemSeleccionado, MovimientosVentas)
        If Not IsNothing(Elemento) Then

            ' The print form receives the row's document sequence and its BD value, so the
            ' document is read from the same source the movement came from.
            PeldenixVentana.Mostrar(New frmDocumentoPrint() With {
                .SecuencialDocumento = Elemento.DocSecuencial,
                .BaseDatosDocumentos = Elemento.BD
            }, "Imprimir Documento", Me, 0, 0, False, False, 0, SizeToContent.Manual)
        End If

    End Sub

    Private Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        Consultar()
    End Sub

    Private Sub RbnCompras_Checked(sender As Object, e As RoutedEventArgs)
        ' Each radio handler stores a type code. The comma-joined variants below pass two codes in
        ' one string to the query.
        OpcionesConsulta.TipoDocumento = "CO"
    End Sub

    Private Sub RbnVentas_Checked(sender As Object, e As RoutedEventArgs)
        OpcionesConsulta.TipoDocumento = "VE"
    End Sub

    Private Sub RbnDevCompras_Checked(sender As Object, e As RoutedEventArgs)
        OpcionesConsulta.TipoDocumento = "DC"
    End Sub

    Private Sub RbnDevVentas_Checked(sender As Object, e As RoutedEventArgs)
        OpcionesConsulta.TipoDocumento = "DV"
    End Sub

    Private Sub RbnCompDev_Checked(sender As Object, e As RoutedEventArgs)
        OpcionesConsulta.TipoDocumento = "CO,DC"
    End Sub

    Private Sub RbnVentDev_Checked(sender As Object, e As RoutedEventArgs)
        OpcionesConsulta.TipoDocumento = "VE,DV"
    End Sub

    Private Sub rbnNotaAjuste_Checked(sender As Object, e As RoutedEventArgs)
        OpcionesConsulta.TipoDocumento = "NA"
    End Sub

    Private Sub TxbProducto_PresionaTecla(sender As Object, e As KeyEventArgs)

        ' Enter on the product box moves focus to the query button.
        If e.Key = Key.Enter Then
            EnfocarControlAsync(btnConsultar)
        End If

    End Sub

    Private Sub TxbBodega_PresionaTecla(sender As Object, e As KeyEventArgs)

        If e.Key = Key.Enter Then
            ' Enter on the warehouse box jumps to the query button only when the product box is
            ' hidden; otherwise focus is left to the control's own handling.
            If txbProducto.Visibility = Windows.Visibility.Collapsed Then
                EnfocarControlAsync(btnConsultar)
            End If

        End If

    End Sub

    Private Sub TxbFechaHasta_PresionaTecla(sender As Object, e As KeyEventArgs)

        If e.Key = Key.Enter Then
            ' Enter on the end date jumps to the query button only in fixed-filter mode.
            If PuedeCambiarFiltros = False Then
                EnfocarControlAsync(btnConsultar)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Order matters here: visibility and date bounds come first, then icons and columns, then the
    ''' lookup lists, then the preset values, and finally either an immediate query or default
    ''' dates.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        If PuedeCambiarFiltros = False Then
            pnlTipoMovimientos.Visibility = Windows.Visibility.Collapsed
            pnlFiltros.Visibility = Windows.Visibility.Collapsed
        End If

        gridMovimientosVentas.MostrarTotalFilas = True

        txbProducto.ColumnasBusqueda = frmProductoCrear.ColumnasBusquedaProducto
        ' Without the inventory license, the purchase options and warehouse filter are hidden.
        ' Bodega is forced to 0, so the warehouse check below hides the box and no warehouse code
        ' is set into it.
        If Parametros.ConfiguracionLicencia.ManejaInventario = False Then
            rbnCompras.Visibility = Windows.Visibility.Collapsed
            rbnDevCompras.Visibility = Windows.Visibility.Collapsed
            rbnCompDev.Visibility = Windows.Visibility.Collapsed
            txbBodega.Visibility = Windows.Visibility.Collapsed
            OpcionesConsulta.Bodega = 0
        End If

        ' In fixed-filter mode, each filter box stays visible only when the caller supplied a
        ' value for it.
        If PuedeCambiarFiltros = False Then
            pnlTipoMovimientos.IsEnabled = False
            pnlTipoMovimientos.Visibility = Windows.Visibility.Collapsed
            If String.IsNullOrWhiteSpace(OpcionesConsulta.Producto) Then
                txbProducto.Visibility = Windows.Visibility.Collapsed
            End If
            If OpcionesConsulta.Tercero = 0 Then
                txbTercero.Visibility = Windows.Visibility.Collapsed
            End If
            If OpcionesConsulta.Bodega = 0 Then
                txbBodega.Visibility = Windows.Visibility.Collapsed
            End If
        Else

            pnlTipoMovimientos.IsEnabled = True

            ' The allowed range spans the company's years, taken from the first and last entries
            ' of the returned list. For years 2019 to 2023 the bounds become 1 Jan 2019 to 31 Dec
            ' 2023.
            PeldenixCargando.SetCargando(Me, "Cargando Lista de Años...")
            Dim ResponseAños = Await Task.Run(Function() BelneLio.ApiGeneral.GetAñosEmpresa(Parametros.EmpresaIngreso.Codigo))
            PeldenixCargando.RemoveCargando(Me)

            If ResponseAños.Item1.Resultado = ApiEstado.Ok Then

                Dim Años = ResponseAños.Item2
                Dim PrimerAño = Años.First
                Dim UltimoAño = Años.Last

                txbFechaDesde.ValorMinimo = New Date(PrimerAño.Año, 1, 1)
                txbFechaDesde.ValorMaximo = New Date(UltimoAño.Año, 12, 31)
                txbFechaHasta.ValorMinimo = New Date(PrimerAño.Año, 1, 1)
                txbFechaHasta.ValorMaximo = New Date(UltimoAño.Año, 12, 31)

            Else
                ' If the years cannot be read, both date boxes are limited to the working date's
                ' calendar year.
                txbFechaDesde.ValorMinimo = New Date(Parametros.FechaTrabajo.Year, 1, 1)
                txbFechaDesde.ValorMaximo = New Date(Parametros.FechaTrabajo.Year, 12, 31)
                txbFechaHasta.ValorMinimo = New Date(Parametros.FechaTrabajo.Year, 1, 1)
                txbFechaHasta.ValorMaximo = New Date(Parametros.FechaTrabajo.Year, 12, 31)
            End If
        End If

        CargarImagenesFormulario()

        CrearGrillaMovimientos()

        ' The lists load one after another under a single overlay. Each loader shows its own error
        ' and still returns True, so one failure does not stop the rest.
        PeldenixCargando.SetCargando(Me, "Cargando...")

        PeldenixCargando.SetText("Cargando Listado de Terceros...", Me)
        Await CargarListaTerceros()

        PeldenixCargando.SetText("Cargando Listado de Productos...", Me)
        Await CargarListaProductos()

        PeldenixCargando.SetText("Cargando Listado de Bodegas...", Me)
        Await CargarBodegas()

        PeldenixCargando.SetText("Cargando Listado de Oficinas...", Me)
        Await CargarOficinas()

        PeldenixCargando.RemoveCargando(Me)

        ' Checking a radio raises its Checked handler, which writes the same code back. For
        ' purchase codes without the inventory license no radio is checked, but TipoDocumento
        ' keeps the preset value.
        Select Case OpcionesConsulta.TipoDocumento
            Case "CO"
                If Parametros.ConfiguracionLicencia.ManejaInventario Then
                    rbnCompras.IsChecked = True
                End If
            Case "VE"
                rbnVentas.IsChecked = True
            Case "DC"
                If Parametros.ConfiguracionLicencia.ManejaInventario Then
                    rbnDevCompras.IsChecked = True
                End If
            Case "DV"
                rbnDevVentas.IsChecked = True
            Case "CO,DC"
                If Parametros.ConfiguracionLicencia.ManejaInventario Then
                    rbnCompDev.IsChecked = True
                End If
            Case "VE,DV"
                rbnVentDev.IsChecked = True
            Case "NA"
                rbnNotaAjuste.IsChecked = True
        End Select

        ' Only dates with a year after 1991 count as supplied, so an unset Date (year 1) is
        ' ignored.
        If OpcionesConsulta.FechaDesde.Year > 1991 Then
            txbFechaDesde.ValordelControl = OpcionesConsulta.FechaDesde
        End If
        If OpcionesConsulta.FechaHasta.Year > 1991 Then
            txbFechaHasta.ValordelControl = OpcionesConsulta.FechaHasta
        End If
        If Not String.IsNullOrWhiteSpace(OpcionesConsulta.Producto) Then
            txbProducto.ValordelControl = OpcionesConsulta.Producto
        End If
        If OpcionesConsulta.Tercero > 0 Then
            txbTercero.ValordelControl = CStr(OpcionesConsulta.Tercero)
        End If
        If OpcionesConsulta.Bodega > 0 Then
            txbBodega.ValordelControl = CStr(OpcionesConsulta.Bodega)
        End If
        If OpcionesConsulta.Oficina > 0 Then
            txbOficina.ValordelControl = CStr(OpcionesConsulta.Oficina)
        End If

        ' Both dates supplied means the query runs at once. Otherwise both dates are replaced,
        ' even a single supplied one: start becomes the first of the working month and end becomes
        ' the working date, so 17 May gives 1 May to 17 May. The query button is then shown.
        If OpcionesConsulta.FechaDesde.Year > 1991 And OpcionesConsulta.FechaHasta.Year > 1991 Then

            Consultar()

        Else

            txbFechaDesde.ValordelControl = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
            txbFechaHasta.ValordelControl = Parametros.FechaTrabajo

            btnConsultar.Visibility = Windows.Visibility.Visible

        End If

        ' Initial focus goes to the third-party box only when filters are editable.
        If PuedeCambiarFiltros Then
            txbTercero.Enfocar()
        End If

    End Sub

    ''' <summary>
    ''' Each loader runs its API call on a worker thread. The assignment to the lookup box runs
    ''' after the Await, back on the UI thread, and the result is always True.
    ''' </summary>
    Private Async Function CargarListaProductos() As Task(Of Boolean)

        Dim Response = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetProductos(Nothing, True, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))

        If Response.Item1.Resultado = ApiEstado.Ok Then
            txbProducto.ListaDatos = Response.Item2
        Else
            PeldenixMensaje.Mostrar(Response.Item1.DetalleTexto, "Error consultando la Lista de Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    Private Async Function CargarListaTerceros() As Task(Of Boolean)

        Dim Response = Await Task.Run(Function() BelneLio.ApiGeneral.GetTercero(0L, Nothing, Nothing))

        If Response.Item1.Resultado = ApiEstado.Ok Then
            txbTercero.ListaDatos = Response.Item2
        Else
            PeldenixMensaje.Mostrar(Response.Item1.DetalleTexto, "Error consultando terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    Private Async Function CargarBodegas() As Task(Of Boolean)

        ' Warehouses are requested only for the session's OficinaIngreso office.
        Dim Response = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetBodegas(0, Parametros.OficinaIngreso.Codigo, Nothing, Nothing))

        If Response.Item1.Resultado = ApiEstado.Ok Then
            txbBodega.ListaDatos = Response.Item2
        Else
            PeldenixMensaje.Mostrar(Response.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    Private Async Function CargarOficinas() As Task(Of Boolean)

        Dim response = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0L, Nothing))

        If response.Item1.Resultado = ApiEstado.Ok Then
            txbOficina.ListaDatos = response.Item2
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "Error consultando oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Async Sub, so the button click and Loaded do not wait for it to finish. A missing
    ''' TipoDocumento or dates whose year is not after 1991 stop the query with a message before any
    ''' filter is read.
    ''' </summary>
    Private Async Sub Consultar()

        If Not IsNothing(OpcionesConsulta.TipoDocumento) Then

            ' CDate converts whatever the date controls hold, so the year check below applies to
            ' the converted values.
            OpcionesConsulta.FechaDesde = CDate(txbFechaDesde.ValordelControl)
            OpcionesConsulta.FechaHasta = CDate(txbFechaHasta.ValordelControl)

            If OpcionesConsulta.FechaDesde.Year > 1991 And OpcionesConsulta.FechaHasta.Year > 1991 Then

                ' Product is copied as typed. Codes are parsed: Tercero as Long, Bodega and
                ' Oficina as Integer. Empty or non-numeric text becomes 0, so "abc" gives 0 and
                ' "1234" gives 1234.
                OpcionesConsulta.Producto = txbProducto.ValordelControl

                Dim Tercero = txbTercero.ValordelControl
                If Long.TryParse(Tercero, OpcionesConsulta.Tercero) = False Then
                    OpcionesConsulta.Tercero = 0
                End If

                Dim bodega = txbBodega.ValordelControl
                If Integer.TryParse(bodega, OpcionesConsulta.Bodega) = False Then
                    OpcionesConsulta.Bodega = 0
                End If

                Dim oficina = txbOficina.ValordelControl
                If Integer.TryParse(oficina, OpcionesConsulta.Oficina) = False Then
                    OpcionesConsulta.Oficina = 0
                End If

                ' Columns are rebuilt before loading because the Tercero just parsed decides which
                ' column pair appears.
                CrearGrillaMovimientos()

                PeldenixCargando.SetCargando(Me, "Cargando Movimientos...")
                Await ConsultarMovimientos()

                PeldenixCargando.RemoveCargando(Me)

                ' Totals are recalculated after the query; after a failed query they reflect the
                ' previous list.
                CalcularSaldos()

            Else
                PeldenixMensaje.Mostrar("La fecha desde y fecha hasta son obligatorias", "Datos Invalidos", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

        Else
            PeldenixMensaje.Mostrar("Seleccione un tipo de documento primero", "Datos Invalidos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Sub

    ''' <summary>
    ''' Serial, TipoComp, IdTipoComp, CodPres and listaPrecio are never edited on this screen, so
    ''' they carry whatever the caller set. The literal 0, 0 and False fill fixed positions of the
    ''' API call.
    ''' </summary>
    Private Async Function ConsultarMovimientos() As Task(Of Boolean)

        Dim Response = Await Task.Run(Function() ApiFacturacion.GetMovimientosVentas(OpcionesConsulta.FechaDesde,
                                                                                     OpcionesConsulta.FechaHasta,
                                                                                     OpcionesConsulta.TipoDocumento,
                                                                                     OpcionesConsulta.Tercero,
                                                                                     OpcionesConsulta.Producto,
                                                                                     OpcionesConsulta.Bodega,
                                                                                     OpcionesConsulta.Oficina,
                                                                                     0,
                                                                                     0,
                                                                                     OpcionesConsulta.Serial,
                                                                                     OpcionesConsulta.TipoComp,
                                                                                     OpcionesConsulta.IdTipoComp,
                                                                                     False,
                                                                                     OpcionesConsulta.CodPres,
                                                                                     OpcionesConsulta.listaPrecio))

        ' On success the list is replaced and the grid rebound, and the title is built from
        ' NombreDescriptivo. On failure only a message is shown, and the grid and list keep their
        ' previous contents.
        If Response.Item1.Resultado = ApiEstado.Ok Then

            ListaMovimientosVentas = Response.Item2
            gridMovimientosVentas.Datos = ListaMovimientosVentas
            gridMovimientosVentas.Titulo = "Movimientos de" + OpcionesConsulta.NombreDescriptivo

        Else
            PeldenixMensaje.Mostrar(Response.Item1.DetalleTexto, "Error Cargando Movimientos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Printing needs at least one row. The report is built on a worker thread from
    ''' ListaMovimientosVentas and then previewed.
    ''' </summary>
    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)

        If Not IsNothing(ListaMovimientosVentas) AndAlso ListaMovimientosVentas.Count > 0 Then

            PeldenixCargando.SetCargando(Me, "Preparando La Impresión de los movimientos...")
            Dim RptDoc = Await Task.Run(Function() ReportControllerFacturacion.GetRptMovimientosVentas(Parametros.GetReportSesion, ListaMovimientosVentas))
            PeldenixCargando.RemoveCargando(Me)

            PeldenixRptVisualizar.PrevisualizarReporte(RptDoc, Nothing, True)

        End If

    End Sub

    ''' <summary>
    ''' Only rows with a positive DocSecuencial are handled. The document is fetched by that
    ''' sequence from the row's BD before either closing the window with it or opening the print
    ''' form for the selected row.
    ''' </summary>
    Private Async Sub GridMovimientosVentas_SeleccionaItem(sender As Object, e As EventArgs)

        Dim Elemento = CType(gridMovimientosVentas.ItemSeleccionado, MovimientosVentas)
        If Elemento.DocSecuencial > 0 Then

            PeldenixCargando.SetCargando(Me, "Cargando documento...")

            Dim Response = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetDocumentoPorSecuencial(Elemento.DocSecuencial, "", 0, Elemento.BD))

            PeldenixCargando.RemoveCargando(Me)

            ' On a failed fetch the window stays open and the error detail is shown.
            If Response.Item1.Resultado = ApiEstado.Ok Then

                Dim Datos = Response.Item2

                If DevolverSeleccionado Then
                    PeldenixVentana.Cerrar(Datos, Me)
                Else
                    VerDocumento()
                End If

            Else
                PeldenixMensaje.Mostrar(Response.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

        End If

    End Sub

End Class
