' Recalculates product costs for a chosen month through the billing API and shows the resulting
' rows in a grid. On first load the control builds the grid columns and sets the month selector to
' the working date's month. Behind a loading overlay it then fetches two product lists one after
' the other: one feeds the product text box's suggestions, the other feeds a search dialog used
' when warehouse balances are enabled. The recalculate button reads the month and product, runs
' the API call off the UI thread and replaces the grid contents with the returned rows. The clear
' button resets the inputs and discards the results.
Imports System.Windows
Imports System.Windows.Input
Imports ZalvaBex
Imports AlbeNor

Public Class frmRecalcularCostos
    ''' <summary>
    ''' Guards the Loaded handler so setup and product loading run once. WPF can raise Loaded again
    ''' when the control is re-added to the visual tree, and the flag is set only after loading
    ''' finishes.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Stays empty until CargarProductosyExistencias succeeds. A failed call leaves the previous
    ''' list in place.
    ''' </summary>
    Private ListaProductosExistencias As New List(Of BusquedaProductosOficina)
    ''' <summary>
    ''' Holds the last recalculation result. It is always replaced as a whole, never appended to.
    ''' </summary>
    Private ListaCostos As New List(Of RecalculaCostos)

    ''' <summary>
    ''' Each column is keyed with NameOf, so renaming a RecalculaCostos property keeps the binding
    ''' in step. Only the last column sizes itself automatically.
    ''' </summary>
    Private Sub CrearGrillaCostos()
        Dim lst As New ListaColumnaGrilla
        lst.Add(New ColumnaGrilla With {.Dato = NameOf(RecalculaCostos.tipodoc), .Titulo = "Tipo Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lst.Add(New ColumnaGrilla With {.Dato = NameOf(RecalculaCostos.DC), .Titulo = "DC", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        lst.Add(New ColumnaGrilla With {.Dato = NameOf(RecalculaCostos.fechadoc), .Titulo = "Fecha Documento", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lst.Add(New ColumnaGrilla With {.Dato = NameOf(RecalculaCostos.producto), .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lst.Add(New ColumnaGrilla With {.Dato = NameOf(RecalculaCostos.costo), .Titulo = "Costo", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lst.Add(New ColumnaGrilla With {.Dato = NameOf(RecalculaCostos.NuevoCosto), .Titulo = "Nuevo Costo", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lst.Add(New ColumnaGrilla With {.Dato = NameOf(RecalculaCostos.CostoUtilizo), .Titulo = "Costo Utilizo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        Me.gridCostos.Columnas = lst
    End Sub

    ''' <summary>
    ''' The relative pack URIs point into the AlbeNor assembly's resources, so the images load only
    ''' if that assembly is referenced.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ' Acciones
        imgBtnLimpiar.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", System.UriKind.Relative))
        ImgBtnRecalcularCosto.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Calcular_32x32.png", System.UriKind.Relative))
        ImgBtnSalir.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", System.UriKind.Relative))
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub txbProducto_AbriendoBusqueda(sender As Object, e As System.ComponentModel.CancelEventArgs)
        ' Setting Cancel suppresses the text box's own search and replaces it with the dialog over
        ' the preloaded existencias list. When the setting is off, the built-in search runs
        ' unchanged.
        If Parametros.ParametrosInventario.MostrarSaldoBodega Then
            e.Cancel = True
            Dim frm As New frmProductoBusqueda
            frm.ListadoProductos = ListaProductosExistencias
            Dim Resultado As Object = PeldenixVentana.Mostrar(frm, "Busqueda de Productos", Me, 0, 0, False, False, 0, SizeToContent.Manual)
            ' A Nothing result means the dialog closed without a choice, so the typed text is left
            ' as it was.
            If Not IsNothing(Resultado) Then
                Dim prod As ProductosExistenciaBodega = CType(Resultado, ProductosExistenciaBodega)
                txbProducto.ValordelControl = prod.Producto
            End If
        End If
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        gridCostos.Datos = Nothing
        txbProducto.ValordelControl = ""
        ' Resets the month to the working date's month, matching the initial load.
        cbxMes.ValordelControl = Parametros.FechaTrabajo.Month
        ListaCostos = New List(Of RecalculaCostos)
    End Sub

    Private Sub txbProducto_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            ' Enter only moves focus to the button; it does not start the recalculation.
            Helpers.EnfocarControlAsync(btnRecalcularCostos)
        End If
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Exit Sub
        CargarImagenesFormulario()
        CrearGrillaCostos()
        cbxMes.ItemsSource = Parametros.ListaMeses
        cbxMes.ValordelControl = Parametros.FechaTrabajo.Month
        PeldenixCargando.SetCargando(Me, "Cargando Productos...")
        ' The loads are awaited in order, and the overlay stays until both finish. Both functions
        ' always return True, so failures surface only through their message boxes.
        Await CargarProductos()
        Await CargarProductosyExistencias()
        PeldenixCargando.RemoveCargando(Me)
        cbxMes.Enfocar()
        cargoForm = True
    End Sub

    Private Async Function CargarProductosyExistencias(Optional bodega As Integer = 0) As Task(Of Boolean)
        ' The synchronous API call runs on the thread pool to keep the UI responsive. With the
        ' default bodega of 0, that value is passed through as is.
        Dim Resultado = Await Task.Run(Function() ApiFacturacion.BusquedaProductos(Parametros.OficinaIngreso.Codigo, Parametros.FechaTrabajo, bodega))
        If Resultado.Item1.Resultado = VelraRo.ApiEstado.OK Then
            ListaProductosExistencias = Resultado.Item2
        Else
            PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto(), "Error cargando Productos y Existencias", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    Private Async Function CargarProductos() As Task(Of Boolean)
        Dim Resultado = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, True, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))
        If Resultado.Item1.Resultado = VelraRo.ApiEstado.OK Then
            ' An empty result keeps any earlier suggestion list instead of clearing it.
            If Resultado.Item2.Count > 0 Then
                txbProducto.ListaDatos = Resultado.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto(), "Error Consultando Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Sub btnRecalcularCostos_Click(sender As Object, e As RoutedEventArgs)
        ' Control values are read here on the UI thread because the lambda passed to Task.Run must
        ' not touch WPF controls.
        Dim mes As Object = cbxMes.ValordelControl
        Dim producto As String = txbProducto.ValordelControl
        PeldenixCargando.SetCargando(Me, "Recalculando Costos...")
        Dim Resultado = Await Task.Run(Function() ApiFacturacion.RecalcularCostoMes(CInt(mes), Parametros.OficinaIngreso.Codigo, True, producto))
        ' The overlay is removed before branching so it clears on both the OK and error paths.
        PeldenixCargando.RemoveCargando(Me)
        If Resultado.Item1.Resultado = VelraRo.ApiEstado.OK Then
            ListaCostos = Resultado.Item2
            ' Assigning Nothing first gives the grid a distinct value change before the new list
            ' arrives.
            gridCostos.Datos = Nothing
            gridCostos.Datos = ListaCostos
        Else
            PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto(), "Error Consultando Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub
End Class
