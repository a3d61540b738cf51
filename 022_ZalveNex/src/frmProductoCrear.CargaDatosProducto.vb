' Loads the current product's related data from the billing API: presentations, sizes, promotions,
' barcodes and movement count. Each method runs its blocking API call through Task.Run and awaits
' it, so the code after the Await can update grids and buttons. A non-OK result shows an error
' dialog. Results are written into ProductoActual, so it must be set before these loaders run.
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor
Imports System.Windows
Imports System.Windows.Controls

Partial Public Class frmProductoCrear
    Inherits System.Windows.Controls.UserControl
    Implements IObserver


    ''' <summary>
    ''' Also resets the shared ApiFacturacion.ListaPresentaciones before querying. The supplier and
    ''' barcode buttons follow the result, so a product with zero presentations leaves both
    ''' disabled.
    ''' </summary>
    Private Async Function CargarPresentaciones(ByVal codProducto As String) As Task(Of Boolean)


        ApiFacturacion.ListaPresentaciones = New List(Of Presentacion)
        ' The tuple carries the call status in Item1 and the fetched rows in Item2. The same
        ' pattern is used by every loader below.
        dim ResConsultaPresentaciones = Await System.Threading.Tasks.Task.Run(Of (ApiResponse, List(Of Presentacion)))(
            Function() ApiFacturacion.GetPresentaciones(codProducto:=codProducto))
        If ResConsultaPresentaciones.Item1.Resultado = ApiEstado.OK Then
            ProductoActual.Presentaciones = ResConsultaPresentaciones.Item2
            gridPresentaciones.Datos = ProductoActual.Presentaciones
            If ProductoActual.Presentaciones.Count > 0 Then
                btnProveedores.IsEnabled = True
                btnCodigoBarras.IsEnabled = True
            Else
                btnProveedores.IsEnabled = False
                btnCodigoBarras.IsEnabled = False
            End If
        Else
            PeldenixMensaje.Mostrar(ResConsultaPresentaciones.Item1.DetalleTexto, "Error consultando Presentaciones",
                                     button:=MessageBoxButton.OK,
                                     icon:=MessageBoxImage.Error)
        End If
        ' Returns True on both the success and the error path. A caller cannot tell from the
        ' result whether the load worked.
        Return True
    End Function

    ''' <summary>
    ''' On a non-empty size list, binds the grid and shows pnlTallas. On an empty list, clears the
    ''' size text box and the grid but leaves the panel's visibility unchanged.
    ''' </summary>
    Private Async Function CargarProductoTalla(ByVal producto As String) As Task(Of Boolean)


        Dim ResConsultaTallas = Await System.Threading.Tasks.Task.Run(Of (ApiResponse, List(Of ProductoTalla)))(
            Function() ApiFacturacion.GetProductoTalla(producto))
        If ResConsultaTallas.Item1.Resultado = ApiEstado.OK Then
            ProductoActual.Tallas = ResConsultaTallas.Item2
            If ProductoActual.Tallas.Count > 0 Then
                gridTallas.Datos = ProductoActual.Tallas
                pnlTallas.Visibility = Visibility.Visible
            Else
                txbTalla.ValordelControl = Nothing
                gridTallas.Datos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(ResConsultaTallas.Item1.DetalleTexto, "Error consultando Tallas del Producto",
                                     button:=MessageBoxButton.OK,
                                     icon:=MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Promotions are shown in gridSubProductos. An empty list binds Nothing rather than the empty
    ''' collection.
    ''' </summary>
    Private Async Function CargarProductoPromociones(ByVal producto As String) As Task(Of Boolean)

        Dim ResConsulPromociones = Await System.Threading.Tasks.Task.Run(Of (ApiResponse, List(Of Promocion)))(
            Function() ApiFacturacion.GetPromociones(producto))
        If ResConsulPromociones.Item1.Resultado = ApiEstado.OK Then
            ProductoActual.Promociones = ResConsulPromociones.Item2
            If ProductoActual.Promociones.Count > 0 Then
                gridSubProductos.Datos = ProductoActual.Promociones
            Else
                gridSubProductos.Datos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(ResConsulPromociones.Item1.DetalleTexto, "Error consultando Promociones del Producto",
                                     button:=MessageBoxButton.OK,
                                     icon:=MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Stores barcodes only in ListadoCodigosBarras, with no grid binding here. On error, the
    ''' previous list is kept.
    ''' </summary>
    Public Async Function CargarCodigosBarras(ByVal CodigoProducto As String) As Task(Of Boolean)


        Dim ResConsulCodBarras = Await System.Threading.Tasks.Task.Run(Of (ApiResponse, List(Of ProductoCodBarras)))(
            Function() ApiFacturacion.GetProductoCodBarras(codProducto:=CodigoProducto))
        If ResConsulCodBarras.Item1.Resultado = ApiEstado.OK Then
            ListadoCodigosBarras = ResConsulCodBarras.Item2
        Else
            PeldenixMensaje.Mostrar(ResConsulCodBarras.Item1.DetalleTexto, "Error consultando Codigos de Barras",
                                     button:=MessageBoxButton.OK,
                                     icon:=MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Queries balances with the same code as both range ends, for the entry office, requesting
    ''' movement counts. Only the first row is inspected: CantidadMovimientos 3 yields True, while
    ''' no rows or an API error yield False.
    ''' </summary>
    Public Async Function BuscaMovimientoProducto(ByVal CodProducto As String) As Task(Of Boolean)
        Dim Mov As Boolean
        Dim ResObtenerSaldos = Await System.Threading.Tasks.Task.Run(Of (ApiResponse, List(Of InformeSaldoProductos)))(Function() ApiFacturacion.GetSaldosProductos(ProductoD:=CodProducto, ProductoH:=CodProducto, Oficina:=Parametros.OficinaIngreso.Codigo, TraeNumeroMovimientos:=True))
        Mov = False
        If ResObtenerSaldos.Item1.Resultado = ApiEstado.OK Then
            If ResObtenerSaldos.Item2.Count > 0 Then
                Dim saldo = ResObtenerSaldos.Item2.First
                Mov = CBool(IIf(saldo.CantidadMovimientos > 0, True, False))

            End If
        Else
            PeldenixMensaje.Mostrar(ResObtenerSaldos.Item1.DetalleTexto, "Error consultando Saldos de Producto",
                                     button:=MessageBoxButton.OK,
                                     icon:=MessageBoxImage.Error)
        End If
        Return Mov
    End Function
    ''' <summary>
    ''' Individualized control is exclusive with lot, serial and size control, so checking it clears
    ''' those three boxes. It also loads the configuration filter for the product type. IsChecked is
    ''' a nullable Boolean, and Nothing falls to the Else branch, which disables and clears the text
    ''' box.
    ''' </summary>
    Private Async Sub ChbControlaIndividualizado_Checked(sender As System.Object, e As System.Windows.RoutedEventArgs)
        If chbControlaIndividualizado.IsChecked Then
            chbControlaLote.IsChecked = False
            chbControlaSerie.IsChecked = False
            chbControlaTalla.IsChecked = False
            txbControlIndividualizado.IsEnabled = True
            Dim producto = GetProducto()
            Await CargarFiltroConfiguracionesIND(producto.TipoProducto)
        Else
            txbControlIndividualizado.IsEnabled = False
            txbControlIndividualizado.ValordelControl = Nothing
        End If
    End Sub
End Class
