' Assigns component products and extra cost concepts to an existing assembly record and keeps both
' lists in sync with the server. When the form loads, it fills the lookup lists one after another.
' Leaving the assembly selector then fills the header fields and both grids. Add and delete
' actions call the API off the UI thread, then reload the grid they affect and reset their edit
' fields. The current product and concept objects are shared between grid selection, the edit
' fields and the save calls. Observer notifications reload individual lookup lists while the form
' is open.
Imports DevExpress.XtraReports.UI
Imports System.ComponentModel
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor

''' <summary>
''' Registers itself as an observer during the first load, so UpdateFromObservable can refresh
''' lookup lists after other screens raise events.
''' </summary>
Public Class frmEnsambleAsignarProductos
    Implements IObserver
    ''' <summary>
    ''' Product line being edited. It is replaced by the grid's selected item, filled from the edit
    ''' fields before a save, and reset to a new instance when the fields are cleared.
    ''' CalcularCostoProducto reads its Cantidad.
    ''' </summary>
    Dim ProductoConversionActual As New ConversionProducto
    ''' <summary>
    ''' Concept line being edited; it follows the same select, fill and reset cycle as the product
    ''' line.
    ''' </summary>
    Dim ConceptoConversionActual As New ConversionOtros
    ''' <summary>
    ''' Set only at the end of the first successful pass through UserControl_Loaded, so later Loaded
    ''' events skip the whole setup.
    ''' </summary>
    Dim CargoForm As Boolean
    ''' <summary>
    ''' Assemblies from the last CargarConversiones call. It is replaced even when the server
    ''' returns an empty list.
    ''' </summary>
    Dim ListaEnsamble As New List(Of Conversion)

    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", System.UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", System.UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", System.UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Binds columns by property name through NameOf, so renaming a ConversionProducto property
    ''' keeps these bindings valid. The "NombreProd" column is bound by a literal and is not checked
    ''' that way.
    ''' </summary>
    Private Sub CrearGrillaListaProducto()
        Dim ListaColumnas As New ListaColumnaGrilla

        ListaColumnas.Add(New ColumnaGrilla With {
            .Dato = NameOf(ConversionProducto.CodProducto),
            .Titulo = "Producto",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center})

        ListaColumnas.Add(New ColumnaGrilla With {
            .Dato = "NombreProd",
            .Titulo = "Nombre Producto",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Left,
            .AutoAncho = True})

        ListaColumnas.Add(New ColumnaGrilla With {
            .Dato = NameOf(ConversionProducto.Bodega),
            .Titulo = "Bodega",
            .TipoDato = TipoDatoGrilla.Numero,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center})

        ListaColumnas.Add(New ColumnaGrilla With {
            .Dato = NameOf(ConversionProducto.Cantidad),
            .Titulo = "Cantidad",
            .TipoDato = TipoDatoGrilla.DecimalCondicionado,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center})

        ListaColumnas.Add(New ColumnaGrilla With {
            .Dato = NameOf(ConversionProducto.Costo),
            .Titulo = "Costo",
            .TipoDato = TipoDatoGrilla.Moneda,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Right})

        ' Assigning the whole collection at once hands the finished column set to the grid
        ' control.
        gridListaProductosEnsamble.Columnas = ListaColumnas
    End Sub

    ''' <summary>
    ''' Uses the same column pattern as the product grid, with the three ConversionOtros fields
    ''' shown.
    ''' </summary>
    Private Sub CrearGrillaListaConceptos()
        Dim ListaColumnas As New ListaColumnaGrilla

        ListaColumnas.Add(New ColumnaGrilla With {
            .Dato = NameOf(ConversionOtros.CodigoConcepto),
            .Titulo = "Codigo",
            .TipoDato = TipoDatoGrilla.Numero,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center})

        ListaColumnas.Add(New ColumnaGrilla With {
            .Dato = NameOf(ConversionOtros.Nombre),
            .Titulo = "Nombre otro Costo",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .AutoAncho = True})

        ListaColumnas.Add(New ColumnaGrilla With {
            .Dato = NameOf(ConversionOtros.Valor),
            .Titulo = "Costo",
            .TipoDato = TipoDatoGrilla.Moneda,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Left})

        gridListaConceptos.Columnas = ListaColumnas
    End Sub

    ''' <summary>
    ''' Copies the key fields of a product line into the edit controls. Cost is not shown here
    ''' because it is recalculated from stock.
    ''' </summary>
    Private Sub SetProductoConversion(producto As ConversionProducto)
        txbProducto.ValordelControl = producto.CodProducto
        txbBodega.ValordelControl = producto.Bodega
        txbCantidad.ValordelControl = producto.Cantidad
    End Sub

    Private Sub SetConcepto(concepto As ConversionOtros)
        txbConcepto.ValordelControl = concepto.CodigoConcepto
        txbCostodelConcepto.ValordelControl = concepto.Valor
    End Sub

    ''' <summary>
    ''' Selecting a row makes that row the current concept, so a later save through GetConcepto
    ''' writes the edited values back into it.
    ''' </summary>
    Private Sub GridListaConceptos_SeleccionaItem(sender As Object, e As EventArgs)
        Dim Concepto As ConversionOtros = gridListaConceptos.ItemSeleccionado
        If Not IsNothing(Concepto) Then
            ConceptoConversionActual = Concepto
            SetConcepto(ConceptoConversionActual)
            BtnEliminarConcepto.IsEnabled = True
        End If
    End Sub

    ''' <summary>
    ''' This fills the current object in place rather than creating a new one. The add handler
    ''' then recalculates Costo from the quantity read here before the save.
    ''' </summary>
    Private Function GetProductoConversion() As ConversionProducto
        ' The assembly code comes from the selector, not from the grid row, so the save and the
        ' grid reload that follows both target the assembly currently shown.
        ProductoConversionActual.CodigoConversion = txbEnsamble.ValordelControl
        ProductoConversionActual.CodProducto = txbProducto.ValordelControl
        ProductoConversionActual.Cantidad = txbCantidad.ValordelControl
        ProductoConversionActual.Bodega = txbBodega.ValordelControl

        Return ProductoConversionActual
    End Function

    ''' <summary>
    ''' Replacing the current object stops a later save from writing into the row that was last
    ''' selected. The delete button is disabled until another row is picked.
    ''' </summary>
    Private Sub LimpiarProductoEnsamble()
        ProductoConversionActual = New ConversionProducto
        txbProducto.ValordelControl = Nothing
        txbBodega.ValordelControl = Nothing
        txbCantidad.ValordelControl = Nothing
        BtnEliminarProducto.IsEnabled = False
    End Sub

    ''' <summary>
    ''' Mirrors GetProductoConversion: it overwrites the current concept in place with the
    ''' selector's assembly code and the field values.
    ''' </summary>
    Private Function GetConcepto() As ConversionOtros
        ConceptoConversionActual.CodigoConversion = txbEnsamble.ValordelControl
        ConceptoConversionActual.CodigoConcepto = txbConcepto.ValordelControl
        ConceptoConversionActual.Valor = txbCostodelConcepto.ValordelControl
        Return ConceptoConversionActual
    End Function

    ''' <summary>
    ''' The concept cost resets to 0, not Nothing, which leaves a value that the add handler's
    ''' "&lt;= 0" check flags as missing.
    ''' </summary>
    Private Sub LimpiarConcepto()
        ConceptoConversionActual = New ConversionOtros
        txbConcepto.ValordelControl = Nothing
        txbCostodelConcepto.ValordelControl = 0
        BtnEliminarConcepto.IsEnabled = False
    End Sub

    ''' <summary>
    ''' Resets everything that depends on the selected assembly. This covers the header values, both
    ''' edit areas and both grids, and it hides the details panel. Printing is disabled until
    ''' products are loaded again.
    ''' </summary>
    Private Sub LimpiarFormulario()
        txbEnsamble.ValordelControl = Nothing
        txbCostoPromedio.ValordelControl = 0
        txbCodigoProducto.ValordelControl = Nothing
        txbNombreProducto.ValordelControl = Nothing
        txbExistencia.ValordelControl = 0
        txbValorFinal.ValordelControl = 0
        pnlDatosEnsamble.Visibility = Visibility.Collapsed

        LimpiarConcepto()
        LimpiarProductoEnsamble()

        gridListaProductosEnsamble.Datos = Nothing
        gridListaConceptos.Datos = Nothing
        btnImprimir.IsEnabled = False
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
        txbEnsamble.Enfocar()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Loads the product lookup for the login office and working date. On success with an empty
    ''' result, the previous list is kept. On failure a message is shown. It always returns True, so
    ''' callers await it only to order the steps.
    ''' </summary>
    Private Async Function CargarListaProductos() As Task(Of Boolean)
        Dim resp = Await Task.Run(Function() ApiFacturacion.BusquedaProductos(Parametros.OficinaIngreso.Codigo, Parametros.FechaTrabajo, 0))
        If resp.Item1.Resultado = ApiEstado.OK Then
            If resp.Item2.Count > 0 Then
                txbProducto.ListaDatos = resp.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto,
                                 "Error Cargando la lista de Productos",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarConceptosInterviene() As Task(Of Boolean)
        ' Requests charge and deduction concepts, passing only the "P" filter besides the zero and
        ' Nothing arguments. The same keep-or-report pattern applies as in the product lookup.
        Dim resp = Await Task.Run(Function() ApiFacturacion.GetCargosDeduccionesConcepto(0, Nothing, Nothing, Nothing, Nothing, "P"))
        If resp.Item1.Resultado = ApiEstado.OK Then
            If resp.Item2.Count > 0 Then
                txbConcepto.ListaDatos = resp.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto,
                                 "Error Cargando la lista de Conceptos que Intervienen",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' The shared assembly list is always replaced on success. The selector's list only changes
    ''' when at least one assembly came back.
    ''' </summary>
    Private Async Function CargarConversiones() As Task(Of Boolean)
        Dim resp = Await Task.Run(Function() ApiFacturacion.GetConversiones(Nothing, False, False))
        If resp.Item1.Resultado = ApiEstado.OK Then
            ListaEnsamble = resp.Item2
            If ListaEnsamble.Count > 0 Then
                txbEnsamble.ListaDatos = ListaEnsamble
            End If
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto,
                                 "Error Cargando la lista de Ensambles",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Fills the product grid for one assembly. An empty result clears the grid and disables
    ''' printing. Printing is enabled only when products exist. On an API error, the grid and button
    ''' are left as they were.
    ''' </summary>
    Private Async Function CargarProductosConversion(CodConversion As Integer) As Task(Of Boolean)
        Dim Resp = Await Task.Run(Function() ApiFacturacion.GetConversionesProducto(CodConversion, False))
        If Resp.Item1.Resultado = ApiEstado.OK Then
            If Resp.Item2.Count > 0 Then
                gridListaProductosEnsamble.Datos = Resp.Item2
                btnImprimir.IsEnabled = True
            Else
                gridListaProductosEnsamble.Datos = Nothing
                btnImprimir.IsEnabled = False
            End If
        Else
            PeldenixMensaje.Mostrar(Resp.Item1.DetalleTexto,
                                 "Error Cargando los Productos del Ensamble",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same flow as CargarProductosConversion, but for the concept grid, with no effect on the
    ''' print button.
    ''' </summary>
    Private Async Function CargarOtrosConceptos(CodConversion As Integer) As Task(Of Boolean)
        Dim Resp = Await Task.Run(Function() ApiFacturacion.GetOtrosConceptos(CodConversion))
        If Resp.Item1.Resultado = ApiEstado.OK Then
            If Resp.Item2.Count > 0 Then
                gridListaConceptos.Datos = Resp.Item2
            Else
                gridListaConceptos.Datos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(Resp.Item1.DetalleTexto,
                                 "Error Cargando la lista de Otros Conceptos",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Runs when focus leaves the assembly selector. A valid selection shows the panel and copies
    ''' the assembly's header values. It then loads products and concepts in sequence, both keyed by
    ''' the assembly's Secuencial. Without a selection the whole form is cleared.
    ''' </summary>
    Private Async Sub TxbEnsamble_SaleControl(sender As Object, e As EventArgs)
        Dim Ensamble As Conversion = txbEnsamble.ItemSeleccionado
        If Not IsNothing(Ensamble) Then
            pnlDatosEnsamble.Visibility = Visibility.Visible
            txbCodigoProducto.ValordelControl = Ensamble.Producto
            txbNombreProducto.ValordelControl = Ensamble.Nombre
            txbCostoPromedio.ValordelControl = Ensamble.CostoPromedio
            txbExistencia.ValordelControl = Ensamble.Existencia
            txbValorFinal.ValordelControl = Ensamble.ValorFinal
            Await CargarProductosConversion(Ensamble.Secuencial)
            Await CargarOtrosConceptos(Ensamble.Secuencial)
        Else
            LimpiarFormulario()
        End If
    End Sub

    ''' <summary>
    ''' The selected row becomes the current product. Its cost is then recalculated from current
    ''' warehouse stock, and the delete button is enabled only after that await finishes.
    ''' </summary>
    Private Async Sub GridListaProductosEnsamble_SeleccionaItem(sender As Object, e As EventArgs)
        Dim ProductoEnsamble As ConversionProducto = gridListaProductosEnsamble.ItemSeleccionado
        If Not IsNothing(ProductoEnsamble) Then
            ProductoConversionActual = ProductoEnsamble
            SetProductoConversion(ProductoConversionActual)
            With ProductoConversionActual
                ' Because the current object is now the selected row, CalcularCostoProducto
                ' multiplies by that row's own quantity.
                .Costo = Await CalcularCostoProducto(ProductoConversionActual.CodProducto, ProductoConversionActual.Bodega)
            End With
            BtnEliminarProducto.IsEnabled = True
        End If
    End Sub

    ''' <summary>
    ''' Returns the stock unit cost times the quantity of the current product line, rounded to 2
    ''' decimals. The quantity comes from ProductoConversionActual, not from a parameter, so callers
    ''' must set that object first. It returns 0 when the lookup fails, finds no row, or the stock
    ''' value or quantity is not positive.
    ''' </summary>
    Private Async Function CalcularCostoProducto(codProducto As String, codBodega As Integer) As Task(Of Decimal)
        Dim RespProducto = Await Task.Run(Function() ApiFacturacion.GetProductoBodega(codProducto, codBodega, 0, False))
        Dim Producto As ProductoBodega
        Dim Costo As Decimal = 0
        If RespProducto.Item1.Resultado = ApiEstado.OK Then
            If RespProducto.Item2.Count > 0 Then
                Producto = RespProducto.Item2.First
                ' Guards the division. With CantidadFinal 0 or less, or ValorFinal 0 or less, the
                ' cost stays 0.
                If Producto.ValorFinal > 0 And Producto.CantidadFinal > 0 Then
                    Costo = Producto.ValorFinal / Producto.CantidadFinal
                    ' Example: ValorFinal 1200 and CantidadFinal 40 give a unit cost of 30. A
                    ' quantity of 2.5 then yields 75.00. With ValorFinal 100 and CantidadFinal 3,
                    ' a quantity of 1 rounds 33.333… to 33.33.
                    Costo *= ProductoConversionActual.Cantidad
                    Costo = Math.Round(Costo, 2)
                End If
            End If
        Else
            PeldenixMensaje.Mostrar(RespProducto.Item1.DetalleTexto,
                                 "Error Consultando Costo del Producto",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Error)
        End If
        Return Costo
    End Function

    ''' <summary>
    ''' Once both a product and a warehouse are chosen, it updates the current line's cost using
    ''' that line's current quantity. The add handler recalculates the cost again before saving.
    ''' </summary>
    Private Async Sub TxbBodega_SaleControl(sender As Object, e As EventArgs)
        Dim Producto As BusquedaProductosOficina = txbProducto.ItemSeleccionado
        Dim Bodega As Bodegas = txbBodega.ItemSeleccionado
        If Not IsNothing(Producto) And Not IsNothing(Bodega) Then
            Dim Costo = Await CalcularCostoProducto(Producto.Codigo, Bodega.Codigo)
            ProductoConversionActual.Costo = Costo
        End If
    End Sub

    ''' <summary>
    ''' Every rule is checked before exiting, so all invalid fields are marked at once rather than
    ''' only the first.
    ''' </summary>
    Private Async Sub BtnAgregarProducto_Click(sender As Object, e As RoutedEventArgs)
        Dim HaErrores As Boolean = False
        If String.IsNullOrWhiteSpace(txbEnsamble.ValordelControl) Then
            HaErrores = True
            txbEnsamble.TieneErrorControl = True
        End If

        If String.IsNullOrWhiteSpace(txbProducto.ValordelControl) Then
            HaErrores = True
            txbProducto.TieneErrorControl = True
        End If

        If String.IsNullOrWhiteSpace(txbBodega.ValordelControl) Then
            HaErrores = True
            txbBodega.TieneErrorControl = True
        End If

        If txbCantidad.ValordelControl <= 0 Then
            HaErrores = True
            txbCantidad.TieneErrorControl = True
        End If

        ' Nothing is saved and the current object is left untouched when any field failed.
        If HaErrores Then Exit Sub

        Dim ProductoEnsamble As ConversionProducto = GetProductoConversion()
        ' The cost is recomputed here, after GetProductoConversion has set the quantity, so the
        ' saved cost matches the quantity being saved.
        ProductoEnsamble.Costo = Await CalcularCostoProducto(ProductoEnsamble.CodProducto, ProductoEnsamble.Bodega)
        ' The loading overlay covers only the save call. It is removed before either the reload or
        ' the error message.
        PeldenixCargando.SetCargando(Me, "Guardando...")
        Dim Resp = Await Task.Run(Function() ApiFacturacion.GuardarConversionProducto(ProductoEnsamble))
        PeldenixCargando.RemoveCargando(Me)
        If Resp.Item1.Resultado = ApiEstado.OK Then

            ' Reloads by the saved line's assembly code, then clears the edit fields and returns
            ' focus for the next product.
            Await CargarProductosConversion(ProductoEnsamble.CodigoConversion)
            LimpiarProductoEnsamble()
            txbProducto.Enfocar()
        Else
            PeldenixMensaje.Mostrar(Resp.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Acts on the grid's current selection, not on the edit fields, and asks for confirmation
    ''' first.
    ''' </summary>
    Private Async Sub BtnEliminarProducto_Click(sender As Object, e As RoutedEventArgs)
        Dim ProductoEnsamble As ConversionProducto = gridListaProductosEnsamble.ItemSeleccionado
        If Not IsNothing(ProductoEnsamble) Then
            If PeldenixMensaje.Mostrar("¿Está Seguro que desea eliminar El producto del Ensamble?", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Guardando Datos...")
                ' The delete request sends only the product code. The grid is then reloaded with
                ' the removed row's assembly code.
                Dim Resp = Await Task.Run(Function() ApiFacturacion.EliminarConversionProducto(ProductoEnsamble.CodProducto))
                PeldenixCargando.RemoveCargando(Me)
                If Resp.Item1.Resultado = ApiEstado.OK Then
                    Await CargarProductosConversion(ProductoEnsamble.CodigoConversion)
                    LimpiarProductoEnsamble()
                    txbProducto.Enfocar()
                Else
                    PeldenixMensaje.Mostrar(Resp.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same accumulate-then-exit validation as the product add. A concept cost of 0 or
    ''' less counts as missing.
    ''' </summary>
    Private Async Sub BtnAgregarConcepto_Click(sender As Object, e As RoutedEventArgs)
        Dim HaErrores As Boolean = False
        If String.IsNullOrWhiteSpace(txbEnsamble.ValordelControl) Then
            HaErrores = True
            txbEnsamble.TieneErrorControl = True
        End If

        If String.IsNullOrWhiteSpace(txbConcepto.ValordelControl) Then
            HaErrores = True
            txbConcepto.TieneErrorControl = True
        End If

        If txbCostodelConcepto.ValordelControl <= 0 Then
            HaErrores = True
            txbCostodelConcepto.TieneErrorControl = True
        End If

        If HaErrores Then Exit Sub

        ' No cost recalculation happens for concepts; the typed value is saved as is.
        Dim ConceptoEnsamble As ConversionOtros = GetConcepto()
        PeldenixCargando.SetCargando(Me, "Guardando...")
        Dim Resp = Await Task.Run(Function() ApiFacturacion.GuardarConceptoEnsamble(ConceptoEnsamble))
        PeldenixCargando.RemoveCargando(Me)
        If Resp.Item1.Resultado = ApiEstado.OK Then
            Await CargarOtrosConceptos(ConceptoEnsamble.CodigoConversion)
            LimpiarConcepto()
            txbConcepto.Enfocar()
        Else
            PeldenixMensaje.Mostrar(Resp.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the product delete: selection check, confirmation, delete by concept code, then
    ''' reload by the row's assembly code.
    ''' </summary>
    Private Async Sub BtnEliminarConcepto_Click(sender As Object, e As RoutedEventArgs)
        Dim ConceptoEnsamble As ConversionOtros = gridListaConceptos.ItemSeleccionado
        If Not IsNothing(ConceptoEnsamble) Then
            If PeldenixMensaje.Mostrar("¿Está Seguro que desea eliminar El Concepto?", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Guardando Datos...")
                Dim Resp = Await Task.Run(Function() ApiFacturacion.EliminarConceptoEnsamble(ConceptoEnsamble.CodigoConcepto))
                PeldenixCargando.RemoveCargando(Me)
                If Resp.Item1.Resultado = ApiEstado.OK Then
                    Await CargarOtrosConceptos(ConceptoEnsamble.CodigoConversion)
                    LimpiarConcepto()
                    txbConcepto.Enfocar()
                Else
                    PeldenixMensaje.Mostrar(Resp.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fetches the selected assembly again with both flags set to True. The report is built only
    ''' when the lookup succeeds with at least one row.
    ''' </summary>
    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        Dim Ensamble As Conversion = txbEnsamble.ItemSeleccionado
        If Not IsNothing(Ensamble) Then
            ' The local ListaEnsamble shadows the field of the same name, so printing leaves the
            ' selector's data unchanged.
            Dim resp = Await Task.Run(Function() ApiFacturacion.GetConversiones(Ensamble.Secuencial, True, True))
            If resp.Item1.Resultado = ApiEstado.OK Then
                Dim ListaEnsamble = resp.Item2
                If ListaEnsamble.Count > 0 Then
                    PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
                    ' Builds the report on a worker thread under the overlay, then opens the
                    ' preview on the UI thread.
                    Dim rpt As XtraReport = Await Task.Run(Function() MelnoLia.ReportControllerFacturacion.GetRptInformeConfigConversiones(Parametros.GetReportSesion, ListaEnsamble))
                    PeldenixCargando.RemoveCargando(Me)
                    AlbeNor.PeldenixRptVisualizar.PrevisualizarReporte(rpt, Nothing, True)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' One-time setup. It defines the grids, then loads assemblies, products, warehouses and
    ''' concepts in that order. The overlay text changes before each step and the overlay is removed
    ''' at the end. Only after that does it subscribe to notifications and focus the selector.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' WPF can raise Loaded again when the control re-enters the visual tree. This check keeps
        ' the lists from reloading and the observer from being attached twice.
        If CargoForm Then Exit Sub
        CargarImagenesFormulario()
        CrearGrillaListaProducto()
        CrearGrillaListaConceptos()
        PeldenixCargando.SetCargando(Me, "Cargando Lista de Ensambles...")
        Await CargarConversiones()
        PeldenixCargando.SetText("Cargando Lista de Productos...", Me)
        Await CargarListaProductos()
        PeldenixCargando.SetText("Cargando Lista de Bodegas...", Me)
        Await CargarListaBodegas()
        PeldenixCargando.SetText("Cargando Lista de Conceptos...", Me)
        Await CargarConceptosInterviene()
        PeldenixCargando.RemoveCargando(Me)
        ' Attaching after the initial loads means no notification can start a reload while those
        ' loads are still running.
        Observable.Attach(Me)
        pnlDatosEnsamble.Visibility = Visibility.Collapsed
        txbEnsamble.Enfocar()
        CargoForm = True
    End Sub

    ''' <summary>
    ''' Maps each notification to the single lookup it affects: offices to products, warehouses to
    ''' warehouses, a new period to assemblies, and the billing configuration to concepts. Any other
    ''' event type is ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarListaProductos()
            Case TiposEventosObservables.ActualizarBodegas
                Await CargarListaBodegas()
            Case TiposEventosObservables.NuevoPeriodo
                Await CargarConversiones()
            Case TiposEventosObservables.ActualizaConfigFacturacion
                Await CargarConceptosInterviene()
        End Select
    End Sub

    ''' <summary>
    ''' Loads the warehouses for the login office and passes True as the third argument. The same
    ''' pattern applies: keep the old list when the result is empty, show a message on error, and
    ''' always return True.
    ''' </summary>
    Private Async Function CargarListaBodegas() As Task(Of Boolean)
        Dim Resp = Await Task.Run(Function() ApiFacturacion.GetBodegas(Nothing, Parametros.OficinaIngreso.Codigo, True, Nothing))
        If Resp.Item1.Resultado = ApiEstado.OK Then
            If Resp.Item2.Count > 0 Then
                txbBodega.ListaDatos = Resp.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(Resp.Item1.DetalleTexto,
                                 "Error Cargando la lista de Bodegas",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Error)
        End If
        Return True
    End Function

End Class
