' Lets the user view, add, edit and delete barcodes for one product, grouped by the product's
' presentations. The caller fills CodigoProducto, NombreProducto, ListadoPresentacion and
' ListaProductoCodBarras, which the load handler reads to build both grids and show the product.
' Choosing a presentation filters the barcode grid from the shared in-memory list. Choosing a
' barcode row sets EstaEditando and CodigoBarrasActual, and the add button uses them to decide
' between inserting and updating. Leaving passes the whole list back through
' PeldenixVentana.Cerrar.
Imports System.Windows
Imports ZalvaBex
Imports AlbeNor

Public Class frmPopUpCodigosBarras

    Public Property CodigoProducto As String
    Public Property NombreProducto As String
    Public Property ListadoPresentacion As List(Of Presentacion)
    ''' <summary>
    ''' Working list of barcodes for every presentation. Adds, edits and deletes change it in place,
    ''' and this same list is returned on exit.
    ''' </summary>
    Public Property ListaProductoCodBarras As List(Of ProductoCodBarras) = New List(Of ProductoCodBarras)
    ''' <summary>
    ''' Set when a barcode row is picked, which sends BtnAgregar_Click to the update path. It is
    ''' cleared after a delete, or at the end of AgregarItemModificado once validation and the
    ''' duplicate check pass.
    ''' </summary>
    Private EstaEditando As Boolean = False
    ''' <summary>
    ''' GetCodigoBarras fills this object and returns it. Limpiar must replace it after an add, or
    ''' the next add would overwrite the entry already stored in the list.
    ''' </summary>
    Private CodigoBarrasActual As ProductoCodBarras = New ProductoCodBarras

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        CrearGrillaPresentaciones()
        CrearGrillaCodigosBarras()
        ' Grid columns are defined before either grid receives data.
        gridPresentaciones.Datos = ListadoPresentacion
        txbProducto.ValordelControl = CodigoProducto & " - " & NombreProducto

    End Sub

    Private Sub CrearGrillaPresentaciones()

        Dim ListaColumnas As ListaColumnaGrilla = New ListaColumnaGrilla
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "CodigoPresentacion", .Titulo = "Presentación", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        gridPresentaciones.Columnas = ListaColumnas

    End Sub

    Private Sub CrearGrillaCodigosBarras()

        Dim ListaColumnas As ListaColumnaGrilla = New ListaColumnaGrilla
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Presentacion", .Titulo = "Presentacion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "PresentacionNombre", .Titulo = "Descripción Presentación", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "CodigoBarras", .Titulo = "Codigo de Barras", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        gridCodigosBarras.Columnas = ListaColumnas

    End Sub

    ''' <summary>
    ''' Shows only the barcodes of one presentation code. For example, with entries for
    ''' presentations 1, 1 and 2 and presentacion = 1, the grid receives the two entries of
    ''' presentation 1.
    ''' </summary>
    Private Sub CargarCodigosPresentacion(presentacion As Integer)

        If ListaProductoCodBarras.Count > 0 Then
            Dim ListaFiltrada As List(Of ProductoCodBarras) = ListaProductoCodBarras.Where(Function(c) c.Presentacion = presentacion).ToList
            gridCodigosBarras.Datos = Nothing
            gridCodigosBarras.Datos = ListaFiltrada
        Else
            gridCodigosBarras.Datos = Nothing
        End If

    End Sub

    Private Sub GridPresentaciones_EnfocaItem(sender As Object, e As EventArgs)

        ' ItemSeleccionado is read as a Presentacion and may be Nothing when no row is focused.
        Dim Item As Presentacion = gridPresentaciones.ItemSeleccionado
        If Not IsNothing(Item) Then CargarCodigosPresentacion(Item.CodigoPresentacion)

    End Sub

    Private Sub SetCodigoBarras(CodigoBarras As ProductoCodBarras)
        txbCodigoBarras.ValordelControl = CodigoBarras.CodigoBarras
    End Sub

    Private Sub GridCodigosBarras_SeleccionaItem(sender As Object, e As EventArgs)

        If Not IsNothing(gridCodigosBarras.ItemSeleccionado) Then
            ' Keeps the selected row object itself. The later Remove in BtnEliminar_Click and the
            ' lookup in AgregarItemModificado depend on it matching an entry of
            ' ListaProductoCodBarras.
            CodigoBarrasActual = gridCodigosBarras.ItemSeleccionado
            SetCodigoBarras(CodigoBarrasActual)
            btnEliminar.IsEnabled = True
            EstaEditando = True
        End If

    End Sub

    ''' <summary>
    ''' The add button is enabled only while the box holds non-whitespace text.
    ''' </summary>
    Private Sub TxbCodigoBarras_CambioTexto(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)

        If Not String.IsNullOrWhiteSpace(txbCodigoBarras.ValordelControl) Then
            btnAgregar.IsEnabled = True
        Else
            btnAgregar.IsEnabled = False
        End If

    End Sub

    Private Sub Limpiar()

        CodigoBarrasActual = New ProductoCodBarras
        txbCodigoBarras.ValordelControl = Nothing
        btnEliminar.IsEnabled = False
        txbCodigoBarras.Enfocar()

    End Sub

    ''' <summary>
    ''' Returns False and marks the text box in error when it is empty or whitespace. Format and
    ''' length are not checked.
    ''' </summary>
    Private Function VerificarCodigoBarra() As Boolean

        Dim EstanOk As Boolean = True

        If String.IsNullOrWhiteSpace(txbCodigoBarras.ValordelControl) Then
            EstanOk = False
            txbCodigoBarras.TieneErrorControl = True
        End If

        Return EstanOk

    End Function

    ''' <summary>
    ''' Presentacion is used without a null check, so a presentation must already be selected;
    ''' AgregarNuevoItem tests this first. The same CodigoBarrasActual instance is filled and
    ''' returned.
    ''' </summary>
    Private Function GetCodigoBarras() As ProductoCodBarras

        Dim Presentacion As Presentacion = gridPresentaciones.ItemSeleccionado
        CodigoBarrasActual.Producto = CodigoProducto
        CodigoBarrasActual.Presentacion = Presentacion.CodigoPresentacion
        CodigoBarrasActual.PresentacionNombre = Presentacion.Descripcion
        CodigoBarrasActual.CodigoBarras = txbCodigoBarras.ValordelControl
        Return CodigoBarrasActual

    End Function

    Private Sub BtnAgregar_Click(sender As Object, e As RoutedEventArgs)

        If EstaEditando Then
            AgregarItemModificado()
        Else
            AgregarNuevoItem()
        End If

    End Sub

    Private Sub AgregarNuevoItem()

        Dim EstanOk As Boolean = VerificarCodigoBarra()
        If Not EstanOk Then Exit Sub

        If IsNothing(gridPresentaciones.ItemSeleccionado) Then Exit Sub
        Dim CodigoBarra As ProductoCodBarras = GetCodigoBarras()
        ' A duplicate means the same presentation and the same barcode text. For example, with
        ' (2,"779") stored, a new (2,"779") is rejected, but (3,"779") is added.
        Dim Codigo As ProductoCodBarras = ListaProductoCodBarras.FirstOrDefault(Function(c) c.Presentacion = CodigoBarra.Presentacion AndAlso c.CodigoBarras = CodigoBarra.CodigoBarras)
        If Not Codigo Is Nothing Then
            PeldenixMensaje.Mostrar($"El Codigo de Barras '{CodigoBarra.CodigoBarras}' ya se encuenta asignado", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        ListaProductoCodBarras.Add(CodigoBarra)
        CargarCodigosPresentacion(CodigoBarra.Presentacion)
        Limpiar()

    End Sub

    Private Sub AgregarItemModificado()

        Dim EstanOk As Boolean = VerificarCodigoBarra()
        If Not EstanOk Then Exit Sub

        Dim NvoCodigoBarra As Object = txbCodigoBarras.ValordelControl
        ' Skips the entry being edited by reference, so saving it unchanged is not reported as a
        ' duplicate. NvoCodigoBarra is an Object, so the comparison is late-bound and its result
        ' is wrapped in CBool.
        Dim CodigoExistente As Boolean = ListaProductoCodBarras.Any(Function(c) CBool(c.CodigoBarras = NvoCodigoBarra) AndAlso c.Presentacion = CodigoBarrasActual.Presentacion AndAlso c IsNot CodigoBarrasActual)
        If CodigoExistente Then
            PeldenixMensaje.Mostrar($"El Codigo de Barras '{NvoCodigoBarra}' ya se encuenta asignado", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        ' Finds the entry by the old presentation and barcode, which CodigoBarrasActual still
        ' holds because GetCodigoBarras is not called on this path. Only the first match is
        ' updated.
        Dim Codigo As ProductoCodBarras = ListaProductoCodBarras.FirstOrDefault(Function(c) c.Presentacion = CodigoBarrasActual.Presentacion AndAlso c.CodigoBarras = CodigoBarrasActual.CodigoBarras)
        If Not Codigo Is Nothing Then
            Codigo.CodigoBarras = NvoCodigoBarra
            CargarCodigosPresentacion(Codigo.Presentacion)
            Limpiar()
        End If
        ' Edit mode ends even when no matching entry was found, although Limpiar is skipped in
        ' that case.
        EstaEditando = False

    End Sub

    Private Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)

        If Not IsNothing(CodigoBarrasActual) Then
            Dim eleccion As MessageBoxResult = PeldenixMensaje.Mostrar("¿Está Seguro que desea eliminar el código?", "", MessageBoxButton.YesNo, MessageBoxImage.Question)
            If eleccion = MessageBoxResult.Yes Then
                ' Counts the matching entries only to confirm one is present. Remove then deletes
                ' the CodigoBarrasActual instance by reference.
                Dim Item As Integer = ListaProductoCodBarras.Where(Function(C) C.Presentacion = CodigoBarrasActual.Presentacion And C.CodigoBarras = CodigoBarrasActual.CodigoBarras).Count
                If Item > 0 Then
                    ListaProductoCodBarras.Remove(CodigoBarrasActual)
                    CargarCodigosPresentacion(CodigoBarrasActual.Presentacion)
                    Limpiar()
                    EstaEditando = False
                End If
            End If
        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Hands the complete list, with every add, edit and delete, back to the window's owner.
        PeldenixVentana.Cerrar(ListaProductoCodBarras, Me)
    End Sub

End Class
