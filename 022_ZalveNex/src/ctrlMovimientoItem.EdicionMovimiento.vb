' Loads an existing movement line into this item-editing control, checks an outgoing cost against
' the product's stock value, and closes tooltips shortly after fields lose focus.
' CargarMovimientoEnForm turns whichever detail type the item kind uses into a
' MovimientoInventario and stores a JsonCastObject snapshot of it in copiaMovimientoActual. It
' then fills the fields with automatic calculation off, turns it back on, and runs CalcularPrecios
' once. The delayed handlers wait on a pool thread and resume on the UI thread, so focus has
' settled before they read it.
Imports System.Threading
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Media.Animation
Imports System.Windows.Threading
Imports DevExpress.Data.Helpers
Imports Microsoft.Win32
Imports Newtonsoft.Json
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports RenraVik
Imports DradeNo
Imports PeldenixOffline
Imports AlbeNor
Imports System.Runtime.Remoting.Contexts
Imports VelraRo.Helper

Partial Public Class ctrlMovimientoItem
    Inherits UserControl

#Region "Validaciones de negocio"
    ''' <summary>
    ''' The session user as the cost check reads it: Empresa is the code of the company entered with.
    ''' </summary>
    Private ReadOnly Property UsuarioActual As UsuarioRol
        Get
            Return New UsuarioRol With {.Empresa = Parametros.EmpresaIngreso.Codigo}
        End Get
    End Property
    ''' <summary>
    ''' Returns False with a warning when the rounded txbTotal exceeds the stock value for this
    ''' product, company and warehouse. It also returns False when cantidad equals the whole stock
    ''' but the total differs; then it writes the stock value into txbTotal and recalculates from
    ''' TOTAL. Example: stock of 10 units worth 500, cantidad 10, total 480 gives a warning, the
    ''' total becomes 500, and the result is False. A non-OK API result returns True.
    ''' </summary>
    Private Async Function ValidarCostoProducto(producto As String, bodega As Integer, Optional cantidad As Decimal = 0) As Task(Of Boolean)
        Dim productoActualCostoTotal As Decimal = 0
        ' A non-numeric total leaves 0, so the full-stock rule is skipped.
        Decimal.TryParse(txbTotal.ValordelControl, productoActualCostoTotal)
        productoActualCostoTotal = Math.Round(productoActualCostoTotal, 2)
        Dim resp = Await Task.Run(Function() Informes.ObtenerCostoProducto(producto, UsuarioActual.Empresa, bodega))

        If resp.Item1.Resultado = ApiEstado.OK Then
            ' Only the first balance row is compared.
            Dim inventarioProductos As InformeSaldoProductos = resp.Item2.First()
            If productoActualCostoTotal > inventarioProductos.Valor Then
                PeldenixMensaje.Mostrar($"El costo de salida no puede ser superior al costo total: {inventarioProductos.Valor:$#,##0.####}", "Advertencia", MessageBoxButton.OK, MessageBoxImage.Information)
                Return False
            Else
                If cantidad > 0 And productoActualCostoTotal > 0 Then
                    If cantidad = inventarioProductos.Cantidad Then
                        If productoActualCostoTotal <> inventarioProductos.Valor Then
                            PeldenixMensaje.Mostrar($"Cuando la cantidad a sacar o trasladar es igual a la existencia total en inventario, el costo total debe ser igual al costo a sacar: {inventarioProductos.Valor:$#,##0.####}", "Advertencia", MessageBoxButton.OK, MessageBoxImage.Information)
                            txbTotal.ValordelControl = RedondearUseCase.RedondearValores(inventarioProductos.Valor, 2, 1D)
                            CalcularPrecios("TOTAL")
                            Return False
                        End If
                    End If
                End If
            End If
        End If

        Return True
    End Function
#End Region


