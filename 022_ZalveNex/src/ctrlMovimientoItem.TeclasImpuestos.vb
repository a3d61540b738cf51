' Handles F5 on two tax fields of the movement item control, each opening a popup to edit taxes of
' the current product line. One edits the product's per-unit healthy tax configuration, priced
' from the unit price box. The other edits the movement's computed taxes using the total and
' non-base amounts. Both write the popup result back into MovimientoActual and then call
' CalcularPrecios(Nothing) so totals reflect the change.
Imports System.Windows.Input
Imports ZalvaBex
Imports AlbeNor

Partial Public Class ctrlMovimientoItem
    Inherits System.Windows.Controls.UserControl

    Private Sub txbOtroBaseImpuesto_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.F5 AndAlso Not IsNothing(MovimientoActual.DatosProducto) Then
            Dim listaImpuestosPU As List(Of ProductoImpuestosConfig) = MovimientoActual.DatosProducto.ConfigImpuestoProducto
            If listaImpuestosPU IsNot Nothing Then
                Dim precioUnitario As Decimal = CDec(txbPrecioUnitario.ValordelControl)
                ' When the third party names a tax type in IncluyeImpNoBaseSaludable, only configs
                ' with that CodTipoIva are offered; a filter matching nothing leaves the list
                ' empty and no popup opens.
                If Tercero IsNot Nothing Then
                    If Tercero.IncluyeImpNoBaseSaludable IsNot Nothing Then
                        Dim listaImp = (From imp In listaImpuestosPU
                                        Where imp.CodTipoIva = Tercero.IncluyeImpNoBaseSaludable
                                        Select imp).ToList
                        listaImpuestosPU = listaImp
                    End If
                End If
                If listaImpuestosPU.Count > 0 Then
                    Dim result = PeldenixVentana.Mostrar(New frmPopUpValorImpuestoSaludable With {.listaImpuesto = listaImpuestosPU, .precioUnitario = precioUnitario}, "Impuesto Saludable Por Unidad", Me, 0, 400, False, False, 0D, System.Windows.SizeToContent.Manual)
                    If Not IsNothing(result) Then
                        Dim listaUnitario As List(Of ProductoImpuestosConfig) = CType(result, List(Of ProductoImpuestosConfig))
                        ' An empty returned list is ignored, so the product keeps its previous tax
                        ' configuration.
                        If listaUnitario.Count > 0 Then
                            MovimientoActual.DatosProducto.ConfigImpuestoProducto = listaUnitario
                            Me.CalcularPrecios(Nothing)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub txbImpuestos_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.F5 Then
            ' A read-only tax box ignores F5 entirely.
            If txbImpuestos.SoloLectura = False Then
                If Not IsNothing(MovimientoActual.DatosProducto) Then
                    If Not IsNothing(CalcularPrecioResult.ImpuestosResult) Then
                        ' The popup starts from the taxes of the most recent CalcularPrecios run,
                        ' not from MovimientoActual.
                        Dim listaImpuestos As List(Of MovimientoInventarioImpuesto) = CalcularPrecioResult.ImpuestosResult.ImpuestosMovimiento
                        Dim total As Decimal = CDec(txbTotal.ValordelControl)
                        Dim otroNobaseImp As Decimal = CDec(txbOtroBaseImpuesto.ValordelControl)
                        If listaImpuestos.Count > 0 Then
                            Dim result = PeldenixVentana.Mostrar(New frmPopUpCambiaValorImpuesto With {.listaImpuestos = listaImpuestos, .Tercero = Tercero, .TotalMovimiento = total, .TotalNoBase = otroNobaseImp}, "Impuestos del Producto", Me, 140, 400, False, False, 0D, System.Windows.SizeToContent.Manual)

                            If Not IsNothing(result) Then
                                ' The previous unit value is cleared before the new tax list and
                                ' total are stored and prices recalculated.
                                valorPrevioUnitario = 0
                                MovimientoActual.ImpuestosMovimiento = result.listaImp
                                txbImpuestos.ValordelControl = result.totalNuevo
                                Me.CalcularPrecios(Nothing)

                                ' Focus moves to the total box after recalculation.
                                txbTotal.Enfocar()
                            End If


                        End If
                    End If
                End If
            End If
        End If
    End Sub
End Class
