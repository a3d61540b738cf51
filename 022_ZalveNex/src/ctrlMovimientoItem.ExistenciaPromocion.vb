' Checks whether each component of a promotion has enough stock in one warehouse for the quantity
' typed in the control, and returns one error object per failing component. For each component it
' fetches the product data, picks that warehouse's stock rows and the default presentations,
' scales the quantity by the promoted product's type, and asks ValidarExistenciaEnBodega to
' confirm stock. Passing components are changed in place with the scaled quantity, default
' presentation and unit cost, so the caller's list changes even when other components fail.
Imports VelraRo
Imports ZalvaBex
Imports RenraVik


Partial Public Class ctrlMovimientoItem
    Inherits System.Windows.Controls.UserControl
    Implements IObserver

    Private Async Function ValidarExistenciaPromocion(producto As Producto, listaComponentesPromocion As List(Of Promocion), bodega As Integer) As Task(Of List(Of ErrorObjeto))

        Dim listaErrores = New List(Of ErrorObjeto)

        For Each itExistencia In listaComponentesPromocion

            ' Task.Run keeps the synchronous API call off the UI thread, and components are looked
            ' up one after another, not in parallel.
            Dim resRespuesta = Await Task.Run(Function() ApiFacturacion.GetDatosProducto(itExistencia.CodigoProducto))

            ' A failed lookup adds an error for this component.
            If resRespuesta.Item1.Resultado = ApiEstado.OK Then
                Dim productoTmp As Producto = resRespuesta.Item2

                Dim listpresentacionesPorDefecto = productoTmp.Presentaciones.Where(Function(p) p.Predeterminado = True).ToList
                Dim listExistenciaBodega = productoTmp.ExistenciasBodegas.Where(Function(p) p.CodBodega = bodega).ToList

                If listExistenciaBodega.Count > 0 Then
                    If listpresentacionesPorDefecto.Count > 0 Then
                        Dim cantidad As Object = Me.txbCantidad.ValordelControl
                        Dim cantidadReal As Decimal = 0


                        ' Type "R" multiplies, so a component quantity of 2 with 3 typed gives 6.
                        ' Type "D" treats the component quantity as a percentage, so 50 with 3
                        ' typed gives 1.5. Any other type leaves cantidadReal at 0.
                        If producto.TipoProducto = "R" Then
                            cantidadReal = itExistencia.Cantidad * cantidad

                        ElseIf producto.TipoProducto = "D" Then
                            cantidadReal = (itExistencia.Cantidad / 100) * cantidad

                        End If

                        Dim resultadoValidacion = Await ValidarExistenciaEnBodega(producto.Codigo, cantidadReal, bodega, itExistencia.CodigoProducto,
                                                                                  listaComponentesPromocion, listExistenciaBodega, False, Nothing)
                        If resultadoValidacion.Item1 = True Then
                            itExistencia.Cantidad = cantidadReal
                            itExistencia.Presentacion = listpresentacionesPorDefecto.First

                            ' Cost is set only when both totals are nonzero, which avoids dividing
                            ' by zero. A value of 300 over a quantity of 60 gives a cost of 5;
                            ' otherwise the earlier cost stays.
                            If listExistenciaBodega.First.ValorFinal <> 0 And listExistenciaBodega.First.CantidadFinal <> 0 Then
                                itExistencia.Costo = listExistenciaBodega.First.ValorFinal / listExistenciaBodega.First.CantidadFinal

                            End If

                        Else
                            listaErrores.Add(New ErrorObjeto With {.Codigo = productoTmp.Codigo, .Nombre = productoTmp.Nombre, .Descripcion = "Producto Excede Existencia"})
                        End If
                    Else
                        listaErrores.Add(New ErrorObjeto With {.Codigo = productoTmp.Codigo, .Nombre = productoTmp.Nombre, .Descripcion = "Algunos de los Productos no tiene presentación"})
                    End If
                Else
                    ' A product with no stock row for this warehouse is reported the same way as
                    ' one whose demand exceeds stock.
                    listaErrores.Add(New ErrorObjeto With {.Codigo = productoTmp.Codigo, .Nombre = productoTmp.Nombre, .Descripcion = "Producto Excede Existencia"})
                End If
            Else
                listaErrores.Add(New ErrorObjeto With {.Codigo = itExistencia.CodigoProducto, .Descripcion = "No se pudo consultar el producto"})
            End If
        Next

        Return listaErrores
    End Function

End Class