#Region "Carga del movimiento en el form para edicion"
    ''' <summary>
    ''' Always returns True; a detail object that does not match TipoItem makes CType throw.
    ''' </summary>
    Public Async Function CargarMovimientoEnForm(movimiento As Object) As Task(Of Boolean)
        EditandoMovimiento = True
        terminoSeleccionPresentacion = False

        ' A blank product code selects the inexistent-product mode, where no product lookup is
        ' done.
        If String.IsNullOrWhiteSpace(movimiento.Producto) Then
            modoInexistente = True
        Else
            modoInexistente = False
        End If

        If modoInexistente Then
            ' The handler is detached while IsChecked is set, so ChbProductoInexistente_Checked
            ' does not fire from this programmatic change; the mode is applied through the direct
            ' ValidarModoInexistente call instead.
            RemoveHandler chbProductoInexistente.Checked, AddressOf ChbProductoInexistente_Checked
            chbProductoInexistente.IsChecked = True
            ValidarModoInexistente(False)
            AddHandler chbProductoInexistente.Checked, AddressOf ChbProductoInexistente_Checked
        Else
            RemoveHandler chbProductoInexistente.Unchecked, AddressOf ChbProductoInexistente_Checked
            chbProductoInexistente.IsChecked = False
            ValidarModoInexistente(False)
            AddHandler chbProductoInexistente.Unchecked, AddressOf ChbProductoInexistente_Checked
        End If

        ' If TipoItem matches none of these kinds, MovimientoActual keeps its previous value.
        If TipoItem = TipoMovimientoItem.InventarioItem Then
            MovimientoActual = CType(movimiento, MovimientoInventario)
        ElseIf TipoItem = TipoMovimientoItem.OrdenItem Then
            ' For order lines, DC is "C" when TipoDoc is "VE" and "D" otherwise.
            Dim tipoDC = IIf(TipoDoc = "VE", "C", "D")
            MovimientoActual = CType(movimiento, OrdenDetalle).ToMovimientoInv(tipoDC)
        ElseIf TipoItem = TipoMovimientoItem.RemisionItem Then
            MovimientoActual = CType(movimiento, RemisionDetalle).ToMovimientoInv()
        ElseIf TipoItem = TipoMovimientoItem.CotizacionItem Then
            MovimientoActual = CType(movimiento, CotizacionMovimiento).ToMovimientoInv()
        ElseIf TipoItem = TipoMovimientoItem.PlanItem Then
            MovimientoActual = CType(movimiento, SuscripcionPlantillaDetalle).ToMovimientoInv()
        ElseIf TipoItem = TipoMovimientoItem.SuscripcionItem Then
            MovimientoActual = CType(movimiento, SuscripcionDetalle).ToMovimientoInv()
        End If

        ' EditandoMovimiento was set True above, so the snapshot is always taken here, before any
        ' field is edited.
        If EditandoMovimiento Then copiaMovimientoActual = JsonCastObject(Of MovimientoInventario)(MovimientoActual)

        txbBodega.ValordelControl = CInt(MovimientoActual.Bodega)
        txbCentroCosto.ValordelControl = MovimientoActual.CC
        txbItem.ValordelControl = MovimientoActual.Item


        If _PermiteCambioEntraSale Then
            cbxEntraSale.ValordelControl = MovimientoActual.DC
        End If

        If Not modoInexistente Then

            txbProducto.ValordelControl = MovimientoActual.Producto
            ' Turned off so filling fields and loading the product do not trigger recalculation;
            ' it is turned back on before the single CalcularPrecios call below.
            CalculoAutomatico = False
            Await CargarProducto(MovimientoActual.Producto)

            If IsNothing(MovimientoActual.ImpuestoCondicionado) Then
                ' Whenever the two prices differ, the original unit price is set to ValUnidad and
                ' the snapshot gets the same value. The first condition is already covered by the
                ' inequality.
                If (MovimientoActual.ValUnidadOriginal = 0 And MovimientoActual.ValUnidad > 0) OrElse
                        MovimientoActual.ValUnidadOriginal <> MovimientoActual.ValUnidad Then
                    MovimientoActual.ValUnidadOriginal = MovimientoActual.ValUnidad
                    copiaMovimientoActual.ValUnidadOriginal = MovimientoActual.ValUnidad
                End If
                txbPrecioUnitario.ValordelControl = MovimientoActual.ValUnidadOriginal
            Else
                ' A conditioned tax shows the pre-promotion price instead.
                txbPrecioUnitario.ValordelControl = MovimientoActual.PrecioSinPromo
            End If

            ' For "NA" documents, a zero total clears the unit price, and a positive total with
            ' zero quantity uses the total as the price. Example: total 250, quantity 0 gives a
            ' price of 250.
            If TipoDoc = "NA" Then
                If MovimientoActual.ValorTotal = 0 Then
                    MovimientoActual.ValUnidadOriginal = 0
                End If
                If (MovimientoActual.ValorTotal > 0 And MovimientoActual.Cantidad = 0) Then
                    MovimientoActual.ValUnidadOriginal = MovimientoActual.ValorTotal
                    copiaMovimientoActual.ValUnidadOriginal = MovimientoActual.ValorTotal
                End If
                txbPrecioUnitario.ValordelControl = MovimientoActual.ValUnidadOriginal
            End If

        Else
            ' In inexistent mode, price and tax come straight from the stored movement.
            txbPrecioUnitario.ValordelControl = MovimientoActual.ValUnidad
            txbImpuestos.ValordelControl = MovimientoActual.ValorIva
        End If
        txbNombre.ValordelControl = MovimientoActual.ProductoDescripcion
        ' Keeps the loaded quantity in presentation units for later comparison.
        cantidadPrevia = MovimientoActual.CantidadPresentacion
        txbCantidad.ValordelControl = MovimientoActual.CantidadPresentacion
        txbFletesOtrosBaseImptos.ValordelControl = MovimientoActual.Fletes

        ' A value discount takes precedence over a percentage. codTipoCalculo tells
        ' CalcularPrecios which one to derive from and stays Nothing when neither is positive.
        Dim codTipoCalculo As String = Nothing
        If MovimientoActual.ValorDescuento > 0 Then
            txbDescuento.ValordelControl = MovimientoActual.ValorDescuento
            codTipoCalculo = "VALOR"
        ElseIf MovimientoActual.PorcentajeDescuento > 0 Then
            txbPorcDesc.ValordelControl = MovimientoActual.PorcentajeDescuento
            codTipoCalculo = "PORCENTAJE"
        End If

        txbDetalleItem.ValordelControl = MovimientoActual.Detalle

        CalculoAutomatico = True

        txbDetalleItem.SoloLectura = False
        txbTalla.ValordelControl = MovimientoActual.Talla
        CalcularPrecios(codTipoCalculo)

        If modoInexistente Then
            txbNombre.Enfocar()
        Else
            txbProducto.Enfocar()
        End If
        Return True

    End Function
#End Region

#Region "Class Logic Impuestos: Validaciones de Negocio Y sobre Modificacion del Impuesto"

    ''' <summary>
    ''' After a 200 ms wait, the tooltip closes only if focus did not return, and the tax is
    ''' validated only when the value changed.
    ''' </summary>
    Private Async Sub TxbImpuestos_SaleControl(sender As Object, e As EventArgs)
        Await Task.Run(Sub() Thread.Sleep(200))
        If Not txbImpuestos.EstaEnfocado Then
            TooltipImpuestos.IsOpen = False
        End If
        If txbImpuestos.ControlCambioValor Then
            ValidarImpuesto()
        End If
    End Sub

#End Region

#Region "Class logic producto"

    ''' <summary>
    ''' The 300 ms wait lets focus settle before the product info is shown.
    ''' </summary>
    Private Async Sub TxbProducto_EntraControl(sender As Object, e As EventArgs)
        Await Task.Run(Sub() Thread.Sleep(300))
        MostrarInfoProducto()
    End Sub

    ''' <summary>
    ''' CodPromo is reset to 0 even when the tooltip stays open because the field regained focus.
    ''' </summary>
    Private Async Sub OcultarInfoProducto()
        Await Task.Run(Sub() Thread.Sleep(100))
        If Not txbProducto.EstaEnfocado Then
            TooltipProducto.IsOpen = False
        End If
        CodPromo = 0
    End Sub

#End Region

End Class
