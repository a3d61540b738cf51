' Lets the user look up the individualized units of one product and either pick one or edit it. On
' first load it fetches products, configurations and field definitions in turn. Picking a product
' narrows the field list to that product's configuration, and a search fetches its units into a
' DataTable with one column per field. A status filter then narrows the grid locally. A non-empty
' Producto puts the form in picker mode, which returns the chosen unit to the caller; otherwise
' the form watches the observable for updates and opens an edit window.
Imports System.Windows
Imports System.Windows.Input
Imports DevExpress.Xpf.Editors
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor

Public Class frmProductoIndividualizadoBuscar
    Implements IObserver

    ''' <summary>
    ''' When non-empty at load, the product box is filled with this code and locked, and choosing a
    ''' row closes the form with a ProductoIndividualizadoDatos result.
    ''' </summary>
    Public Property Producto As String
    ''' <summary>
    ''' "CO" forces Bodega to 0 before the query and preselects Ingresados, "DV" preselects
    ''' Facturados, and any other value preselects Vigentes.
    ''' </summary>
    Public Property TipoDocumento As String
    ''' <summary>
    ''' Passed as the warehouse argument of GetProductosIndividualizados on every search.
    ''' </summary>
    Public Property Bodega As Integer
    ''' <summary>
    ''' Set at the end of the first Loaded run so that later Loaded events, which WPF raises
    ''' whenever the control re-enters the visual tree, do not reload data or attach the observer
    ''' again.
    ''' </summary>
    Private cargoForm As Boolean
    Private ListaCampos As New List(Of ProductoConfiguracionINDCampos)
    ''' <summary>
    ''' Both CrearGrillaProductosIND and CargarDatosProductoIndividualizado build their columns from
    ''' this list, so the grid's Dato names and the DataTable column names stay matched as "Campo"
    ''' plus CodigoCampo.
    ''' </summary>
    Private ListaCamposFiltrada As New List(Of ProductoConfiguracionINDCampos)
    ''' <summary>
    ''' Records from the last successful search, kept so that editing can recover the full object
    ''' behind a grid row.
    ''' </summary>
    Private ListaRegistroProductoInd As New List(Of ProductoIndividualizado)

    Private Sub CargarImagenesFormulario()
        ImgBtnSeleccionar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Check_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnEditar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/EditarDatos_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearGrillaProductosIND()
        Dim ListaColumnas = New ListaColumnaGrilla
        ' Column order is Secuencial, then one text column per filtered field, then Estado and
        ' Bodega.
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Secuencial", .Titulo = "Secuencial", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N0", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 100})
        For Each campo In ListaCamposFiltrada
            ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Campo" & campo.CodigoCampo, .Titulo = campo.NombreCampo, .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        Next
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 100})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Bodega", .Titulo = "Bodega", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 100})

        gridProductosIndividualizados.Columnas = ListaColumnas
        gridProductosIndividualizados.grid.View.SearchPanelHorizontalAlignment = HorizontalAlignment.Stretch
    End Sub

    Private Sub FiltrarListaCampos(CodigoConfiguracion As Integer)
        ' If no field has this configuration, the list is empty and the grid shows only the fixed
        ' columns.
        ListaCamposFiltrada = ListaCampos.Where(Function(c) c.Configuracion = CodigoConfiguracion).ToList()
    End Sub

    ''' <summary>
    ''' Keeps the product selection unless the caller asks to clear it too; editing is disabled
    ''' because no rows remain.
    ''' </summary>
    Private Sub Limpiar(Optional limpiarProducto As Boolean = False)
        gridProductosIndividualizados.Datos = Nothing
        txbConfiguracion.ValordelControl = Nothing
        BtnEditar.IsEnabled = False

        If limpiarProducto Then
            txbProducto.ValordelControl = Nothing
        End If
    End Sub

    Private Sub FiltrarProductos()
        Dim FiltroGrilla As String = ""

        If rbtTodos.IsChecked Then
            If Not String.IsNullOrWhiteSpace(FiltroGrilla) Then FiltroGrilla += " OR "
            FiltroGrilla += ""
        ElseIf rbtVigentes.IsChecked Then
            If Not String.IsNullOrWhiteSpace(FiltroGrilla) Then FiltroGrilla += " OR "
            FiltroGrilla += "([Estado] = 'V')"
        ElseIf rbtIngresados.IsChecked Then
            If Not String.IsNullOrWhiteSpace(FiltroGrilla) Then FiltroGrilla += " OR "
            FiltroGrilla += "([Estado] = 'I')"
        ElseIf rbtFacturados.IsChecked Then
            If Not String.IsNullOrWhiteSpace(FiltroGrilla) Then FiltroGrilla += " OR "
            FiltroGrilla += "([Estado] = 'F')"
        ElseIf rbtTransito.IsChecked Then
            If Not String.IsNullOrWhiteSpace(FiltroGrilla) Then FiltroGrilla += " OR "
            FiltroGrilla += "([Estado] = 'T')"
        ElseIf rbtVigenteTransito.IsChecked Then
            If Not String.IsNullOrWhiteSpace(FiltroGrilla) Then FiltroGrilla += " OR "
            FiltroGrilla += "([Estado] = 'V' OR [Estado] = 'T')"
        End If

        gridProductosIndividualizados.grid.FilterString = FiltroGrilla.Trim()
    End Sub

    Private Sub BtnSeleccionar_Click(sender As Object, e As RoutedEventArgs)
        Dim registroSel As DataRowView = gridProductosIndividualizados.ItemSeleccionado

        If Not IsNothing(registroSel) Then
            Dim _resultado As New ProductoIndividualizadoDatos()
            ' ItemArray(0) is the Secuencial value because Secuencial is the first column added to
            ' the DataTable.
            _resultado.Secuencial = registroSel.Row.ItemArray(0)
            _resultado.Configuracion = txbConfiguracion.ValordelControl

            ' Closes this window and hands the result to whoever opened it.
            PeldenixVentana.Cerrar(_resultado, Me)
        End If
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub txbProducto_CambioValor(sender As Object, e As EditValueChangedEventArgs)
        ' When a product is chosen, its configuration code is shown and drives the field filter.
        ' When the product is cleared, only the configuration box is emptied and
        ' ListaCamposFiltrada keeps its previous contents.
        Dim _producto As Producto = txbProducto.ItemSeleccionado

        If Not IsNothing(_producto) Then
            txbConfiguracion.ValordelControl = _producto.CodConfigIND
            FiltrarListaCampos(_producto.CodConfigIND)
        Else
            txbConfiguracion.ValordelControl = Nothing
        End If
    End Sub

    Private Sub txbProducto_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            ' Enter moves focus to the search button instead of searching directly.
            Helpers.EnfocarControlAsync(BtnBuscar)
        End If
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()

            ' The three loads run one after another under a single loading overlay whose text
            ' changes, and the overlay is removed before any search.
            PeldenixCargando.SetCargando(Me, "Cargando Listado de Productos...")
            Await CargarListadoProductos()

            PeldenixCargando.SetText("Cargando Configuraciones...", Me)
            Await CargarConfiguraciones()

            PeldenixCargando.SetText("Cargando Campos...", Me)
            Await CargarCamposConfiguraciones()

            PeldenixCargando.RemoveCargando(Me)

            If Not String.IsNullOrWhiteSpace(Producto) Then
                txbProducto.ValordelControl = Producto
                txbProducto.IsEnabled = False

                pnlEstados.IsEnabled = False
                BtnBuscar.Visibility = Visibility.Collapsed
                BtnEditar.Visibility = Visibility.Collapsed

                ' In picker mode the search runs at once, and the status buttons and the Buscar
                ' and Editar buttons are unavailable.
                If TipoDocumento = "CO" Then Bodega = 0
                Await Buscar()

                If TipoDocumento = "CO" Then
                    rbtIngresados.IsChecked = True
                    Bodega = 0
                ElseIf TipoDocumento = "DV" Then
                    rbtFacturados.IsChecked = True
                Else
                    rbtVigentes.IsChecked = True
                End If
            Else
                ' Browse mode shows all states, hides Seleccionar and subscribes to update
                ' notifications.
                rbtTodos.IsChecked = True
                BtnEditar.IsEnabled = False
                BtnSeleccionar.Visibility = Visibility.Collapsed

                Observable.Attach(Me)
            End If

            txbProducto.Enfocar()
            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Each event reloads only its own list; the grid keeps the rows it already shows until the
    ''' next search.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarProductos
                Await CargarListadoProductos()
            Case TiposEventosObservables.ActualizarProductosIndividualConfig
                Await CargarConfiguraciones()
            Case TiposEventosObservables.ActualizarProductosIndividualCampos
                Await CargarCamposConfiguraciones()
        End Select
    End Sub

    ''' <summary>
    ''' Always returns True, even after an error. An empty result leaves the product list that was
    ''' already loaded.
    ''' </summary>
    Private Async Function CargarListadoProductos() As Task(Of Boolean)
        'Carga el Listado de Productos 
        Dim resProd = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, True, "P", Nothing, 0, 0, 0, 1, True))

        If resProd.Item1.Resultado = ApiEstado.OK Then
            If resProd.Item2.Count > 0 Then
                txbProducto.ListaDatos = resProd.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(resProd.Item1.DetalleTexto(), "Error Consultando Productos", Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Function CargarConfiguraciones() As Task(Of Boolean)
        'Carga las Configuraciones registradas 
        Dim resConfig = Await Task.Run(Function() ApiFacturacion.GetProductoConfiguracionIND(0, Nothing))

        If resConfig.Item1.Resultado = ApiEstado.OK Then
            If resConfig.Item2.Count > 0 Then
                txbConfiguracion.ListaDatos = resConfig.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(resConfig.Item1.DetalleTexto(), "Error Cargando Configuraciones", Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Function CargarCamposConfiguraciones() As Task(Of Boolean)
        'Carga los Campos de las Configuraciones registradas 
        Dim resCampos = Await Task.Run(Function() ApiFacturacion.GetProductoCampoIND(0, 0))

        If resCampos.Item1.Resultado = ApiEstado.OK Then
            ListaCampos = resCampos.Item2
        Else
            PeldenixMensaje.Mostrar(resCampos.Item1.DetalleTexto(), "Error Cargando Campos", Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Sends an empty product code when the box has no value. Field columns are untyped strings;
    ''' Secuencial is Integer so the grid column of type Número sorts numerically.
    ''' </summary>
    Private Async Function CargarDatosProductoIndividualizado() As Task(Of Boolean)
        Dim codProducto As String = ""
        If Not String.IsNullOrWhiteSpace(txbProducto.ValordelControl) Then codProducto = txbProducto.ValordelControl

        PeldenixCargando.SetCargando(Me, "Cargando Datos del Producto Individualizado...")
        Dim resProductoCampos = Await Task.Run(Function() ApiFacturacion.GetProductosIndividualizados(0, 0, codProducto, Bodega, 0, Nothing, True))

        If resProductoCampos.Item1.Resultado = ApiEstado.OK Then
            ListaRegistroProductoInd = resProductoCampos.Item2
            If ListaRegistroProductoInd.Count > 0 Then
                Dim dtRegistro As New DataTable
                dtRegistro.Columns.Add("Secuencial", GetType(Integer))
                dtRegistro.Columns.Add("Estado")
                dtRegistro.Columns.Add("Bodega")
                For Each campo In ListaCamposFiltrada
                    dtRegistro.Columns.Add("Campo" & campo.CodigoCampo)
                Next

                ' This loop variable hides the Producto property inside the loop body.
                For Each Producto As ProductoIndividualizado In ListaRegistroProductoInd
                    Dim dr As DataRow = dtRegistro.NewRow()
                    dr("Secuencial") = Producto.Secuencial
                    dr("Estado") = Producto.Estado
                    dr("Bodega") = Producto.Bodega

                    For Each campo In ListaCamposFiltrada
                        If Producto.ListaDatos.Count > 0 Then
                            ' Each field takes the first value whose CodigoCampo matches. For
                            ' example, with fields 3 and 7 and a record holding only field 3,
                            ' Campo7 stays DBNull and shows blank.
                            Dim resultCampo = Producto.ListaDatos.Where(Function(x) x.CodigoCampo = campo.CodigoCampo).FirstOrDefault()
                            If Not IsNothing(resultCampo) Then dr("Campo" & campo.CodigoCampo) = resultCampo.Valor
                        End If
                    Next

                    dtRegistro.Rows.Add(dr)
                Next

                CrearGrillaProductosIND()
                ' Setting Datos to Nothing first makes the grid rebind even when its column set
                ' changed.
                gridProductosIndividualizados.Datos = Nothing
                gridProductosIndividualizados.Datos = dtRegistro

                BtnEditar.IsEnabled = True
            Else
                ' A product with no registered units clears the product as well and returns focus
                ' so another can be chosen.
                PeldenixMensaje.Mostrar("No se han registrado los valores del Producto, debe ingresarlos en Registro de Productos Individualizados", "Datos Invalidos", MessageBoxButton.OK, MessageBoxImage.Information)
                Limpiar(True)
                txbProducto.Enfocar()
            End If
        Else
            PeldenixMensaje.Mostrar(resProductoCampos.Item1.DetalleTexto(), "Error Consultando Producto Individualizado", Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        ' The overlay is removed on success, empty results and API errors alike.
        PeldenixCargando.RemoveCargando(Me)

        Return True
    End Function

    Private Async Function Buscar() As Task
        Dim prod As Producto = txbProducto.ItemSeleccionado

        ' A search needs a product picked from the list; typed text that matches no item only
        ' marks the box as in error.
        If Not IsNothing(prod) Then
            Await CargarDatosProductoIndividualizado()
        Else
            Limpiar()
            txbProducto.TieneErrorControl = True
        End If
    End Function

    Private Async Sub BtnEditar_Click(sender As Object, e As RoutedEventArgs)
        Dim regis As DataRowView = gridProductosIndividualizados.ItemSeleccionado
        If Not IsNothing(regis) Then
            ' The row's Secuencial is found in ListaRegistroProductoInd because the grid rows were
            ' built from that same list.
            Dim proInd = ListaRegistroProductoInd.First(Function(p) p.Secuencial = regis.Row.ItemArray(0))
            Dim resolucion As Integer = Forms.Screen.PrimaryScreen.Bounds.Width
            Dim frm As New frmProductoIndividualizadoRegistrar With {
                .ProductoIndividualizadoEditar = proInd,
                .ListaCampos = ListaCamposFiltrada
            }
            ' The window is 300 high. Its width is 60% of the primary screen when the
            ' configuration has more than 5 fields, else 45%; a 1920-pixel screen gives 1152 or
            ' 864.
            Dim resCerrado = PeldenixVentana.Mostrar(frm, "Editando Producto Individualizado", Me, 300, CInt(IIf(ListaCamposFiltrada.Count > 5, CInt(resolucion * 0.6), CInt(resolucion * 0.45))), False, False, 0, SizeToContent.Manual)

            ' A non-Nothing close result triggers a new search so the grid shows the saved values.
            If Not IsNothing(resCerrado) Then
                Await CargarDatosProductoIndividualizado()
            End If
        End If
    End Sub

    Private Async Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Await Buscar()
    End Sub

    Private Async Sub gridProductosIndividualizados_SeleccionaItem(sender As Object, e As EventArgs)
        Dim regis As DataRowView = gridProductosIndividualizados.ItemSeleccionado
        ' And evaluates both conditions. Picking only happens in picker mode; otherwise, or with
        ' no row, it falls back to the edit handler, which does nothing without a selected row.
        If Not IsNothing(regis) And Not String.IsNullOrWhiteSpace(Producto) Then
            Dim _resultado As New ProductoIndividualizadoDatos()
            _resultado.Secuencial = regis.Row.ItemArray(0)
            _resultado.Configuracion = txbConfiguracion.ValordelControl

            PeldenixVentana.Cerrar(_resultado, Me)
        Else
            BtnEditar_Click(Nothing, Nothing)
        End If
    End Sub

End Class
