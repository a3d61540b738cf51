' A line-item editor for document movements. When the quantity field loses focus, the quantity is
' normalized and the billing API is asked whether the selected product and presentation are on
' promotion, and the line is repriced to match. Product search opens a dialog fed either by the
' general product-and-stock list or by a per-warehouse list. The per-warehouse list is loaded on
' demand and cached against the warehouse code held in BodegaAnterior. CodPromo and
' ProductoEnPromocion carry the active promotion between quantity changes, so a promotion that is
' already applied is not applied again. Observer notifications reload warehouses, products or cost
' centers.
Imports System.ComponentModel
Imports System.Windows
Imports DevExpress.XtraPrinting.Native
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports AlbeNor

Partial Public Class ctrlMovimientoItem
    Inherits System.Windows.Controls.UserControl
    Implements IObserver

#Region "---CONTROL DE EVENTOS---"

    Private Async Sub TxbCantidad_SaleControl(sender As Object, e As EventArgs)
        Dim Cant As Decimal
        If Decimal.TryParse(txbCantidad.ValordelControl, Cant) Then
            ' A non-numeric entry becomes 1. A zero or negative entry also becomes 1 unless
            ' CantidadCostoCero allows it, so "-3" turns into 1.
            If Cant <= 0 And Not CantidadCostoCero Then txbCantidad.ValordelControl = 1D
        Else
            txbCantidad.ValordelControl = 1D
        End If
        Cant = CDec(txbCantidad.ValordelControl)
        ' Quantity validation runs only for documents of type NP.
        If TipoDoc = "NP" Then ValidarCantidadIngresada()

        Dim Prod = CType(txbProducto.ItemSeleccionado, Producto)
        If IsNothing(Prod) Then Exit Sub
        Dim Presen = CType(cbxPresentacion.SelectedItem, Presentacion)
        ' The promotion is checked against the document date when one is set, otherwise against
        ' the working date.
        Dim fechaValidacion = CDate(IIf(FechaDocumento.HasValue, FechaDocumento, Parametros.FechaTrabajo))
        ' The lookup needs promotions enabled for the document, a selected presentation and a
        ' product of type P or S.
        If ControlDocumento.ConsultarPromociones AndAlso Not IsNothing(Presen) AndAlso
           (Prod.TipoProducto = "P" Or Prod.TipoProducto = "S") Then
            ' The API call runs off the UI thread. The current CodPromo is sent only when it is
            ' positive, otherwise 0. A non-OK response leaves the line unchanged.
            Dim resultadoPromo = Await Task.Run(Function() ApiFacturacion.GetPrecioProductoEnPromocion(prod.Codigo, Presen.CodigoPresentacion, Presen.Cantidad, Cant, fechaValidacion, Parametros.OficinaIngreso.Codigo, IIf(CodPromo > 0, CodPromo, 0)))
            Dim resp = resultadoPromo.Item1
            Dim NewPromo = resultadoPromo.Item2
            If resp.Resultado = ApiEstado.OK Then
                If Not IsNothing(NewPromo) Then
                    iconPromocion.Visibility = Visibility.Visible
                    ProductoEnPromocion = NewPromo
                    ' Prices are recalculated only for a promotion different from the current one,
                    ' and not while editing a movement that already holds this product. The price
                    ' before the promotion is stored first in PrecioSinPromo.
                    If ProductoEnPromocion.codPromoConfg <> CodPromo AndAlso (Not EditandoMovimiento Or MovimientoActual.Producto <> Prod.Codigo) Then
                        ProductoEnPromocion.PrecioSinPromo = txbPrecioUnitario.ValordelControl
                        CodPromo = ProductoEnPromocion.codPromoConfg
                        CalcularPrecios("PROMOCION")
                    End If
                Else
                    ' The promotion no longer applies. The unit price is cleared and recalculated
                    ' without a promotion, and CodPromo is reset last.
                    If CodPromo > 0 Then
                        iconPromocion.Visibility = Visibility.Collapsed
                        ProductoEnPromocion = New PrecioPromocion
                        txbPrecioUnitario.ValordelControl = 0
                        CalcularPrecios(Nothing)
                        CodPromo = 0
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Office of the document the line belongs to: the session office.
    ''' </summary>
    Private ReadOnly Property OficinaMovimiento As Oficina
        Get
            Return Parametros.OficinaIngreso
        End Get
    End Property

    ''' <summary>
    ''' A warehouse of 0 fills the general list, and any other code fills the per-warehouse cache.
    ''' Both use the working date and the session office.
    ''' </summary>
    Private async function CargarProductosyExistencias(Optional bodega As Integer = 0) as Task(of Boolean)
        Dim resultadoProductos = await Task.Run(Function() ApiFacturacion.GetProductosConExistencia(bodega, OficinaMovimiento.Codigo, Parametros.FechaTrabajo))
        Dim resp = resultadoProductos.Item1
        Dim ListProduc = resultadoProductos.Item2
        If resp.Resultado = ApiEstado.OK Then
            If bodega = 0 Then
                ListaProductosExistencias = ListProduc
            Else
                ListaProductosPorBodega = ListProduc
            End If
        Else
            PeldenixMensaje.Mostrar(resp.DetalleTexto(), "Error cargando Productos y Existencias", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        ' Returns True only when the load succeeded; errors are shown to the user.
        return resp.Resultado = ApiEstado.OK
    End function

    Private Async Sub TxbProducto_AbriendoBusqueda(sender As Object, e As CancelEventArgs)
        ' The built-in search is replaced only when warehouse balances are shown and the app is
        ' online.
        If Parametros.ParametrosInventario.MostrarSaldoBodega And Not Parametros.ModoOffline Then
            e.Cancel = True
            Dim CodBod As Int32
            Dim ProdBodega As Object
            If Not String.IsNullOrWhiteSpace(txbBodega.ValordelControl) Then CodBod = txbBodega.ValordelControl
            If CodBod = 0 Then
                Dim frmProd As New frmProductoBusqueda With {.ListadoProductos = ListaProductosExistencias}
                ProdBodega = PeldenixVentana.Mostrar(frmProd, "Busqueda de Productos", Me, 0, 0, False, False, 0, SizeToContent.Manual)
                BodegaAnterior = 0
            Else
                ' The cache is reused while the warehouse is unchanged and not empty. Searching
                ' warehouse 5 twice loads it once.
                If CodBod <> BodegaAnterior Or ListaProductosPorBodega.Count = 0 Then
                    PeldenixCargando.SetCargando(Me, "Cargando Existencias...")
                    Dim Carga = Await CargarProductosyExistencias(CodBod)
                    PeldenixCargando.RemoveCargando(Me)
                    ' On failure BodegaAnterior stays unchanged, so the next search tries the load
                    ' again.
                    If Not Carga Then Exit Sub
                    BodegaAnterior = CodBod
                End If
                Dim frmProd As New frmProductoBusqueda With {.ListadoProductos = ListaProductosPorBodega}
                ProdBodega = PeldenixVentana.Mostrar(frmProd, "Busqueda de Productos", Me, 0, 0, False, False, 0, SizeToContent.Manual)
            End If

            If Not IsNothing(ProdBodega) Then
                Dim Producto = CType(ProdBodega, ProductosExistenciaBodega)
                ' The warehouse field is filled only when the chosen row has a warehouse.
                If Producto.Bodega > 0 Then txbBodega.ValordelControl = Producto.Bodega
                txbProducto.ValordelControl = Producto.Producto
                txbProducto.Enfocar()
            End If

        End If
    End Sub

#End Region

#Region "---CONTROL DE CARGA DE DATOS EN CONTROLES---"
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarBodegas
                Await CargarBodegasExistentes()
            Case TiposEventosObservables.ActualizarProductos
                If Parametros.ParametrosInventario.MostrarSaldoBodega Then
                    Dim Carga = Await CargarProductosyExistencias()
                    ' After the general list is reloaded and a two-second pause passes, the
                    ' last-used warehouse is reloaded. When BodegaAnterior is 0, that second call
                    ' reloads the general list again.
                    Await Task.Delay(2000)
                    Dim Carga2 = Await CargarProductosyExistencias(BodegaAnterior)
                End If
            Case TiposEventosObservables.ActualizarCentrosCosto
                Await CargarCentrosdeCosto()
        End Select
    End Sub

#End Region

End Class
