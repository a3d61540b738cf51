' A popup for editing the quantity, subtotal, tax and total of one order detail line. On load the
' detail's values are copied into the input controls. When the quantity, subtotal or total field
' is left, the other amounts are recalculated, with the tax taken from CalcularImpuestos.
' CalcularImpuestos builds an inventory movement from the detail, looks up product data and prices
' off the UI thread, and passes them to the shared tax helper. Accept writes the edited values
' into the same detail object and closes the popup with it; Cancel closes it with Nothing.
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor

Public Class frmPopUpItemsEdicionValores

    ''' <summary>
    ''' Must be set before the control loads, because SetDetalle reads it straight away.
    ''' </summary>
    Public Property DetalleAEditar As OrdenDetalle
    ''' <summary>
    ''' Passed to the price lookup in CalcularImpuestos.
    ''' </summary>
    Public Property Tercero As Long
    Public Property TipoDoc As String

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        SetDetalle()
    End Sub
    Private Sub SetDetalle()
        txbNombre.ValordelControl = DetalleAEditar.Descripcion
        txbCantidad.ValordelControl = DetalleAEditar.CantPres
        txbPresentacion.ValordelControl = DetalleAEditar.Presenta
        txbValorSubtotal.ValordelControl = DetalleAEditar.Valor
        txbValorImpuestos.ValordelControl = DetalleAEditar.ValIva
        ' The help text shows the detail's tax rate beside the tax amount.
        txbValorImpuestos.MensajedeAyuda = String.Format("Iva del {0} %", DetalleAEditar.PorcIva)
        txbValorTotal.ValordelControl = DetalleAEditar.ValorTotalFinal
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As RoutedEventArgs)
        Dim cantidad As Object = txbCantidad.ValordelControl
        DetalleAEditar.CantPres = cantidad
        ' Cantidad counts base units, while CantPres counts presentations. For example, 3
        ' presentations with UnidPres 12 give a Cantidad of 36.
        DetalleAEditar.Cantidad = cantidad * DetalleAEditar.UnidPres
        DetalleAEditar.Valor = Math.Round(txbValorSubtotal.ValordelControl, 2)
        DetalleAEditar.ValIva = Math.Round(txbValorImpuestos.ValordelControl, 2)
        DetalleAEditar.ValorTotalFinal = Math.Round(txbValorTotal.ValordelControl, 2)
        ' The detail that was edited in place is the popup's result. Cancel returns Nothing, but
        ' any changes already made by Accept are not undone.
        PeldenixVentana.Cerrar(DetalleAEditar, CType(Me, UserControl))
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, CType(Me, UserControl))
    End Sub

    Private Async Sub txbCantidad_SaleControl(sender As Object, e As EventArgs)
        ' A zero quantity reverts to the original presentation count. The unit price comes from
        ' the original line: Valor 100 over CantPres 4 is 25, so a new quantity of 6 gives a
        ' subtotal of 150.
        If Me.txbCantidad.ValordelControl = 0 Then Me.txbCantidad.ValordelControl = Me.DetalleAEditar.CantPres
        Dim valorUnidad = Me.DetalleAEditar.Valor / Me.DetalleAEditar.CantPres
        Dim cantidad As Object = Me.txbCantidad.ValordelControl

        Dim resultado As Object = valorUnidad * cantidad
        Dim valorIva As Decimal
        PeldenixCargando.SetCargando(Me, "Calculando Precios...")
        valorIva = Await CalcularImpuestos(CDec(resultado), CInt(cantidad))
        PeldenixCargando.RemoveCargando(Me)
        Me.txbValorSubtotal.ValordelControl = resultado
        Me.txbValorImpuestos.ValordelControl = valorIva
        Me.txbValorTotal.ValordelControl = resultado + valorIva
    End Sub

    Private Async Sub txbValorSubtotal_SaleControl(sender As Object, e As EventArgs)
        Dim cantidad As Object = Me.txbCantidad.ValordelControl
        Dim subtotal As Object = Me.txbValorSubtotal.ValordelControl
        Dim valorIva As Decimal
        PeldenixCargando.SetCargando(Me, "Calculando Precios...")
        valorIva = Await CalcularImpuestos(CDec(subtotal), CInt(cantidad))
        PeldenixCargando.RemoveCargando(Me)
        Me.txbValorImpuestos.ValordelControl = valorIva
        Me.txbValorTotal.ValordelControl = subtotal + valorIva
    End Sub

    Private Async Sub txbValorTotal_SaleControl(sender As Object, e As EventArgs)
        Dim cantidad As Object = Me.txbCantidad.ValordelControl
        Dim Total As Object = Me.txbValorTotal.ValordelControl
        Dim valorIva As Decimal
        PeldenixCargando.SetCargando(Me, "Calculando Precios...")
        ' Passes True for incluyeIva because the entered amount already includes tax. The subtotal
        ' is then the total minus the returned tax.
        valorIva = Await CalcularImpuestos(CDec(Total), CInt(cantidad), True)
        PeldenixCargando.RemoveCargando(Me)
        Me.txbValorImpuestos.ValordelControl = valorIva
        Me.txbValorSubtotal.ValordelControl = Total - valorIva
    End Sub

    Private Async Function CalcularImpuestos(total As Decimal, cantidad As Integer, Optional incluyeIva As Boolean = False) As Task(Of Decimal)
        ' The movement comes from the unedited detail, but its presentation count is replaced by
        ' the quantity being priced.
        Dim movimiento As MovimientoInventario = DetalleAEditar.ToMovimientoInv(Me.TipoDoc)
        movimiento.CantidadPresentacion = cantidad

        Dim DatosPresentacion As New Presentacion

        Dim datosProducto = Await Task.Run(Function() ApiFacturacion.GetDatosProducto(movimiento.Producto))
        If datosProducto.Item1.Resultado = ApiEstado.OK Then
            movimiento.DatosProducto = datosProducto.Item2
            ' Uses the product's presentation that matches the movement's code. If there is none,
            ' a minimal one is built from the code and the movement quantity. If the product
            ' lookup fails, the presentation stays blank.
            Dim listaPresentaciones As List(Of Presentacion) = movimiento.DatosProducto.Presentaciones.Where(Function(p) p.CodigoPresentacion = movimiento.CodigoPresentacion).ToList
            If listaPresentaciones.Count > 0 Then
                DatosPresentacion = listaPresentaciones.First
            Else
                DatosPresentacion.CodigoPresentacion = movimiento.CodigoPresentacion
                DatosPresentacion.Cantidad = movimiento.Cantidad
            End If
        End If

        ' Prices depend on the working date, the entry office and Tercero. If the lookup fails,
        ' PreciosConfig keeps whatever ToMovimientoInv set.
        Dim preciosProducto = Await Task.Run(Function() ApiFacturacion.GetPrecioProducto(movimiento.Producto, movimiento.CodigoPresentacion, Parametros.FechaTrabajo, Parametros.OficinaIngreso.Codigo, Me.Tercero, 0, Nothing))
        If preciosProducto.Item1.Resultado = ApiEstado.OK Then
            movimiento.PreciosConfig = preciosProducto.Item2
        End If
        Dim mensaje As String = ""
        Return HelpersFacturacion.CalcularValorImpuestos(total, movimiento, DatosPresentacion, incluyeIva, cantidad, True, mensaje, False, True, Nothing, Nothing, "VE")
    End Function

End Class
