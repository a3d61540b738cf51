' Calculates suggested order quantities from product sales over a month range and shows them in a
' colour-coded grid. On first load it fills the month lists and builds the grid columns and row
' colours. It then loads offices, warehouses, products, categories and brands one after another
' under a busy indicator, and registers with Observable so those lists reload when it reports
' changes. Buscar checks the required fields, gathers the optional filters and runs
' GetCalculoMaximosMinimos on a background task. The checkbox filter and the row-selection
' drill-down both work on the resulting CalculoMaximosMinimos rows.
Imports System.ComponentModel
Imports DevExpress.XtraPrinting
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor

Public Class frmCalculoMaxMinPedidos
    Implements IObserver

#Region "Variables"

    ''' <summary>
    ''' Set to True only as the last step of the first Loaded run. It keeps later Loaded events from
    ''' repeating the setup, and FiltrarLista does nothing until it is set.
    ''' </summary>
    Private CargoForm As Boolean
    ''' <summary>
    ''' Holds every warehouse returned by CargarBodegas, across all offices. FiltrarBodegas picks
    ''' one office's warehouses from this list. It starts empty, so filtering before a successful
    ''' load finds nothing.
    ''' </summary>
    Private ListadoBodegas As New List(Of Bodegas)

#End Region


#Region "Carga Inicial"
    ''' <summary>
    ''' The loads are awaited one at a time, in an order the later steps depend on. The office list
    ''' must exist before the login office is selected. The warehouses must be loaded before
    ''' FiltrarBodegas narrows them to that office.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then
            cbxMesDesde.ItemsSource = AlbeNor.Parametros.ListaMeses
            cbxMesHasta.ItemsSource = AlbeNor.Parametros.ListaMeses
            CargarImagenesFormulario()
            CrearGrillaBalanceInventario()
            CrearCondicionesGrilla()
            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            Await CargarOficinas()
            ' Selects the login office as the default only after its list is in place, so the
            ' value can match an item.
            txbOficina.ValordelControl = AlbeNor.Parametros.OficinaIngreso.Codigo
            PeldenixCargando.SetText("Cargando Bodegas...", Me)
            Await CargarBodegas()
            ' Narrows warehouses to the login office from the list just loaded. If that office has
            ' none, the warehouse box is disabled and focus returns to the office box.
            FiltrarBodegas(AlbeNor.Parametros.OficinaIngreso.Codigo)
            PeldenixCargando.SetText("Cargando Productos...", Me)
            Await CargarProductos()
            PeldenixCargando.SetText("Cargando Categorias...", Me)
            Await CargarCategorias()
            PeldenixCargando.SetText("Cargando Marcas...", Me)
            Await CargarMarcas()
            PeldenixCargando.RemoveCargando(Me)
            ' Observers are attached only after every initial load has finished. Any change notice
            ' raised before this point is not handled by this control.
            Observable.Attach(Me)
            cbxMesDesde.Enfocar()
            CargoForm = True
        End If
    End Sub

    Private Sub CargarImagenesFormulario()
        imgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        imgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each Dato name must match a property of the rows returned by GetCalculoMaximosMinimos, or
    ''' the column stays empty. Rows start sorted by product name.
    ''' </summary>
    Private Sub CrearGrillaBalanceInventario()
        Dim ListaColumnasGrilla As ListaColumnaGrilla = New ListaColumnaGrilla
        ListaColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ListaColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre del Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        ListaColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Minimo", .Titulo = "Venta Minima", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        ListaColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Maximo", .Titulo = "Venta Maxima", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        ListaColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Promedio", .Titulo = "Venta Promedio", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        ListaColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "CantSalidas", .Titulo = "Total Ventas", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        ListaColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "UnidVendidas", .Titulo = "Total Unidades", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "0.00", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        ListaColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "VentaDiaria", .Titulo = "Venta Diaria", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "0.0000", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        ListaColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "CantidadActual", .Titulo = "Cantidad Actual", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        ListaColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Diasdeinventario", .Titulo = "Dias Stock", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        ListaColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "CantidadParaDias", .Titulo = "Cant Dias", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        ListaColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "CantidadSugerida", .Titulo = "Cantidad Sugerida", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        ListaColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "CantidadAPedir", .Titulo = "Cantidad Final", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        gridProductos.Columnas = ListaColumnasGrilla
        gridProductos.grid.SortBy("Nombre")
    End Sub

    ''' <summary>
    ''' Three whole-row rules cover every value of CantidadSugerida: green when it equals 0, salmon
    ''' when it is above 0 and gold when it is below 0. For example, a row with CantidadSugerida -5
    ''' is bold on gold. The same three cases are the ones FiltrarLista can show or hide.
    ''' </summary>
    Private Sub CrearCondicionesGrilla()
        Dim FormatoCondicionMaximoMinimo As New DevExpress.Xpf.Grid.FormatCondition With {.ApplyToRow = True, .FieldName = "CantidadSugerida", .Value1 = 0, .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal}
        Dim FormatoConditionMaximo As New DevExpress.Xpf.Core.ConditionalFormatting.Format With {.FontWeight = FontWeights.Bold, .Background = Brushes.LimeGreen}
        FormatoCondicionMaximoMinimo.Format = FormatoConditionMaximo
        Dim FormatoCondicionNegativoMinimo As New DevExpress.Xpf.Grid.FormatCondition With {.ApplyToRow = True, .FieldName = "CantidadSugerida", .Value1 = 0, .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Greater}
        Dim FormatoConditionNegativoMinimo As New DevExpress.Xpf.Core.ConditionalFormatting.Format With {.FontWeight = FontWeights.Bold, .Background = Brushes.Salmon}
        FormatoCondicionNegativoMinimo.Format = FormatoConditionNegativoMinimo
        Dim FormatoCondicionNegativoMaximo As New DevExpress.Xpf.Grid.FormatCondition With {.ApplyToRow = True, .FieldName = "CantidadSugerida", .Value1 = 0, .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Less}
        Dim FormatoConditionNegativoMaximo As New DevExpress.Xpf.Core.ConditionalFormatting.Format With {.FontWeight = FontWeights.Bold, .Background = Brushes.Gold}
        FormatoCondicionNegativoMaximo.Format = FormatoConditionNegativoMaximo
        gridProductos.FormatoCondiciones.Add(FormatoCondicionMaximoMinimo)
        gridProductos.FormatoCondiciones.Add(FormatoCondicionNegativoMinimo)
        gridProductos.FormatoCondiciones.Add(FormatoCondicionNegativoMaximo)
    End Sub

