' Lets the user view, add and delete the codes that suppliers use for one product, one
' presentation at a time. On load it fills the supplier picker, fetches every supplier code for
' the product into ListaProductoProveedor, and then fills the presentations grid. Focusing a
' presentation filters that list into the supplier grid. Selecting a supplier row copies it into
' the form. Each save or delete runs through the API, reloads the whole list for the product,
' refilters it to the same presentation and clears the form.
Imports System.Windows
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports MelnoLia
Imports AlbeNor

Public Class frmPopUpCodigosProveedor
    ''' <summary>
    ''' Holds the code being edited. GetCodigoProveedor replaces it with a copy on every save, so a
    ''' row picked in the supplier grid from ListaProductoProveedor is never changed in place.
    ''' </summary>
    Private CodigoProveedorActual As ProductoProveedor = New ProductoProveedor()
    ''' <summary>
    ''' Must be set by the caller before the control loads: every API load uses it, and so does the
    ''' Producto field of each saved record.
    ''' </summary>
    Public Property CodPoducto As String
    ''' <summary>
    ''' Only used to build the read-only product caption once loading ends.
    ''' </summary>
    Public Property NomProducto As String
    ''' <summary>
    ''' Holds every supplier code of the product across all presentations; the supplier grid only
    ''' ever shows a filtered view of it.
    ''' </summary>
    Dim ListaProductoProveedor As List(Of ProductoProveedor) = New List(Of ProductoProveedor)


#Region "Funciones"

    ''' <summary>
    ''' Each Dato names the record property that the column binds to; the columns must be in place
    ''' before Loaded assigns Datos.
    ''' </summary>
    Private Sub CrearGrillaPresentaciones()
        Dim lcd As ListaColumnaGrilla = New ListaColumnaGrilla()
        lcd.Add(New ColumnaGrilla() With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        lcd.Add(New ColumnaGrilla() With {.Dato = "CodigoPresentacion", .Titulo = "Presentación", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        lcd.Add(New ColumnaGrilla() With {.Dato = "Descripcion", .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True})
        gridPresentaciones.Columnas = lcd
    End Sub

    Private Sub CrearGrillaProveedores()
        Dim lcd As ListaColumnaGrilla = New ListaColumnaGrilla()
        lcd.Add(New ColumnaGrilla() With {.Dato = "Presentacion", .Titulo = "Pres.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        lcd.Add(New ColumnaGrilla() With {.Dato = "Proveedor", .Titulo = "Proveedor", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        lcd.Add(New ColumnaGrilla() With {.Dato = "ProveedorNombre", .Titulo = "Nombre Proveedor", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True})
        lcd.Add(New ColumnaGrilla() With {.Dato = "ListaCodigo", .Titulo = "Cod. Produc. del Vendedor", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        gridProveedores.Columnas = lcd
    End Sub

    ''' <summary>
    ''' The Where is lazy and is bound to the list instance current at call time, so after a reload
    ''' this must be called again to show new rows. With presentation 2, only records whose
    ''' Presentacion equals 2 are shown.
    ''' </summary>
    Private Sub FiltrarCodigos(pres As Integer)
        If Not IsNothing(ListaProductoProveedor) Then
            'data
            Dim lista = ListaProductoProveedor.Where(Function(c) c.Presentacion = pres)
            gridProveedores.Datos = lista
        End If
    End Sub

    ''' <summary>
    ''' Switching presentation also clears the form and disables delete, so a supplier typed for one
    ''' presentation cannot be saved or deleted under another.
    ''' </summary>
    Private Sub GridPresentaciones_EnfocaItem(sender As Object, e As EventArgs)
        Dim pres As Presentacion = CType(gridPresentaciones.ItemSeleccionado, Presentacion)
        If Not IsNothing(pres) Then
            FiltrarCodigos(pres.CodigoPresentacion)
            Limpiar()
        End If
    End Sub

    Private Sub SetCodigoProveedor(codigoproveedor As ProductoProveedor)
        ' Proveedor is numeric, so it is turned into text for the picker; GetCodigoProveedor
        ' converts it back to Long.
        txbProveedor.ValordelControl = CType(codigoproveedor.Proveedor, String)
        txbCodigoProducto.ValordelControl = codigoproveedor.ListaCodigo
    End Sub
    Private Sub GridProveedores_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridProveedores.ItemSeleccionado) Then
            ' Agregar writes the form values into a copy, so this grid row object stays as it was
            ' loaded.
            CodigoProveedorActual = CType(gridProveedores.ItemSeleccionado, ProductoProveedor)
            SetCodigoProveedor(CodigoProveedorActual)
            btnEliminar.IsEnabled = True
        End If
    End Sub

    Private Sub Limpiar()
        txbProveedor.ValordelControl = Nothing
        txbCodigoProducto.ValordelControl = Nothing
        btnEliminar.IsEnabled = False
    End Sub

    ''' <summary>
    ''' A presentation must be selected, because pres is dereferenced without a check;
    ''' BtnAgregar_Click guards this. Fields other than the four set here keep whatever the last
    ''' selected or saved record held.
    ''' </summary>
    Private Function GetCodigoProveedor() As ProductoProveedor
        Dim pres As Presentacion = CType(gridPresentaciones.ItemSeleccionado, Presentacion)
        CodigoProveedorActual = Helper.JsonCastObject(Of ProductoProveedor)(CodigoProveedorActual)
        CodigoProveedorActual.Producto = CodPoducto
        CodigoProveedorActual.Presentacion = CShort(pres.CodigoPresentacion)
        ' The picker text must convert to Long, or the conversion throws before any save.
        CodigoProveedorActual.Proveedor = CType(txbProveedor.ValordelControl, Long)
        CodigoProveedorActual.ListaCodigo = CType(txbCodigoProducto.ValordelControl, String)
        Return CodigoProveedorActual
    End Function

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Closes the window with no result value, whether or not anything was saved.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
#End Region

#Region "Metodos Asincronicos"

    ''' <summary>
    ''' Order matters: the grids get their columns first, the supplier codes are loaded before the
    ''' presentations, and the list is filled before any presentation can be focused and filtered.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CrearGrillaPresentaciones()
        CrearGrillaProveedores()
        PeldenixCargando.SetCargando(Me, "Cargando Proveedores...")
        Await CargarProveedores()
        PeldenixCargando.SetText("Cargando codigos de proveedor", Me)
        Await CargarCodigosProveedor(CodPoducto)
        PeldenixCargando.SetText("Cargando presentaciones", Me)
        Await CargarPresentaciones(CodPoducto)
        PeldenixCargando.RemoveCargando(Me)
        txbProducto.ValordelControl = CodPoducto & " - " & NomProducto
    End Sub
    ''' <summary>
    ''' Always returns True, even when the API fails; the error is only shown to the user, and the
    ''' picker keeps its earlier data.
    ''' </summary>
    Private Async Function CargarProveedores() As Task(Of Boolean)

        Dim resAPI = Await Task.Run(Function() ApiGeneral.GetTercero(0, True, Nothing))
        If resAPI.Item1.Resultado = ApiEstado.Ok Then
            txbProveedor.ListaDatos = resAPI.Item2
        Else
            PeldenixMensaje.Mostrar(resAPI.Item1.DetalleTexto(), "Error consultando Proveedores", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    Private Async Function CargarPresentaciones(CodPoducto As String) As Task(Of Boolean)
        Dim resAPI = Await Task.Run(Function() ApiFacturacion.GetPresentaciones(Nothing, True, CodPoducto))
        If resAPI.Item1.Resultado = ApiEstado.Ok Then
            ' An empty result leaves the grid as it was, so a product with no presentations shows
            ' nothing to select.
            If resAPI.Item2.Count > 0 Then
                gridPresentaciones.Datos = resAPI.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(resAPI.Item1.DetalleTexto(), "Error consultando Presentaciones", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarCodigosProveedor(CodPoducto As String) As Task(Of Boolean)
        Dim resAPI = Await Task.Run(Function() ApiFacturacion.GetProductoProveedor(CodPoducto, 0, 0))
        If resAPI.Item1.Resultado = ApiEstado.Ok Then
            ' On failure the previous list stays in place, so the grid may show stale codes after
            ' a failed reload.
            ListaProductoProveedor = resAPI.Item2
        Else
            PeldenixMensaje.Mostrar(resAPI.Item1.DetalleTexto(), "Error consultando Codigos de proveedor", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

#End Region

    ''' <summary>
    ''' Only the supplier and the selected presentation are required; a blank product code is still
    ''' saved.
    ''' </summary>
    Private Async Sub BtnAgregar_Click(sender As Object, e As RoutedEventArgs)
        Dim codigoproveedor As ProductoProveedor
        Dim PorValidar As Boolean
        If String.IsNullOrWhiteSpace(txbProveedor.ValordelControl) Then
            txbProveedor.TieneErrorControl = True
            PorValidar = True
        End If



        ' A missing presentation blocks the save without marking any control as in error.
        If IsNothing(gridPresentaciones.ItemSeleccionado) Then
            PorValidar = True
        End If

        If Not PorValidar Then

            codigoproveedor = GetCodigoProveedor()
            PeldenixCargando.SetCargando(Me, "Guardando...")
            Dim resAPI = Await Task.Run(Function() ApiFacturacion.GuardarProductoProveedor(codigoproveedor))
            PeldenixCargando.RemoveCargando(Me)
            If resAPI.Item1.Resultado = ApiEstado.Ok Then
                PeldenixCargando.SetCargando(Me, "Cargando...")
                ' Reloads from the saved record's product and presentation, not from the grids, so
                ' the refreshed view matches what was just stored.
                Await CargarCodigosProveedor(codigoproveedor.Producto)
                FiltrarCodigos(codigoproveedor.Presentacion)
                PeldenixCargando.RemoveCargando(Me)
                Limpiar()
            Else
                ' The form keeps its values on failure, so the user can retry without retyping.
                PeldenixMensaje.Mostrar(resAPI.Item1.DetalleTexto(), "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

        Else
            ' Reached only when validation fails; it stops a delete from firing against a
            ' half-filled form.
            btnEliminar.IsEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' The key for the delete is the selected presentation's product and code plus the supplier
    ''' typed in the picker, not the selected grid row, so editing the picker changes which record
    ''' is deleted.
    ''' </summary>
    Private Async Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)
        Dim pres As Presentacion = CType(gridPresentaciones.ItemSeleccionado, Presentacion)
        If IsNothing(pres) Then Return
        If String.IsNullOrWhiteSpace(txbProveedor.ValordelControl) Then Return

        Dim proveedor As String = txbProveedor.ValordelControl
        If PeldenixMensaje.Mostrar("Esta Seguro que desea eliminar el código", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
            PeldenixCargando.SetCargando(Me, "Eliminando...")
            ' The supplier text is converted with CInt here, while a save converts it to Long.
            Dim resAPI = Await Task.Run(Function() ApiFacturacion.EliminarProductoProveedor(pres.Producto, pres.CodigoPresentacion, CInt(proveedor)))
            PeldenixCargando.RemoveCargando(Me)
            If resAPI.Item1.Resultado = ApiEstado.Ok Then
                'obtengo los datos 
                PeldenixCargando.SetCargando(Me, "Cargando...")
                Await CargarCodigosProveedor(pres.Producto)
                FiltrarCodigos(pres.CodigoPresentacion)
                PeldenixCargando.RemoveCargando(Me)
                Limpiar()
            Else
                PeldenixMensaje.Mostrar(resAPI.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                ' The form is cleared even on failure, so the user must reselect the row before
                ' trying again.
                Limpiar()
            End If
        End If
    End Sub
End Class
