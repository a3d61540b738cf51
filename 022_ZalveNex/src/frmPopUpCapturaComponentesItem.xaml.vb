' Popup where the user builds a list of component items for the current item: they pick a product
' from a filtered list, enter a quantity, have it checked against stock in the given warehouse,
' and add or replace an entry in ListaComponentes, which the grid shows. Selecting a grid row
' loads that entry back into the inputs and turns on editing mode, so the next add replaces the
' matching entry. Product details are fetched in the background when the product field is left or
' a row is selected. They are fetched again at add time if the cached data belongs to a different
' code. Accepting returns the list, or Nothing if it is empty, and cancelling returns Nothing.
Imports System.Windows
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor

Public Class frmPopUpCapturaComponentesItem

    Public Property ListadoProductos As New List(Of Producto)
    Public Property ListaComponentes As New List(Of Promocion)
    Public Property ItemActual As Producto
    ''' <summary>
    ''' Warehouse code used to choose the stock record in Agregar; it is also stamped on each new
    ''' component.
    ''' </summary>
    Public Property Bodega As Integer
    ''' <summary>
    ''' Set when a grid row is selected, so Agregar replaces the entry with the same product code
    ''' instead of rejecting it as a duplicate; cleared only after a successful replace.
    ''' </summary>
    Private EstaEditando As Boolean
    ''' <summary>
    ''' Cached details of the product being added; Agregar compares its Codigo with the product
    ''' field to decide whether to fetch again.
    ''' </summary>
    Private ProductoAgregar As New Producto

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CrearGrillaComponentes()

        ' Only products whose TipoProducto is "P" are offered; an empty ListadoProductos gives
        ' Nothing rather than an empty list.
        txbProducto.ListaDatos = IIf(ListadoProductos.Count > 0, ListadoProductos.Where(Function(p) p.TipoProducto = "P").ToList(), Nothing)
        ' The grid is bound to this same list instance, so Agregar and btnEliminar_Click change
        ' what it shows and then rebind it.
        gridComponentes.Datos = ListaComponentes
        txbProducto.Enfocar()
    End Sub

    ''' <summary>
    ''' The four fixed columns come first, and any columns already defined on the grid are appended
    ''' after them.
    ''' </summary>
    Private Sub CrearGrillaComponentes()
        Dim ColumnasTmp As New ListaColumnaGrilla
        ColumnasTmp.Add(New ColumnaGrilla With {
                        .Dato = "CodigoProducto" _
                        , .Titulo = "Producto" _
                        , .TipoDato = TipoDatoGrilla.Texto _
                        , .AlineacionHeader = HorizontalAlignment.Center
                            })
        ColumnasTmp.Add(New ColumnaGrilla With {
                            .Dato = "Nombre" _
                            , .Titulo = "Nombre del Producto" _
                            , .TipoDato = TipoDatoGrilla.Texto _
                            , .AlineacionHeader = HorizontalAlignment.Center _
                            , .AutoAncho = True
                            })
        ColumnasTmp.Add(New ColumnaGrilla With {
                            .Dato = "Bodega" _
                            , .Titulo = "Bodega" _
                            , .TipoDato = TipoDatoGrilla.Numero _
                            , .AlineacionHeader = HorizontalAlignment.Center _
                            , .Alineacion = HorizontalAlignment.Center
                            })
        ColumnasTmp.Add(New ColumnaGrilla With {
                            .Dato = "Cantidad" _
                            , .Titulo = "Cantidad" _
                            , .TipoDato = TipoDatoGrilla.Texto _
                            , .AlineacionHeader = HorizontalAlignment.Center _
                            , .Alineacion = HorizontalAlignment.Center
                            })

        For Each Columna As ColumnaGrilla In gridComponentes.Columnas
            ColumnasTmp.Add(Columna)
        Next

        gridComponentes.Columnas = ColumnasTmp


    End Sub

    Private Sub txbCantidad_EntraControl(sender As Object, e As RoutedEventArgs)
        ' Defaults the quantity to 1 when the field is entered while empty.
        If String.IsNullOrWhiteSpace(txbCantidad.ValordelControl) Then txbCantidad.ValordelControl = 1
    End Sub

    Private Sub Limpiar()
        txbProducto.ValordelControl = Nothing
        txbCantidad.ValordelControl = Nothing
        ' Resetting the cache makes the next Agregar fetch data for whichever product is chosen.
        ProductoAgregar = New Producto
    End Sub

    Private Sub Agregar()
        If String.IsNullOrWhiteSpace(txbProducto.ValordelControl) Then
            txbProducto.TieneErrorControl = True
            Return
        End If
        If String.IsNullOrWhiteSpace(txbCantidad.ValordelControl) Then
            txbCantidad.TieneErrorControl = True
            Return
        End If
        ' The product data must belong to the chosen product before stock is checked.
        If ProductoAgregar.Codigo <> txbProducto.ValordelControl Then
            Dim Resultado = ApiFacturacion.GetDatosProducto(txbProducto.ValordelControl)
            If Resultado.Item1.Resultado <> ApiEstado.OK Then
                PeldenixMensaje.Mostrar("No se pudieron consultar los datos del producto", "Producto", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
                txbProducto.Enfocar()
                Return
            End If
            ProductoAgregar = Resultado.Item2
        End If
        '-- disponibilidad
        Dim BodegaProducto = ProductoAgregar.ExistenciasBodegas.Where(Function(e) e.CodBodega = Bodega).ToList()
        Dim BodegaReg As New ProductoBodega
        Dim Cantidad As Integer = txbCantidad.ValordelControl
        If BodegaProducto.Count > 0 Then
            BodegaReg = BodegaProducto.First()
            If (Cantidad <= BodegaReg.CantidadFinal) Then
                ' Costo is the average unit cost in that warehouse, for example ValorFinal 500 and
                ' CantidadFinal 10 give 50. A quantity equal to the stock passes the check above.
                ' Presentacion is the first default presentation, or Nothing if none is flagged.
                Dim Promo As New Promocion With {.CodigoPromocion = ItemActual.Codigo, .CodigoProducto = txbProducto.ValordelControl, .Nombre = txbProducto.DescripciondelControl, .Cantidad = Cantidad, .Costo = BodegaReg.ValorFinal / BodegaReg.CantidadFinal, .Presentacion = ProductoAgregar.Presentaciones.FirstOrDefault(Function(p) p.Predeterminado)}
                Promo.Bodega = Bodega

                If ListaComponentes.Count > 0 Then
                    If ListaComponentes.Where(Function(p) p.CodigoProducto = Promo.CodigoProducto).Count > 0 Then
                        If EstaEditando = True Then
                            ' The replacement is inserted at the old entry's index, so the grid
                            ' order stays the same.
                            Dim ComponenteAnterior As Promocion = ListaComponentes.First(Function(c) c.CodigoProducto = Promo.CodigoProducto)
                            Dim IndiceAnterior As Integer = ListaComponentes.IndexOf(ComponenteAnterior)
                            ListaComponentes.Remove(ComponenteAnterior)
                            ListaComponentes.Insert(IndiceAnterior, Promo)
                            Limpiar()
                            EstaEditando = False
                        Else
                            ' A duplicate outside editing mode adds nothing and keeps the inputs
                            ' as they are.
                            PeldenixMensaje.Mostrar("El producto ya fue agregado", "Invalido", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
                        End If
                    Else
                        ListaComponentes.Add(Promo)
                        Limpiar()
                    End If
                Else
                    ListaComponentes.Add(Promo)
                    Limpiar()
                End If

                ' Clearing Datos before assigning the same list instance again makes the grid
                ' receive a changed value, so it shows the updated contents.
                gridComponentes.Datos = Nothing
                gridComponentes.Datos = ListaComponentes
            Else
                PeldenixMensaje.Mostrar($"La cantidad excede la existencia Actual de: {BodegaReg.CantidadFinal}", "Cantidad Invalida", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
            End If
        Else
            PeldenixMensaje.Mostrar($"La cantidad excede la existencia Actual de: {BodegaReg.CantidadFinal}", "Cantidad Invalida", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
        End If

        txbProducto.Enfocar()
    End Sub

    Private Sub btnAgregar_Click(sender As Object, e As RoutedEventArgs)
        Agregar()
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As RoutedEventArgs)
        If ListaComponentes.Count > 0 Then
            ' An empty list closes with Nothing, the same result as cancelling.
            PeldenixVentana.Cerrar(ListaComponentes, Me)
        Else
            PeldenixVentana.Cerrar(Nothing, Me)
        End If
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub gridComponentes_SeleccionaItem(sender As Object, e As EventArgs)
        ' Editing mode is set even when no row ends up selected.
        EstaEditando = True
        Dim CmpSeleccionado As Promocion = gridComponentes.ItemSeleccionado
        If Not IsNothing(CmpSeleccionado) Then
            txbProducto.ValordelControl = CmpSeleccionado.CodigoProducto
            txbCantidad.ValordelControl = CmpSeleccionado.Cantidad
            ConsultarDatosProducto()
        End If
    End Sub

    Private Sub btnEliminar_Click(sender As Object, e As RoutedEventArgs)
        ' The delete button's Tag holds the row's Promocion, and IndexOf uses it to locate the
        ' entry in the list.
        Dim Indice As Integer = ListaComponentes.IndexOf(sender.Tag)
        ListaComponentes.RemoveAt(Indice)
        gridComponentes.Datos = ListaComponentes
        gridComponentes.RefrescarDatos()
    End Sub
    Private Sub txbProducto_SaleControl(sender As Object, e As EventArgs)
        ConsultarDatosProducto()
    End Sub

    '-- Consultar Datos
    Private Async Sub ConsultarDatosProducto()
        Dim ProductoSel As Producto = txbProducto.ItemSeleccionado
        If Not IsNothing(ProductoSel) Then
            Dim Resultado = Await Task.Run(Function() ApiFacturacion.GetDatosProducto(ProductoSel.Codigo))
            If Resultado.Item1.Resultado = ApiEstado.OK Then
                ProductoAgregar = Resultado.Item2
            End If

        End If
    End Sub

End Class
