' Shows inventory rotation by product for a month range, filtered by office, warehouse, product
' range, category and brand. On first load the form sets icons and grid columns. It then fetches
' its lookup lists one after another, each on a background task, and subscribes to notifications
' that reload the matching list. A search validates the filters and queries rotation. It keeps the
' rows and the chosen months in fields, and printing builds its report from those fields.
' Selecting a row opens the movements for that product and warehouse, over the months currently in
' the controls.
Imports DevExpress.Xpf.Core
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging

Public Class frmProductoRotacion
    Implements IObserver
    ''' <summary>
    ''' Rows of the last successful search; the grid and the print button both read this list.
    ''' Search, clear and an empty result replace it with a new list and never set it to Nothing, so
    ''' the Count check in printing cannot fail on null.
    ''' </summary>
    Private ListaProductoRotacion As List(Of RotacionProductos) = New List(Of RotacionProductos)
    ''' <summary>
    ''' Months of the last successful search, printed with its rows.
    ''' </summary>
    Private MesDesdeBusqueda As CodigoNombreTipo
    ''' <summary>
    ''' Set only together with MesDesdeBusqueda, in the success branch of VerificarBuscar.
    ''' </summary>
    Private MesHastaBusqueda As CodigoNombreTipo
    ''' <summary>
    ''' Both flags start True, and Transacciones copies them onto the print and export buttons. The
    ''' PermisoSistema attributes carry the permission code tied to each flag.
    ''' </summary>
    <PermisoSistema(3141)> Dim PermiteImprimir As Boolean = True
    <PermisoSistema(3142)> Dim PermiteExportar As Boolean = True
    ''' <summary>
    ''' Becomes True at the end of the first Loaded pass, so later Loaded events do not rebuild the
    ''' grid, reload lists or attach to Observable again.
    ''' </summary>
    Dim CargoForm As Boolean

    Private Sub CargarImagenesFormulario()
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        ImgBtnExpotar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
    End Sub
    ''' <summary>
    ''' Runs after the lookup lists are loaded. Buttons are enabled or disabled from the permission
    ''' flags as they stand at that moment.
    ''' </summary>
    Private Sub Transacciones()
        BtnImprimir.IsEnabled = PermiteImprimir
        BtnExportar.IsEnabled = PermiteExportar
    End Sub
    ''' <summary>
    ''' Each Dato must match a property name of RotacionProductos, because the grid binds columns by
    ''' that name. CostoPromedio is bound twice, under the titles "Inventario Prom." and "Saldo
    ''' Valor", so both columns show the same value.
    ''' </summary>
    Private Sub CrearGrillaListadoCategoria()
        Dim ListaColGridListado As New AlbeNor.ListaColumnaGrilla
        ListaColGridListado.Add(New AlbeNor.ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = AlbeNor.TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColGridListado.Add(New AlbeNor.ColumnaGrilla With {.Dato = "Referencia", .Titulo = "Referencia", .TipoDato = AlbeNor.TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColGridListado.Add(New AlbeNor.ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre Producto", .TipoDato = AlbeNor.TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        ListaColGridListado.Add(New AlbeNor.ColumnaGrilla With {.Dato = "CodBodega", .Titulo = "Bod", .TipoDato = AlbeNor.TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center})
        ListaColGridListado.Add(New AlbeNor.ColumnaGrilla With {.Dato = "ValorInicial", .Titulo = "Valor Inicio ", .TipoDato = AlbeNor.TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColGridListado.Add(New AlbeNor.ColumnaGrilla With {.Dato = "ValorFinal", .Titulo = "Valor Fin", .TipoDato = AlbeNor.TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ListaColGridListado.Add(New AlbeNor.ColumnaGrilla With {.Dato = "CostoVenta", .Titulo = "Costo Venta ", .TipoDato = AlbeNor.TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ListaColGridListado.Add(New AlbeNor.ColumnaGrilla With {.Dato = "CostoPromedio", .Titulo = "Inventario Prom.", .TipoDato = AlbeNor.TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ' Rotacion and DiasAlmacen are the only columns with an explicit "0.00" format, so a value
        ' of 3.456 is shown as 3.46.
        ListaColGridListado.Add(New AlbeNor.ColumnaGrilla With {.Dato = "Rotacion", .Titulo = "Rotacion", .TipoDato = AlbeNor.TipoDatoGrilla.DecimalCondicionado, .FormatoDato = "0.00", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColGridListado.Add(New AlbeNor.ColumnaGrilla With {.Dato = "DiasAlmacen", .Titulo = "Días", .TipoDato = AlbeNor.TipoDatoGrilla.DecimalCondicionado, .FormatoDato = "0.00", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ListaColGridListado.Add(New AlbeNor.ColumnaGrilla With {.Dato = "UltCompra", .Titulo = "Ult Fecha Compra", .TipoDato = AlbeNor.TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColGridListado.Add(New AlbeNor.ColumnaGrilla With {.Dato = "UltVenta", .Titulo = "Ult Fecha Venta", .TipoDato = AlbeNor.TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColGridListado.Add(New AlbeNor.ColumnaGrilla With {.Dato = "UltValCompra", .Titulo = "Ult ValCompra", .TipoDato = AlbeNor.TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ListaColGridListado.Add(New AlbeNor.ColumnaGrilla With {.Dato = "UltValVenta", .Titulo = "Ult ValVenta", .TipoDato = AlbeNor.TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ListaColGridListado.Add(New AlbeNor.ColumnaGrilla With {.Dato = "CostoPromedio", .Titulo = "Saldo Valor", .TipoDato = AlbeNor.TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ListaColGridListado.Add(New AlbeNor.ColumnaGrilla With {.Dato = "CantidadFinal", .Titulo = "Saldo Cantidad", .TipoDato = AlbeNor.TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ListaColGridListado.Add(New AlbeNor.ColumnaGrilla With {.Dato = "Categoria", .Titulo = "Categoria", .TipoDato = AlbeNor.TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColGridListado.Add(New AlbeNor.ColumnaGrilla With {.Dato = "Marca", .Titulo = "Marca", .TipoDato = AlbeNor.TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ' Assigning the whole list at once defines the grid layout. This must happen before any
        ' search assigns Datos.
        gridListaCategorias.Columnas = ListaColGridListado
    End Sub

    ''' <summary>
    ''' Keeps Desde &lt;= Hasta by moving Hasta only. For example, Desde 7 with Hasta 4 sets Hasta
    ''' to 7. When Desde has no value, the else branch sets it to month 1 if it compares equal to
    ''' zero.
    ''' </summary>
    Private Sub txbMesDesde_SaleControl(sender As Object, e As EventArgs)
        If Not IsNothing(txbMesDesde.ValordelControl) Then
            If txbMesDesde.ValordelControl > txbMesHasta.ValordelControl Then
                txbMesHasta.ValordelControl = txbMesDesde.ValordelControl
            End If
        Else
            If txbMesDesde.ValordelControl = 0 Then
                txbMesDesde.ValordelControl = 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hasta is never lowered below Desde. If the user leaves Hasta at 3 while Desde is 6, Hasta is
    ''' raised back to 6. When Hasta has no value, the else branch sets it to 12 if it compares
    ''' equal to zero.
    ''' </summary>
    Private Sub txbMesHasta_SaleControl(sender As Object, e As EventArgs)
        If Not IsNothing(txbMesHasta.ValordelControl) Then
            If txbMesDesde.ValordelControl > txbMesHasta.ValordelControl Then
                txbMesHasta.ValordelControl = txbMesDesde.ValordelControl
            End If
        Else
            If txbMesHasta.ValordelControl = 0 Then
                txbMesHasta.ValordelControl = 12
            End If
        End If
    End Sub

    Private Async Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        ' The Boolean result is ignored. Validation errors appear as control error marks, and
        ' server errors appear as a message box.
        Await VerificarBuscar()
    End Sub

    ''' <summary>
    ''' Enter in the brand box only moves focus to the search button. The search starts when the
    ''' user presses the button.
    ''' </summary>
    Private Sub txbMarca_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            AlbeNor.Helpers.EnfocarControlAsync(BtnBuscar)
        End If
    End Sub

    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        ' Exports whatever the grid is showing now, which may be nothing after a clear or an empty
        ' result.
        gridListaCategorias.ExportarExcel("", Nothing)
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        ' Resets the office to the login office, because only that office's warehouses are loaded
        ' into txbBodega.
        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        ' Months set to 0 are flagged as errors by VerificarBuscar, so the user must choose both
        ' months again before the next search.
        txbMesDesde.ValordelControl = 0
        txbMesHasta.ValordelControl = 0
        txbBodega.ValordelControl = ""
        txbCategoria.ValordelControl = ""
        txbMarca.ValordelControl = ""
        txbProductoDesde.ValordelControl = ""
        txbProductoHasta.ValordelControl = ""
        gridListaCategorias.Datos = Nothing
        ' An empty list makes printing do nothing. The stored search months are left as they are,
        ' but they are only read when the list has rows.
        ListaProductoRotacion = New List(Of RotacionProductos)
    End Sub

    ''' <summary>
    ''' The movement query covers the working year from day 1 of the Desde month to the last day of
    ''' the Hasta month. For example, with months 2 and 3 in year Y, it runs from 1 Feb Y to
    ''' DiasMes(3, Y) March Y.
    ''' </summary>
    Private Sub gridListaCategorias_SeleccionaItem(sender As Object, e As EventArgs)
        Dim MovimientosSeleccionado As RotacionProductos
        MovimientosSeleccionado = gridListaCategorias.ItemSeleccionado

        ' Reads the month controls as they are now, not MesDesdeBusqueda and MesHastaBusqueda, so
        ' changing the months after a search changes this range.
        Dim MesIni As Object = txbMesDesde.ValordelControl
        Dim MesFin As Object = txbMesHasta.ValordelControl

        Dim OpcionesBus As New OpcionesConsultaMovimientos With {.Producto = MovimientosSeleccionado.Codigo,
            .FechaDesde = New Date(Parametros.FechaTrabajo.Year, MesIni, 1),
            .FechaHasta = New Date(Parametros.FechaTrabajo.Year, MesFin, AlbeNor.Helpers.DiasMes(MesFin, Parametros.FechaTrabajo.Year)),
            .Bodega = MovimientosSeleccionado.CodBodega, .TipoDocumento = ""}

        ' DevolverSeleccionado False opens the movements window for viewing only; nothing is
        ' returned to this form.
        Dim frmConsultaMovimiento As New frmConsultaMovimientosVentas With {.OpcionesConsulta = OpcionesBus, .DevolverSeleccionado = False}
        PeldenixVentana.Mostrar(frmConsultaMovimiento, "Consulta Movimientos ", Me, 0, 0, False, False, 0, SizeToContent.Manual)
    End Sub

    ''' <summary>
    ''' An empty Hasta takes the Desde value when focus leaves it, so entering one product searches
    ''' exactly that product.
    ''' </summary>
    Private Sub txbProductoHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbProductoHasta.ValordelControl) Then
            If Not String.IsNullOrWhiteSpace(txbProductoDesde.ValordelControl) Then
                txbProductoHasta.ValordelControl = txbProductoDesde.ValordelControl
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clearing Desde also clears Hasta, so a stale upper bound is not sent without a lower one.
    ''' </summary>
    Private Sub txbProductoDesde_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        If String.IsNullOrWhiteSpace(txbProductoDesde.ValordelControl) Then
            txbProductoHasta.ValordelControl = Nothing
        End If
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#Region "Cargar Datos"

    ''' <summary>
    ''' Every loader runs its API call through Task.Run and assigns the list after the await, back
    ''' on the calling context. Each one returns True in every branch, so the result carries no
    ''' success state; failures are reported only by the message box.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim RespServidor = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, False))
        If RespServidor.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = RespServidor.Item2
        Else
            PeldenixMensaje.Mostrar(RespServidor.Item1.DetalleTexto(), "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Only warehouses whose Oficina matches the login office are offered. An empty server list
    ''' leaves the previous ListaDatos in place.
    ''' </summary>
    Private Async Function CargarBodegas() As Task(Of Boolean)
        Dim RespServidor = Await Task.Run(Function() ApiFacturacion.GetBodegas(0, 0, Nothing, Nothing))
        If RespServidor.Item1.Resultado = ApiEstado.OK Then
            If RespServidor.Item2.Count > 0 Then
                Dim ListBodOficina As List(Of Bodegas)
                ListBodOficina = RespServidor.Item2.Where(Function(b) b.Oficina = Parametros.OficinaIngreso.Codigo).ToList
                txbBodega.ListaDatos = ListBodOficina
            End If
        Else
            PeldenixMensaje.Mostrar(RespServidor.Item1.DetalleTexto(), "Error Cargando Bodegas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarProductos() As Task(Of Boolean)
        Dim RespServidor = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, Nothing, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))
        If RespServidor.Item1.Resultado = ApiEstado.OK Then
            ' Unlike the other loaders, an empty product list is reported to the user. Both range
            ' boxes share the same list object.
            If RespServidor.Item2.Count > 0 Then
                txbProductoDesde.ListaDatos = RespServidor.Item2
                txbProductoHasta.ListaDatos = RespServidor.Item2
            Else
                PeldenixMensaje.Mostrar(RespServidor.Item1.DetalleTexto(), "No Existen Productos", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar(RespServidor.Item1.DetalleTexto(), "Error consultando Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarCategorias() As Task(Of Boolean)
        Dim RespServidor = Await Task.Run(Function() ApiFacturacion.GetCategorias(Nothing, Nothing))
        If RespServidor.Item1.Resultado = ApiEstado.OK Then
            If RespServidor.Item2.Count > 0 Then
                txbCategoria.ListaDatos = RespServidor.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(RespServidor.Item1.DetalleTexto(), "Error consultando Categorias", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarMarcas() As Task(Of Boolean)
        Dim RespServidor = Await Task.Run(Function() ApiFacturacion.GetMarcas(Nothing, Nothing))
        If RespServidor.Item1.Resultado = ApiEstado.OK Then
            If RespServidor.Item2.Count > 0 Then
                txbMarca.ListaDatos = RespServidor.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(RespServidor.Item1.DetalleTexto(), "Error consultando Marcas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Validates the filters and then queries rotation. Every check runs before the early return,
    ''' so all invalid controls are marked in one pass. The search stops whenever a check has set
    ''' hayError to True.
    ''' </summary>
    Private Async Function VerificarBuscar() As Task(Of Boolean)
        ' Each integer filter stays 0 when its control value does not parse, and that 0 is what
        ' gets sent to GetRotacionProductos.
        Dim MesDesde As Integer = 0
        Dim MesHasta As Integer = 0
        Dim DesProduc As String = Nothing
        Dim HasProduc As String = Nothing
        Dim Categoria As Integer = 0
        Dim Bodega As Integer = 0
        Dim Marca As Integer = 0
        Dim hayError As Boolean = False

        Integer.TryParse(txbMesDesde.ValordelControl, MesDesde)
        Integer.TryParse(txbMesHasta.ValordelControl, MesHasta)
        Integer.TryParse(txbCategoria.ValordelControl, Categoria)
        Integer.TryParse(txbBodega.ValordelControl, Bodega)
        Integer.TryParse(txbMarca.ValordelControl, Marca)

        DesProduc = txbProductoDesde.ValordelControl
        HasProduc = txbProductoHasta.ValordelControl

        ' A month left at 0, for example after Limpiar, blocks the search and marks that control.
        If txbMesDesde.ValordelControl = 0 Then
            hayError = True
            txbMesDesde.TieneErrorControl = True
        End If

        If txbMesHasta.ValordelControl = 0 Then
            hayError = True
            txbMesHasta.TieneErrorControl = True
        End If

        ' A Desde product without a Hasta product is an error, and the mark is placed on the Desde
        ' box. A Hasta without a Desde passes through unchecked.
        If Not String.IsNullOrWhiteSpace(txbProductoDesde.ValordelControl) Then
            If String.IsNullOrWhiteSpace(txbProductoHasta.ValordelControl) Then
                hayError = True
                txbProductoDesde.TieneErrorControl = True
            End If
        End If

        If hayError Then
            Return True
        End If

        ' The overlay is removed right after the call returns, before the result is checked, so
        ' both the success and error branches run with it already gone.
        PeldenixCargando.SetCargando(Me, "Cargando Rotación de Inventario...")
        Dim RespServidor = Await Task.Run(Function() ApiFacturacion.GetRotacionProductos(MesDesde, MesHasta, DesProduc, HasProduc, Categoria, Bodega, Marca))
        PeldenixCargando.RemoveCargando(Me)

        If RespServidor.Item1.Resultado = ApiEstado.OK Then
            ' ListaProductoRotacion and the months are replaced on every successful search, and
            ' print works from them.
            MesDesdeBusqueda = txbMesDesde.SelectedItem
            MesHastaBusqueda = txbMesHasta.SelectedItem
            ' A successful result with no rows clears both the grid and the list, so earlier rows
            ' cannot be printed under the new months. On an error, the previous rows and months
            ' are kept.
            If RespServidor.Item2.Count > 0 Then
                ListaProductoRotacion = RespServidor.Item2
                gridListaCategorias.Datos = ListaProductoRotacion
            Else
                ListaProductoRotacion = New List(Of RotacionProductos)
                gridListaCategorias.Datos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(RespServidor.Item1.DetalleTexto(), "Error Cargando Rotación de Inventario", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

#End Region

    ''' <summary>
    ''' The report header uses the month names of the last search. Nothing is printed while the
    ''' list is empty.
    ''' </summary>
    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        ' The months are copied into locals before Task.Run, so the background lambda reads the
        ' values in place when the click started. Because the list is non-empty only after a
        ' successful search, both are set by the time Nombre is read.
        Dim MesDesde As CodigoNombreTipo = MesDesdeBusqueda
        Dim MesHasta As CodigoNombreTipo = MesHastaBusqueda

        If ListaProductoRotacion.Count > 0 Then
            PeldenixCargando.SetCargando(Me, "Preparando la Impresion del Documento...")
            Dim ReporteRotacion As DevExpress.XtraReports.UI.XtraReport = Await Task.Run(Function() MelnoLia.ReportControllerFacturacion.GetRptInformeRotacionProductos(Parametros.GetReportSesion, ListaProductoRotacion, MesDesde.Nombre, MesHasta.Nombre))
            PeldenixCargando.RemoveCargando(Me)
            ' The report is built on a background task, but the preview is opened after the await,
            ' back on the calling context.
            AlbeNor.PeldenixRptVisualizar.PrevisualizarReporte(ReporteRotacion, Nothing, True)
        End If
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then
            ' The grid columns and the month sources are set before any data loads. The office
            ' list is loaded before txbOficina gets the login office code, so the value can match
            ' an item.
            CargarImagenesFormulario()
            CrearGrillaListadoCategoria()
            txbMesDesde.ItemsSource = Parametros.ListaMeses
            txbMesHasta.ItemsSource = Parametros.ListaMeses

            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            ' The loaders run one at a time, and only the overlay text changes between them. A
            ' failure in one shows its message and the next loader still runs.
            Await CargarOficinas()
            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
            PeldenixCargando.SetText("Cargando Bodegas...", Me)
            Await CargarBodegas()
            PeldenixCargando.SetText("Cargando Productos...", Me)
            Await CargarProductos()
            PeldenixCargando.SetText("Cargando Categorias...", Me)
            Await CargarCategorias()
            PeldenixCargando.SetText("Cargando Marcas...", Me)
            Await CargarMarcas()
            PeldenixCargando.RemoveCargando(Me)

            ' Attaching after the first loads means notification reloads start once the initial
            ' lists are in place. The CargoForm guard keeps this form from being attached twice.
            Observable.Attach(Me)

            Transacciones()
            txbMesDesde.Enfocar()
            CargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Each notification reloads only its matching list, and ActualizarUnidadesMedida reloads products. No
    ''' loading overlay is shown for these reloads.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarUnidadesMedida
                Await CargarProductos()
            Case TiposEventosObservables.ActualizarCategorias
                Await CargarCategorias()
            Case TiposEventosObservables.ActualizarMarcas
                Await CargarMarcas()
            ' Reloading offices does not reassign txbOficina, so the control keeps whatever value
            ' it held before the list was replaced.
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
            Case TiposEventosObservables.ActualizarBodegas
                Await CargarBodegas()
        End Select
    End Sub

End Class