#End Region


#Region "Cargas"

    ''' <summary>
    ''' Item1 of the returned tuple carries the status and message, and Item2 carries the list. Both
    ''' ends of the product range share the same list. The method always returns True, and callers
    ''' only await it. An empty result shows a message and keeps any list already loaded.
    ''' </summary>
    Private Async Function CargarProductos() As Task(Of Boolean)
        Dim ConsultaProductos = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, Nothing, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))
        If ConsultaProductos.Item1.Resultado = ApiEstado.Ok Then
            If ConsultaProductos.Item2.Count > 0 Then
                txbProductoDesde.ListaDatos = ConsultaProductos.Item2
                txbProductoHasta.ListaDatos = ConsultaProductos.Item2
            Else
                PeldenixMensaje.Mostrar(ConsultaProductos.Item1.DetalleTexto, "No Existen Productos", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar(ConsultaProductos.Item1.DetalleTexto, "Error consultando Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Unlike the product load, an empty category result shows no message and leaves the previous
    ''' list in place.
    ''' </summary>
    Private Async Function CargarCategorias() As Task(Of Boolean)
        Dim ConsultaCategorias = Await Task.Run(Function() ApiFacturacion.GetCategorias(Nothing, Nothing))
        If ConsultaCategorias.Item1.Resultado = ApiEstado.Ok Then
            If ConsultaCategorias.Item2.Count > 0 Then
                txbCategoria.ListaDatos = ConsultaCategorias.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(ConsultaCategorias.Item1.DetalleTexto, "Error consultando Categorias", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Follows the category load: an empty result is silent, and only an API error is reported.
    ''' </summary>
    Private Async Function CargarMarcas() As Task(Of Boolean)
        Dim ConsultaMarcas = Await Task.Run(Function() ApiFacturacion.GetMarcas(Nothing, Nothing))
        If ConsultaMarcas.Item1.Resultado = ApiEstado.Ok Then
            If ConsultaMarcas.Item2.Count > 0 Then
                txbMarca.ListaDatos = ConsultaMarcas.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(ConsultaMarcas.Item1.DetalleTexto, "Error consultando Marcas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

#End Region


#Region "Fechas Seleccionadas"

    ''' <summary>
    ''' Runs when focus leaves the start month. An empty start month is set to 1 and the check stops
    ''' there. Otherwise a start month later than the end month pulls the end month up to it. For
    ''' example, start 8 and end 3 turns the end into 8.
    ''' </summary>
    Private Sub cbxMesDesde_SaleControl(sender As Object, e As EventArgs)
        Dim MesDesde = cbxMesDesde.ValordelControl
        Dim MesHasta = cbxMesHasta.ValordelControl
        If IsNothing(cbxMesDesde.ValordelControl) Then
            cbxMesDesde.ValordelControl = 1
            Exit Sub
        End If
        If MesHasta < MesDesde Then cbxMesHasta.SelectedItem = cbxMesDesde.SelectedItem
    End Sub

    ''' <summary>
    ''' Mirror of the start-month handler, but it reads SelectedValue for the comparison. An empty
    ''' end month becomes 12. An end month earlier than the start month pulls the start down to it,
    ''' so end 2 with start 5 makes the start 2.
    ''' </summary>
    Private Sub cbxMesHasta_SaleControl(sender As Object, e As EventArgs)
        Dim MesDesde = cbxMesDesde.SelectedValue
        Dim MesHasta = cbxMesHasta.SelectedValue
        If IsNothing(cbxMesHasta.ValordelControl) Then
            cbxMesHasta.ValordelControl = 12
            Exit Sub
        End If
        If MesHasta < MesDesde Then cbxMesDesde.SelectedItem = cbxMesHasta.SelectedItem
    End Sub

#End Region


#Region "Validacion Productos"

    ''' <summary>
    ''' Clearing the start product also clears the end product, so no upper bound is left behind
    ''' without a lower one.
    ''' </summary>
    Private Sub txbProductoDesde_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        If String.IsNullOrWhiteSpace(txbProductoDesde.ValordelControl) Then txbProductoHasta.ValordelControl = Nothing
    End Sub

    ''' <summary>
    ''' Leaving the end product empty while a start product is set copies the start into it. The
    ''' range then covers a single product.
    ''' </summary>
    Private Sub txbProductoHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbProductoHasta.ValordelControl) Then
            If Not String.IsNullOrWhiteSpace(txbProductoDesde.ValordelControl) Then
                txbProductoHasta.ValordelControl = txbProductoDesde.ValordelControl
            End If
        End If
    End Sub

