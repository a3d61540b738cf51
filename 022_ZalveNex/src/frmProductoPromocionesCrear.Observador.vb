' Refreshes the promotion form's lookup lists when observable events arrive, and loads promotions,
' offices, products and categories from the API classes. Each loader runs its blocking API call on
' a thread-pool task through Task.Run. When the await resumes, it stores the results in the form's
' fields and input controls, or shows an error message box if the response is not OK. Every loader
' returns True whatever the outcome. UpdateFromObservable picks a loader by event type and ignores
' any event it does not list.
Imports System.Threading.Tasks
Imports System.Windows
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor

Partial Public Class frmProductoPromocionesCrear
    Inherits System.Windows.Controls.UserControl
    Implements IObserver

#Region "Observer"
    ''' <summary>
    ''' Being an Async Sub, it returns to the notifier at the first Await, so lists may still be
    ''' loading, and exceptions from the loaders never reach the caller.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
            Case TiposEventosObservables.ActualizarProductos
                Await CargarListaProductos()
            Case TiposEventosObservables.ActualizarCategorias
                Await CargarListaCategorias()
            Case TiposEventosObservables.ActualizarMarcas
                Await CargarListaMarcas()
            Case TiposEventosObservables.CargarProductosRelacionados
                ' Tax-rate types reload only when TipoMenu is exactly "impuesto"; with any other
                ' menu type this event does nothing.
                If TipoMenu = "impuesto" Then
                    Await CargarTiposIva()
                End If
        End Select
    End Sub
#End Region

#Region "GridListas"
    Private Async Function CargarListaPromociones() As Task(Of Boolean)
        Dim result = Await Task.Run(Of (ApiResponse, List(Of PrecioPromocion)))(Function() ApiFacturacion.GetListaPromociones(0, False))
        If result.Item1.Resultado = ApiEstado.OK Then
            ListaPromociones = result.Item2
            ' An empty result clears the grid by setting Datos to Nothing rather than binding an
            ' empty list.
            If ListaPromociones.Count > 0 Then
                gridListaPromocion.Datos() = ListaPromociones
            Else
                gridListaPromocion.Datos() = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto(), "Error Cargando la lista de Promociones", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        ' Returns True even after an API error, so callers cannot tell failure from success by the
        ' result.
        Return True
    End Function
#End Region

#Region "Carga Listas"
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim result = Await Task.Run(Of (ApiResponse, List(Of Oficina)))(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0L, True))
        If result.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos() = result.Item2
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto(), "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function

    Private Async Function CargarListaProductos() As Task(Of Boolean)
        Dim result = Await Task.Run(Of (ApiResponse, List(Of Producto)))(Function() ApiFacturacion.GetProductos(Nothing, True, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))
        If result.Item1.Resultado = ApiEstado.OK Then
            ' On an empty result, ListaProductos, ListaServicios and the sub-product list keep
            ' their previous contents.
            If result.Item2.Count > 0 Then
                ' Splits by TipoProducto: with items coded P, S and X, one goes to products and
                ' the dropdown, one to services only, and X is dropped.
                ListaProductos = result.Item2.Where(Function(t) t.TipoProducto = "P").ToList()
                ListaServicios = result.Item2.Where(Function(t) t.TipoProducto = "S").ToList()
                txbSubProducto.ListaDatos() = ListaProductos
            End If
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto(), "Error Consultando Productos", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function

    Private Async Function CargarListaCategorias() As Task(Of Boolean)
        Dim result = Await Task.Run(Of (ApiResponse, List(Of Categorias)))(Function() ApiFacturacion.GetCategorias(Nothing, Nothing))
        If result.Item1.Resultado = ApiEstado.OK Then
            ' Categories are bound without filtering, so an empty OK result clears the dropdown.
            ListaCategorias = result.Item2
            txbSubCategoria.ListaDatos() = result.Item2
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto(), "Error consultando Categorias", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function
#End Region

End Class
