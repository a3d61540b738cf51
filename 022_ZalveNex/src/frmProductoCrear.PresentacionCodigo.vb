' Manages a product form's presentations, product deletion and product code entry. When the code
' box loses focus, TxbProducto_SaleControl records the code, VerificarCodigo completes it through
' GenerarCodigoProducto unless a product is selected, and ConsultaProducto then loads that product
' or resets the form for a new one. ProductoActual is the shared state: AgregarPresentacion adds
' to its list, and deletion clears it with the rest of the form.
Imports System.Windows
Imports System.Windows.Controls
Imports DevExpress.Mvvm.Native
Imports Newtonsoft.Json
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor
Imports ZentaVo
Imports DevExpress.Xpf.Grid

Partial Public Class frmProductoCrear
    Inherits UserControl

    Private Async Sub AgregarPresentacion()
        Dim objPresentacion As Presentacion = GetPresentacion()
        ' The first presentation always becomes the default, and the jump skips clearing defaults
        ' because there are none.
        If ProductoActual.Presentaciones.Count = 0 Then objPresentacion.Predeterminado = True : GoTo ProcesarDatos
        ' A new default unmarks every existing default, so only one stays marked.
        If objPresentacion.Predeterminado Then
            For Each item As Presentacion In ProductoActual.Presentaciones.Where(Function(p) p.Predeterminado)
                item.Predeterminado = False
            Next
        End If
ProcesarDatos:
        ' A presentation whose CodigoPresentacion is already listed is not added twice.
        If ProductoActual.Presentaciones.Where(Function(p) p.CodigoPresentacion = objPresentacion.CodigoPresentacion).Count = 0 Then
            ProductoActual.Presentaciones.Add(objPresentacion)
        End If
        ' A Secuencial above zero marks a product that already exists, so the presentation is
        ' saved at once; otherwise it stays in memory with the product.
        If ProductoActual.Secuencial > 0 Then
            Await GuardarPresentacion(objPresentacion)
        End If

        If ProductoActual.Presentaciones.Count > 0 Then btnCodigoBarras.IsEnabled = True
        ' Clearing Datos first makes reassigning the same list a change of value for the grid.
        gridPresentaciones.Datos = Nothing
        gridPresentaciones.Datos = ProductoActual.Presentaciones
        txbDescripcionPresentacion.Enfocar()
    End Sub

    Private Async Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)
        If IsNothing(ProductoActual.Codigo) Then Exit Sub
        If PeldenixMensaje.Mostrar("Esta Seguro que desea eliminar el Producto", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
            PeldenixCargando.SetCargando(Me, "Guardando Datos...")
            ' The API call runs on a worker thread while the loading overlay shows, and the
            ' overlay is removed before the result is checked.
            Dim rst = Await Task.Run(Function() ApiFacturacion.EliminarProducto(ProductoActual.Codigo))
            PeldenixCargando.RemoveCargando(Me)
            If rst.Item1.Resultado = ApiEstado.OK Then
                LimpiarProducto(True)
                LimpiarPresentacion(True)
                LimpiaCodigosBarra()
                ' The reloaded list is handed back to txbProducto so the deleted product no longer
                ' appears.
                Await CargarListaProductos()
                Observable.Notify(TiposEventosObservables.ActualizarProductos)
                PeldenixMensaje.Mostrar("Producto Eliminado Correctamente", "OK")
                txbProducto.Enfocar()
                txbProducto.ListaDatos = ListaProductos
            Else
                PeldenixMensaje.Mostrar(rst.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Chooses by length and flag. A blank code, or recalcularCodigo (False by default), asks the
    ''' API for the next code. Fewer than 6 characters are zero-padded. More than 6 are looked up as
    ''' a barcode. Exactly 6 are matched against the cached product list.
    ''' </summary>
    Private Async Function GenerarCodigoProducto(Optional recalcularCodigo As Boolean = Nothing) As Task

        Dim codigoProductoinicial As String = txbProducto.ValordelControl()
        If String.IsNullOrWhiteSpace(codigoProductoinicial) Or recalcularCodigo Then
            Dim rst = Await Task.Run(Function() ApiFacturacion.GetCodigoSiguienteProducto())
            If rst.Item1.Resultado = ApiEstado.OK Then
                txbProducto.ValordelControl = rst.Item2
            Else
                PeldenixMensaje.Mostrar("No fue posible calcular el numero siguiente, por favor intente colocarlo manualmente", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
            txbNombreProducto.Enfocar()
        ElseIf codigoProductoinicial.Length < 6 Then
            ' Example: with LargoCodigosProducto of 6, "42" becomes "000042".
            Dim codigoFinalizado As String = codigoProductoinicial.PadLeft(LargoCodigosProducto, "0"c)
            txbProducto.ValordelControl = codigoFinalizado
        ElseIf codigoProductoinicial.Length > 6 Then
            Dim rst = Await Task.Run(Function() ApiFacturacion.GetProductoCodBarras(codBarras:=codigoProductoinicial))
            If rst.Item1.Resultado = ApiEstado.Error Then
                PeldenixMensaje.Mostrar(rst.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            Else
                If rst.Item2.Count = 0 Then
                    PeldenixMensaje.Mostrar($"El codigo de Barras '{codigoProductoinicial}' no se encuentra registrado.", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Information)
                Else
                    ' The first barcode match's product code replaces the typed barcode.
                    txbProducto.ValordelControl = rst.Item2.First.Producto
                End If
            End If
        Else
            ' The first cached product whose code contains the input supplies the code; with no
            ' match the input stays as typed.
            Dim lstProductoscodigos As List(Of Producto) = (From pro As Producto In ApiFacturacion.ListaProductos
                                                            Where pro.Codigo.Contains(codigoProductoinicial)).ToList
            If lstProductoscodigos.Count > 0 Then
                Dim objProducto As Producto = lstProductoscodigos.FirstOrDefault
                txbProducto.ValordelControl = objProducto.Codigo
            End If

        End If


    End Function

    Private Async Function ConsultaProducto() As Task
        Dim objProducto As Producto = txbProducto.ItemSeleccionado
        ' No selection means a new product: the form is cleared and opened for entry.
        If IsNothing(objProducto) Then
            Me.LimpiarProducto(False)
            LimpiarPresentacion(True)
            LimpiaCodigosBarra()
            LimpiaImpuestosNoBase()
            pnlDatosDetalles.IsEnabled = True
            pnlDatosPresentaciones.IsEnabled = True
            pnlOpcionesPersonalizacion.IsEnabled = True
            btnProveedores.IsEnabled = False
            btnCodigoBarras.IsEnabled = False
            txbNombreProducto.Enfocar()
            Exit Function
        End If
        ProductoActual = objProducto
        Await SetProducto(ProductoActual)
    End Function

    Private Async Function VerificarCodigo(Optional recalcularCodigo As Boolean = Nothing) As Task
        Dim objProducto As Producto = txbProducto.ItemSeleccionado
        ' A selected product's code is left untouched.
        If Not IsNothing(objProducto) Then Exit Function
        Await GenerarCodigoProducto(recalcularCodigo)
    End Function

    Private Async Sub TxbProducto_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbProducto.ValordelControl()) Then Exit Sub
        ' codigoActual stops the lookup from repeating when focus leaves with the code unchanged.
        If txbProducto.ValordelControl() = codigoActual Then Exit Sub
        codigoActual = txbProducto.ValordelControl()
        ' The code is completed before ConsultaProducto reads the selection.
        Await VerificarCodigo(False)
        Await ConsultaProducto()
    End Sub
End Class
