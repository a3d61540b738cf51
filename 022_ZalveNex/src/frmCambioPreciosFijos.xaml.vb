' Shows the products of a price list in a grid, recalculates their minimum, medium and maximum
' prices by a percentage or a fixed amount with optional rounding, and sends the changed rows back
' to the billing API. On first load, the form builds the grid columns and then fills the
' price-list, category and brand selectors one after another behind a single loading overlay. The
' user then loads rows with Cargar Precios, recalculates them with Calcular and saves them with
' Guardar. Every step works on the shared ListaPreciosProductos list, which the grid displays
' directly. After loading, the form subscribes as an observer so that later category, brand or
' price-list changes reload those selectors.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor

Public Class frmCambioPreciosFijos
    Implements IObserver
    ''' <summary>
    ''' Holds the rows shown in the grid. Calcular edits the rows in place, and Guardar reads them
    ''' back, so the grid and this list must stay the same object. It is replaced on each load and
    ''' by Limpiar.
    ''' </summary>
    Private ListaPreciosProductos As New List(Of PreciosFijosProductos)
    <PermisoSistema(3045)>
    Private PuedeCambiarPreciosFijos As Boolean = True

#Region "Inicio"
    ''' <summary>
    ''' Guardar can only be enabled while the permission flag is True. Callers that disable Guardar
    ''' first, such as Limpiar, end with it enabled again whenever the flag allows it.
    ''' </summary>
    Private Sub ValidaTransacciones()
        btnGuardar.IsEnabled = PuedeCambiarPreciosFijos
    End Sub
    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub
    ''' <summary>
    ''' Each Dato must match a property name of PreciosFijosProductos. Only the three new-price
    ''' columns are editable, so a user can hand-type prices that Calcular would otherwise
    ''' overwrite.
    ''' </summary>
    Private Sub CrearGrillaListaPrecioProducto()
        Dim columnas As New ListaColumnaGrilla

        columnas.Add(New ColumnaGrilla With {.Dato = "Lista", .Titulo = "Lista", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "NombreProd", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "Presenta", .Titulo = "Presenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "NombrePres", .Titulo = "NombrePres", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "UltCompra", .Titulo = "UltFecCompra", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "UltValCompra", .Titulo = "UltValCompra", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "UltVenta", .Titulo = "UltFecVenta", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "UltValVenta", .Titulo = "UltValVenta", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "ValorMinimo", .Titulo = "PrecioActMin", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "ValorMedio", .Titulo = "PrecioActMed", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "ValorMaximo", .Titulo = "PrecioActMax", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "PrecioMinimoNuevo", .Titulo = "PrecioMin", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Editable = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "PrecioMedioNuevo", .Titulo = "PrecioMed", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Editable = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "PrecioMaximoNuevo", .Titulo = "PrecioMax", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Editable = True})

        gridListaPrecioProducto.Columnas = columnas
    End Sub
#End Region

    ''' <summary>
    ''' Reads the change options from the form controls on each call, so one click uses the same
    ''' settings for every row. With "P" the factor is a percentage of the old price, and any other
    ''' type applies it as a flat amount. "A" adds the change and any other option subtracts it. For
    ''' example, a price of 1000 with a 15% factor and "A" gives 1150, which is then passed to
    ''' RedondearEnMultiplos with multiple 10 when DECENA is chosen.
    ''' </summary>
    Private Function CalcularNuevoPrecio(ByVal precioAnterior As Decimal) As Decimal
        Dim resultado As Decimal = 0.0
        Dim opcionCambio As String = cbxTipoCambio.ValordelControl
        Dim tipoFactor As String = cbxTipoFactor.ValordelControl
        Dim factor As Decimal = txbFactor.ValordelControl
        Dim cambio As Decimal = 0.0

        If tipoFactor = "P" Then
            cambio = precioAnterior * (factor / 100)
        Else
            cambio = factor
        End If

        If opcionCambio = "A" Then
            resultado = precioAnterior + cambio
        Else
            resultado = precioAnterior - cambio
        End If

        ' A subtraction larger than the price, such as 1000 minus a flat 1200, would give -200, so
        ' the result is clamped to 0 before rounding.
        If resultado < 0 Then
            resultado = 0
        End If

        ' Any value without a case here, such as "NOREDONDEA", leaves the result unrounded.
        Select Case cbxRedondear.ValordelControl
            Case "PESO"
                resultado = Helper.RedondearEnMultiplos(resultado, 1)
            Case "DECENA"
                resultado = Helper.RedondearEnMultiplos(resultado, 10)
            Case "CINCUENTENA"
                resultado = Helper.RedondearEnMultiplos(resultado, 50)
            Case "CENTENA"
                resultado = Helper.RedondearEnMultiplos(resultado, 100)
            Case "MIL"
                resultado = Helper.RedondearEnMultiplos(resultado, 1000)
        End Select
        Return resultado
    End Function

    ''' <summary>
    ''' Only a missing factor is rejected; a factor of 0 passes, and each selected price is then
    ''' recalculated from its current value with only rounding applied. Prices not selected by the
    ''' option keep whatever new value they already had.
    ''' </summary>
    Private Sub BtnCalcular_Click(sender As Object, e As Windows.RoutedEventArgs)
        Dim OpcionCalculo As String = cbxOpcionPrecios.ValordelControl

        If Not IsNothing(txbFactor.ValordelControl) Then
            For Each item In ListaPreciosProductos
                If OpcionCalculo = "MINIMO" Or OpcionCalculo = "TODOS" Then
                    item.PrecioMinimoNuevo = CalcularNuevoPrecio(item.ValorMinimo)
                End If
                If OpcionCalculo = "MEDIO" Or OpcionCalculo = "TODOS" Then
                    item.PrecioMedioNuevo = CalcularNuevoPrecio(item.ValorMedio)
                End If
                If OpcionCalculo = "MAXIMO" Or OpcionCalculo = "TODOS" Then
                    item.PrecioMaximoNuevo = CalcularNuevoPrecio(item.ValorMaximo)
                End If
            Next

            ' The grid is cleared and then given the same list again, so the recalculated rows are
            ' assigned to it anew.
            gridListaPrecioProducto.Datos = Nothing
            gridListaPrecioProducto.Datos = ListaPreciosProductos
        Else
            txbFactor.TieneErrorControl = True
        End If
    End Sub

    ''' <summary>
    ''' Resets the selectors to the same defaults that UserControl_Loaded sets and drops the loaded
    ''' rows. The action buttons are disabled until the next load, apart from Guardar, which
    ''' ValidaTransacciones enables again when the permission flag is True.
    ''' </summary>
    Private Sub Limpiar()
        cbxListaPrecioFija.ValordelControl = 0
        cbxRedondear.ValordelControl = "NOREDONDEA"
        cbxTipoCambio.ValordelControl = "A"
        cbxTipoFactor.ValordelControl = "P"
        cbxOpcionPrecios.ValordelControl = "TODOS"

        txbCategoria.ValordelControl = Nothing
        txbMarca.ValordelControl = Nothing

        txbFactor.ValordelControl = 0

        gridListaPrecioProducto.Datos = Nothing
        ListaPreciosProductos = New List(Of PreciosFijosProductos)

        btnCalcular.IsEnabled = False
        btnExportar.IsEnabled = False
        btnGuardar.IsEnabled = False

        ValidaTransacciones()
    End Sub
    Private Sub BtnLimpiar_Click(sender As Object, e As Windows.RoutedEventArgs)
        Limpiar()
    End Sub
    Private Sub BtnExportar_Click(sender As Object, e As Windows.RoutedEventArgs)
        gridListaPrecioProducto.ExportarExcel("", Nothing)
    End Sub
    Private Sub BtnSalir_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    ''' <summary>
    ''' Always returns True, even after an API error, so the sequential loading in
    ''' UserControl_Loaded goes on to the next step after the error message is shown.
    ''' </summary>
    Private Async Function CargarCategorias() As Task(Of Boolean)
        Dim response = Await Task.Run(Function() ApiFacturacion.GetCategorias(Nothing, Nothing))
        If response.Item1.Resultado = ApiEstado.OK Then
            Me.txbCategoria.ListaDatos = response.Item2
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto(), "Error cargando Categorias", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    Private Async Function CargarMarcas() As Task(Of Boolean)
        Dim response = Await Task.Run(Function() ApiFacturacion.GetMarcas(Nothing, Nothing))
        If response.Item1.Resultado = ApiEstado.OK Then
            Me.txbMarca.ListaDatos = response.Item2
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto(), "Error cargando Marcas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    Private Sub TxbMarca_SaleControl(sender As Object, e As EventArgs)
        Helpers.EnfocarControlAsync(btnCargarPrecios)
    End Sub
    ''' <summary>
    ''' The selected price list is converted with CInt when the API call is made.
    ''' </summary>
    Private Async Sub BtnCargarPrecios_Click(sender As Object, e As Windows.RoutedEventArgs)
        Dim listaprecios = Me.cbxListaPrecioFija.ValordelControl
        Dim marca As Integer = 0
        Dim categoria As Integer = 0

        ' An empty or non-numeric brand or category leaves 0 here, because TryParse sets its
        ' output to 0 when parsing fails.
        Integer.TryParse(Me.txbMarca.ValordelControl, marca)
        Integer.TryParse(Me.txbCategoria.ValordelControl, categoria)

        PeldenixCargando.SetCargando(Me, "Cargando Lista de Precios de Productos...")
        ' The API call runs on a worker thread, and the overlay stays up until the await returns.
        Dim response = Await Task.Run(Function() ApiFacturacion.GetPreciosFijosProductosPorListaPrecio(CInt(listaprecios), marca, categoria))
        PeldenixCargando.RemoveCargando(Me)

        If response.Item1.Resultado = ApiEstado.OK Then
            ListaPreciosProductos = response.Item2
            ' When the result is empty, the grid is cleared and Calcular and Exportar are disabled,
            ' and the list is replaced by the empty result.
            If ListaPreciosProductos.Count > 0 Then
                btnExportar.IsEnabled = True
                ' Guardar is re-enabled only through the permission check. In the empty branch
                ' below it is left in whatever state it had before.
                ValidaTransacciones()
                btnCalcular.IsEnabled = True
                gridListaPrecioProducto.Datos = ListaPreciosProductos
            Else
                gridListaPrecioProducto.Datos = Nothing
                btnExportar.IsEnabled = False
                btnCalcular.IsEnabled = False
            End If
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto(), "Error cargando Lista de Precios de Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub
    ''' <summary>
    ''' A row is sent only if at least one new price is above 0 and at least one differs from its
    ''' current value. For example, current prices 100/200/300 with new prices 0/0/0 are skipped.
    ''' With new prices 0/250/0 the row is sent carrying all three new values, zeros included.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As Windows.RoutedEventArgs)
        Dim preciosNuevos As New List(Of NuevosPreciosFijosProductos)

        If Not IsNothing(ListaPreciosProductos) Then
            For Each item In Me.ListaPreciosProductos
                If item.PrecioMinimoNuevo > 0 Or item.PrecioMedioNuevo > 0 Or item.PrecioMaximoNuevo > 0 Then
                    If item.ValorMinimo <> item.PrecioMinimoNuevo Or item.ValorMedio <> item.PrecioMedioNuevo Or item.ValorMaximo <> item.PrecioMaximoNuevo Then
                        preciosNuevos.Add(New NuevosPreciosFijosProductos With {.Lista = item.Lista, .Producto = item.Producto, .Presenta = item.Presenta, .PrecioMinimoNuevo = item.PrecioMinimoNuevo, .PrecioMedioNuevo = item.PrecioMedioNuevo, .PrecioMaximoNuevo = item.PrecioMaximoNuevo})
                    End If
                End If
            Next

            ' When no row qualifies, nothing is sent and no message is shown.
            If preciosNuevos.Count > 0 Then
                PeldenixCargando.SetCargando(Me, "Guardando...")
                Dim response = Await Task.Run(Function() ApiFacturacion.GuardarPreciosFijosProductosPorListaPrecio(preciosNuevos))
                PeldenixCargando.RemoveCargando(Me)

                ' After a successful save, the list and grid keep their current and new values as
                ' they are; they are not reloaded from the API.
                If response.Resultado = ApiEstado.OK Then
                    PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
                Else
                    PeldenixMensaje.Mostrar(response.DetalleTexto(), "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Set at the end of the first load. WPF can raise Loaded again when the control re-enters the
    ''' visual tree, and this flag keeps images, columns, data and the observer subscription from
    ''' being set up twice.
    ''' </summary>
    Dim cargoForm As Boolean
    Private Async Sub UserControl_Loaded(sender As Object, e As Windows.RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()
            CrearGrillaListaPrecioProducto()

            ' The three loads are awaited in order so that one overlay can be reused and only its
            ' text changes between steps.
            PeldenixCargando.SetCargando(Me, "Cargando Lista de Precio Fija...")
            Await CargarListaPreciosFijas()

            PeldenixCargando.SetText("Cargando Categorias...", Me)
            Await CargarCategorias()

            PeldenixCargando.SetText("Cargando Marcas...", Me)
            Await CargarMarcas()

            PeldenixCargando.RemoveCargando(Me)

            Me.cbxRedondear.ValordelControl = "NOREDONDEA"
            Me.cbxTipoCambio.ValordelControl = "A"
            Me.cbxTipoFactor.ValordelControl = "P"
            Me.cbxOpcionPrecios.ValordelControl = "TODOS"

            ' The form attaches as an observer only after its selectors are filled, so
            ' notifications reload lists that already exist.
            Observable.Attach(Me)
            Me.cbxListaPrecioFija.Enfocar()
            ValidaTransacciones()
            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Async Sub returns to the notifier before the reload finishes. A price-list notification
    ''' resets the selected list to the first entry.
    ''' </summary>
    Public Async Sub UpdateFromObservable(ByVal tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCategorias
                Await CargarCategorias()
            Case TiposEventosObservables.ActualizarMarcas
                Await CargarMarcas()
            Case TiposEventosObservables.ActualizarListasPrecios
                Await CargarListaPreciosFijas()
        End Select
    End Sub
    ''' <summary>
    ''' The same list returned by the API gets an extra entry at index 0 named "Precios Producto",
    ''' with its other fields left at their defaults. That entry is bound and selected, so it is the
    ''' default choice after each load.
    ''' </summary>
    Private Async Function CargarListaPreciosFijas() As Task(Of Boolean)
        Dim response = Await Task.Run(Function() ApiFacturacion.GetListaPrecios(0, True, Nothing, 0, True))

        If response.Item1.Resultado = ApiEstado.OK Then
            Dim listadoPrecios = response.Item2
            Dim elemento As New ListaPrecios
            elemento.Nombre = "Precios Producto"
            listadoPrecios.Insert(0, elemento)
            Me.cbxListaPrecioFija.ItemsSource = response.Item2
            Me.cbxListaPrecioFija.SelectedIndex = 0
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto(), "Error cargando Lista de Precios Fijas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
End Class