#End Region


#Region "Llenado Grilla"

    ''' <summary>
    ''' Enter in the brand box, the last filter field, moves focus to the search button.
    ''' </summary>
    Private Sub txbMarca_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Return Then Helpers.EnfocarControlAsync(btnBuscar)
    End Sub

    Private Sub gridProductos_PresionaBotonExportar(sender As Object, e As CancelEventArgs)
        gridProductos.ExportarExcel("", Nothing)
    End Sub

    ''' <summary>
    ''' Every required field is checked before any exit, so all the empty ones are flagged in a
    ''' single pass. Control values are copied into locals here, on the UI thread, because the
    ''' background task below must not read WPF controls.
    ''' </summary>
    Private Async Sub Buscar()
        Dim Oficina, MesDesde, MesHasta, Dias As Integer
        Dim CodigoProductoDesde, CodigoProductoHasta As String
        Dim Categoria, Bodega, Marca As Integer
        Dim HayCamposSinValor As Boolean = False
        Oficina = txbOficina.ValordelControl
        CodigoProductoDesde = txbProductoDesde.ValordelControl
        CodigoProductoHasta = txbProductoHasta.ValordelControl
        ' Each numeric parameter starts at 0. Any optional filter the user leaves empty is
        ' therefore sent as 0.
        MesDesde = 0
        MesHasta = 0
        Categoria = 0
        Bodega = 0
        Marca = 0
        Dias = 0
        If String.IsNullOrWhiteSpace(cbxMesDesde.ValordelControl) Then
            'Aplica control de celda vacía
            HayCamposSinValor = True
            cbxMesDesde.TieneErrorControl = True
        Else
            MesDesde = cbxMesDesde.ValordelControl
        End If
        If String.IsNullOrWhiteSpace(cbxMesHasta.ValordelControl) Then
            HayCamposSinValor = True
            'Aplica control de celda vacía
            cbxMesHasta.TieneErrorControl = True
        Else
            MesHasta = cbxMesHasta.ValordelControl
        End If

        If String.IsNullOrWhiteSpace(txbNumeroDias.ValordelControl) Then
            HayCamposSinValor = True
            'Aplica control de celda vacía
            txbNumeroDias.TieneErrorControl = True
        Else
            Dias = txbNumeroDias.ValordelControl
        End If

        '** Filtros Opcionales **
        If Not String.IsNullOrWhiteSpace(txbCategoria.ValordelControl) Then
            Categoria = txbCategoria.ValordelControl
        End If
        If Not String.IsNullOrWhiteSpace(txbBodega.ValordelControl) Then
            Bodega = txbBodega.ValordelControl
        End If
        If Not String.IsNullOrWhiteSpace(txbMarca.ValordelControl) Then
            Marca = txbMarca.ValordelControl
        End If

        ' Stops only after every field has been examined, so each missing required field already
        ' shows its error mark.
        If HayCamposSinValor = True Then Exit Sub

        PeldenixCargando.SetCargando(Me, "Consultando...")
        ' The lambda captures only the local copies, never the controls. The query runs off the UI
        ' thread while the busy overlay is shown.
        Dim ConsultaMaxMin = Await Task.Run(Function() ApiFacturacion.GetCalculoMaximosMinimos(Oficina, MesDesde, MesHasta,
                                                                                               Dias, CodigoProductoDesde, CodigoProductoHasta,
                                                                                               Categoria, Bodega, Marca))
        ' The overlay is removed before the status check, so it also clears when the call returns
        ' an error.
        PeldenixCargando.RemoveCargando(Me)
        ' An OK result with no rows clears the grid and disables printing. An error leaves the
        ' previous rows and print state unchanged, and only shows a message.
        If ConsultaMaxMin.Item1.Resultado = ApiEstado.Ok Then
            If ConsultaMaxMin.Item2.Count > 0 Then
                gridProductos.Datos = ConsultaMaxMin.Item2
                btnImprimir.IsEnabled = True
            Else
                gridProductos.Datos = Nothing
                btnImprimir.IsEnabled = False
            End If
        Else
            PeldenixMensaje.Mostrar(ConsultaMaxMin.Item1.DetalleTexto, "Error Calculando Maximos y Minimos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

#End Region


#Region "Botones Grilla"

    ''' <summary>
    ''' Joins one condition for each checked box with OR. For example, OK plus Sobran gives
    ''' "([CantidadSugerida] = 0) OR ([CantidadSugerida] &lt; 0)". With nothing checked the filter
    ''' becomes "(False)", which hides every row instead of showing them all.
    ''' </summary>
    Private Sub FiltrarLista()
        Dim Filtro As String = ""
        ' Skips filtering until the first load has finished.
        If CargoForm = True Then
            If chbProductosOk.Seleccionado = True Then
                If Not String.IsNullOrWhiteSpace(Filtro) Then Filtro &= " OR "
                Filtro &= "([CantidadSugerida] = 0)"
            End If
            If chbProductosFaltan.Seleccionado = True Then
                If Not String.IsNullOrWhiteSpace(Filtro) Then Filtro &= " OR "
                Filtro &= "([CantidadSugerida] > 0)"
            End If
            If chbProductosSobran.Seleccionado = True Then
                If Not String.IsNullOrWhiteSpace(Filtro) Then Filtro &= " OR "
                Filtro &= "([CantidadSugerida] < 0)"
            End If
            If String.IsNullOrWhiteSpace(Filtro) Then Filtro = "(False)"
            gridProductos.grid.FilterString = Filtro.Trim
        End If
    End Sub

    ''' <summary>
    ''' Builds the drill-down range in the year of the working date. It runs from day 1 of the start
    ''' month to the day Helpers.DiasMes gives for the end month. For example, months 2 to 4 cover
    ''' the whole of months 2 through 4 of that year. The months are read from the combos at click
    ''' time, so they may differ from those used for the last search.
    ''' </summary>
    Private Sub gridProductos_SeleccionaItem(sender As Object, e As EventArgs)
        Dim Producto = CType(gridProductos.ItemSeleccionado, CalculoMaximosMinimos)
        Dim MesDesde = cbxMesDesde.ValordelControl
        Dim MesHasta = cbxMesHasta.ValordelControl
        Dim ParamConsultaMovimientos As New OpcionesConsultaMovimientos With {.FechaDesde = New Date(AlbeNor.Parametros.FechaTrabajo.Year, MesDesde, 1), .FechaHasta = New Date(AlbeNor.Parametros.FechaTrabajo.Year, MesHasta, Helpers.DiasMes(MesHasta, AlbeNor.Parametros.FechaTrabajo.Year)), .Producto = Producto.Codigo, .TipoDocumento = "VE"}
        ' DevolverSeleccionado False opens the window for viewing only, for the selected product's
        ' "VE" movements.
        Dim VentanaConsultaMovimientos As New frmConsultaMovimientosVentas With {.OpcionesConsulta = ParamConsultaMovimientos, .DevolverSeleccionado = False}
        PeldenixVentana.Mostrar(VentanaConsultaMovimientos, "Consulta Movimientos", Me, 0, 0, False, False, 0, SizeToContent.Manual)
    End Sub

#End Region


#Region "ObserverAsync"

    ''' <summary>
    ''' Each change notice reloads only the list it names. A warehouse notice also filters again by
    ''' the login office, not by the office currently chosen. Because FiltrarBodegas clears the
    ''' warehouse box, any chosen warehouse is lost.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarProductos
                Await CargarProductos()
            Case TiposEventosObservables.ActualizarCategorias
                Await CargarCategorias()
            Case TiposEventosObservables.ActualizarMarcas
                Await CargarMarcas()
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
            Case TiposEventosObservables.ActualizarBodegas
                Await CargarBodegas()
                FiltrarBodegas(AlbeNor.Parametros.OficinaIngreso.Codigo)
        End Select
    End Sub

#End Region


#Region "Metodos Comunes"

    Private Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        ' Buscar is an Async Sub, so the click returns while the query is still running.
        Buscar()
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region


#Region "Cargando Controles Asíncronos"
    ''' <summary>
    ''' Unlike the other loads, the result list is assigned even when it is empty.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim ConsultaOficinas = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0L, False))
        If ConsultaOficinas.Item1.Resultado = ApiEstado.Ok Then
            txbOficina.ListaDatos = ConsultaOficinas.Item2
        Else
            PeldenixMensaje.Mostrar(ConsultaOficinas.Item1.DetalleTexto, "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Fills ListadoBodegas instead of a control. An empty result keeps the previous list, and
    ''' FiltrarBodegas must be called afterwards to refresh the box.
    ''' </summary>
    Private Async Function CargarBodegas() As Task(Of Boolean)
        Dim ConsultaBodegas = Await Task.Run(Function() ApiFacturacion.GetBodegas(0, 0, Nothing, Nothing))
        If ConsultaBodegas.Item1.Resultado = ApiEstado.Ok Then
            If ConsultaBodegas.Item2.Count > 0 Then
                ListadoBodegas = ConsultaBodegas.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(ConsultaBodegas.Item1.DetalleTexto, "Error Cargando Bodegas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Clears the warehouse first so a warehouse from another office is not kept. If the office has
    ''' matching warehouses, the box is enabled and focused. If it has none, the user is told, the
    ''' box is disabled, and focus returns to the office box.
    ''' </summary>
    Private Sub FiltrarBodegas(oficina As Integer)
        txbBodega.ValordelControl = Nothing
        Dim ListadoFiltradoBodegas = ListadoBodegas.Where(Function(b) b.Oficina = oficina).ToList
        If ListadoFiltradoBodegas.Count > 0 Then
            txbBodega.ListaDatos = ListadoFiltradoBodegas
            txbBodega.IsEnabled = True
            txbBodega.Enfocar()
        Else
            PeldenixMensaje.Mostrar("La Oficina no tiene Bodegas Asignadas", "Error cargando Bodegas", MessageBoxButton.OK, MessageBoxImage.Error)
            txbBodega.IsEnabled = False
            txbOficina.Enfocar()
        End If
    End Sub
#End Region


End Class
