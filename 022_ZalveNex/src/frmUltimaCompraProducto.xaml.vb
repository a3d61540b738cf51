' Shows a product's recent purchase dates and values in a grid, and lets the user pick one row to
' become the product's stored last purchase date and value. On load it builds the grid columns,
' refreshes ProductoActual from ApiFacturacion.ListaProductos by code, fetches the purchase
' history, and shows the current values in two text controls. Picking a row and updating saves the
' product, empties the shared product list, notifies observers, and copies the saved values back.
' ProductoActual must be set before loading, because every step reads its Codigo.
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor
Imports System.Windows

Public Class frmUltimaCompraProducto
    Implements IObserver
    Property ProductoActual As Producto
    ''' <summary>
    ''' Holds the purchase history from the last successful fetch. It is replaced, not appended,
    ''' each time.
    ''' </summary>
    Dim listaUltimasCompras As New List(Of UltValCompraProducto)

    Private Sub CrearGrillaUltValCompra()
        Dim columnasReportes = New ListaColumnaGrilla()

        ' The Dato strings match UltValCompraProducto property names, such as FechaCompra and
        ' ValorCompra, which are also read directly when updating.
        columnasReportes.Add(New ColumnaGrilla With {
                .Dato = "FechaCompra",
                .Titulo = "Fecha",
                .TipoDato = TipoDatoGrilla.Fecha,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Center
            })
        columnasReportes.Add(New ColumnaGrilla With {
            .Dato = "NombreProveedor",
            .Titulo = "Nombre Proveedor",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .AutoAncho = True
        })
        columnasReportes.Add(New ColumnaGrilla With {
            .Dato = "ValorCompra",
            .Titulo = "Valor",
            .TipoDato = TipoDatoGrilla.DecimalCondicionado,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Right
        })
        gridValores.Columnas = columnasReportes
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub btnActualizar_Click(sender As Object, e As RoutedEventArgs)
        ' With no row selected, the cast yields Nothing and the handler leaves ProductoActual
        ' untouched.
        Dim ultValCompra As UltValCompraProducto = gridValores.ItemSeleccionado
        If IsNothing(ultValCompra) Then Exit Sub
        ' These values are set before saving. If the save fails, they stay on ProductoActual and
        ' are still shown in the text controls.
        ProductoActual.UltimaCompra = ultValCompra.FechaCompra
        ProductoActual.UltimoValorCompra = ultValCompra.ValorCompra
        PeldenixCargando.SetCargando(Me, "Actualizando Valores Producto")
        Await cargarActualizarProducto(True)
        PeldenixCargando.RemoveCargando(Me)
    End Sub

    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarProductos
                Await CargarProducto()
        End Select
    End Sub

    ''' <summary>
    ''' The order matters: the product must be refreshed before its Codigo is used to fetch values,
    ''' and displaying comes last.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CrearGrillaUltValCompra()
        PeldenixCargando.SetCargando(Me, "Cargando Valores...")
        Await CargarProducto()
        Await CargarValores()
        Await cargarActualizarProducto()
        PeldenixCargando.RemoveCargando(Me)
    End Sub

    Private Async Function CargarProducto() As Task(Of Boolean)
        Await Task.Run(Function() ApiFacturacion.GetProductos())
        ' The match is by Codigo. If no product matches, the existing ProductoActual object is
        ' kept.
        Dim producto = ApiFacturacion.ListaProductos.FirstOrDefault(Function(p) p.Codigo = ProductoActual.Codigo)
        If Not IsNothing(producto) Then ProductoActual = producto
        Return True
    End Function

    Private Async Function CargarValores() As Task(Of Boolean)
        ' Empties the shared product list before fetching; the load sequence has already read from
        ' it in CargarProducto.
        ApiFacturacion.ListaProductos = New List(Of Producto)
        Dim respuestaValores = Await Task.Run(Function() ApiFacturacion.GetUltimosValoresComprarProducto(ProductoActual.Codigo))
        If respuestaValores.Item1.Resultado = ApiEstado.OK Then
            listaUltimasCompras = respuestaValores.Item2
            gridValores.Datos = listaUltimasCompras
        Else
            PeldenixMensaje.Mostrar($"No se pudo consultar los ultimos valores de compra: {respuestaValores.Item1.DetalleTexto}")
        End If
        Return True
    End Function

    ''' <summary>
    ''' With actualizar False, nothing is saved and only the display lines at the end run, as on
    ''' load.
    ''' </summary>
    Private Async Function cargarActualizarProducto(Optional actualizar As Boolean = False) As Task(Of Boolean)
        If actualizar Then
            Dim respuestaProducto = Await Task.Run(Function() ApiFacturacion.GuardarProducto(ProductoActual))
            If respuestaProducto.Item1.Resultado = ApiEstado.OK Then
                ApiFacturacion.ListaProductos = New List(Of Producto)
                Observable.Notify(TiposEventosObservables.ActualizarProductos)
                ' Copies the dates and values the save returned, so the display reflects what was
                ' stored rather than what was selected.
                ProductoActual.UltimaCompra = respuestaProducto.Item2.UltimaCompra
                ProductoActual.UltimoValorCompra = respuestaProducto.Item2.UltimoValorCompra
            Else
                PeldenixMensaje.Mostrar($"No se pudo actualizar la fecha de la ultima compra y valor de la ultima compra: {respuestaProducto.Item1.DetalleTexto}")
            End If
        End If
        txbFechaActual.ValordelControl = ProductoActual.UltimaCompra
        txbValorActual.ValordelControl = ProductoActual.UltimoValorCompra
        Return True
    End Function
End Class
