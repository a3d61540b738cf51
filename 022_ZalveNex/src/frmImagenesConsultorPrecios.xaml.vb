' Manages the named images used by the price consultant. On its first load it sets the button
' icons, builds a two-column grid (name and image), adds a delete action to the grid menu and
' fills the grid from the API. Selecting a row makes that item the shared ImagenActual and shows
' it in the edit fields. Saving writes the fields back into that same object before sending it,
' and after Limpiar it sends a fresh object instead. Each successful save or delete reloads the
' grid from the API.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports BelneLio
Imports AlbeNor

Public Class frmImagenesConsultorPrecios
    ''' <summary>
    ''' The record being edited: selection and Limpiar replace it, GetImagen overwrites its fields,
    ''' and the delete handler compares it by reference.
    ''' </summary>
    Private ImagenActual As New ConsultorPreciosImagenes
    ''' <summary>
    ''' Set only after the first load completes, so later Loaded events do not rebuild the columns,
    ''' add a second delete item and handler, or fetch again.
    ''' </summary>
    Private cargoForm As Boolean

    Private Sub CargarImagenesFormulario()
        ImgBtnParametros.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/personalizar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub
    Private Sub CrearGrilla()
        Dim ListaColumnas As New ListaColumnaGrilla
        With ListaColumnas
            .Add(New ColumnaGrilla() With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 300})
            .Add(New ColumnaGrilla() With {.Dato = "Archivo", .Titulo = "Imagen", .TipoDato = TipoDatoGrilla.Imagen, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Stretch, .AutoAncho = True})
        End With
        gridImagenes.Columnas = ListaColumnas
    End Sub
    Private Sub CrearBotonesGrilla()
        Dim MenuEliminar As New DevExpress.Xpf.Bars.BarButtonItem
        MenuEliminar.Content = "Eliminar Imagen"
        MenuEliminar.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        AddHandler MenuEliminar.ItemClick, AddressOf MenuEliminar_ItemClick
        gridImagenes.AccionesMenu.Add(MenuEliminar)
    End Sub
    Private Sub gridImagenes_SeleccionaItem(sender As Object, e As EventArgs)
        ' When the selection is empty the form keeps its current contents.
        Dim ClickImage As ConsultorPreciosImagenes = gridImagenes.ItemSeleccionado
        If Not IsNothing(ClickImage) Then
            ' The grid's own object is assigned here, not a copy, so GetImagen later changes the
            ' row object itself.
            ImagenActual = ClickImage
            txbNombre.ValordelControl = ImagenActual.Nombre
            imgImagen.EditValue = ImagenActual.Archivo
        End If
    End Sub
    Private Sub txbNombre_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            ' Enter only moves focus to the save button; it does not save.
            Helpers.EnfocarControlAsync(btnGuardar)
        End If
    End Sub
    ''' <summary>
    ''' Stamps the current time and the logged-in user's login and terminal, and returns the
    ''' ImagenActual instance itself.
    ''' </summary>
    Private Function GetImagen() As ConsultorPreciosImagenes
        ImagenActual.Archivo = imgImagen.EditValue
        ImagenActual.Nombre = txbNombre.ValordelControl
        ImagenActual.Fecha = Date.Now
        ImagenActual.Usuario = Parametros.UsuarioIngreso.Login
        ImagenActual.Terminal = Parametros.UsuarioIngreso.Terminal
        Return ImagenActual
    End Function
    Private Sub Limpiar()
        ImagenActual = New ConsultorPreciosImagenes
        imgImagen.EditValue = Nothing
        txbNombre.ValordelControl = Nothing
    End Sub
    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Dim cancelar As Boolean
        ' Both checks run before returning, so a missing name and a missing image are reported
        ' together.
        If String.IsNullOrWhiteSpace(txbNombre.ValordelControl) Then
            txbNombre.TieneErrorControl = True
            cancelar = True
        End If
        If IsNothing(imgImagen.EditValue) Then
            PeldenixMensaje.Mostrar("Debe ingresar la imagen que quiere agregar")
            cancelar = True
        End If
        If cancelar Then Return
        Dim Imagen As ConsultorPreciosImagenes = GetImagen()
        PeldenixCargando.SetCargando(Me, "Guardando...")
        ' The request runs on a thread-pool thread, and the Await resumes on the UI thread, where
        ' the overlay and controls are updated.
        Dim Rta As ApiResponse = Await Task.Run(Function() ApiGeneral.GuardarConsultorPreciosImagenes(Imagen))
        PeldenixCargando.RemoveCargando(Me)
        If Rta.Resultado = ApiEstado.OK Then
            ' Clearing before the reload leaves the form ready for a new entry once the fresh list
            ' arrives.
            Limpiar()
            Await CargarImagenesConsultor()
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Asterisk)
        Else
            PeldenixMensaje.Mostrar(Rta.DetalleTexto(), "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub
    Private Async Sub MenuEliminar_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        Dim ImagenDel As ConsultorPreciosImagenes = gridImagenes.ItemSeleccionado
        If IsNothing(ImagenDel) Then Return
        Dim MsgBox = PeldenixMensaje.Mostrar("Esta Seguro que desea eliminar la Imagen", "", MessageBoxButton.YesNo)
        ' Any answer other than Yes leaves the record untouched.
        If MsgBox = MessageBoxResult.Yes Then
            PeldenixCargando.SetCargando(Me, "Eliminando Imagen...")
            Dim Rta As ApiResponse = Await Task.Run(Function() ApiGeneral.EliminarConsultorPreciosImagenes(ImagenDel.Id))
            PeldenixCargando.RemoveCargando(Me)
            If Rta.Resultado = ApiEstado.OK Then
                ' The form is cleared only when the deleted row is the exact object being edited.
                If ImagenActual Is ImagenDel Then Limpiar()
                Await CargarImagenesConsultor()
            Else
                PeldenixMensaje.Mostrar(Rta.DetalleTexto(), "Error")
            End If
        End If
    End Sub
    Private Sub btnParametros_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Mostrar(New frmParametrosConsultorPrecios, "Parametros Consultor de Precios", Me, 0, 0, False, False, 0, SizeToContent.Manual)
    End Sub
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Return
        CargarImagenesFormulario()
        CrearGrilla()
        CrearBotonesGrilla()
        Await CargarImagenesConsultor()
        cargoForm = True
    End Sub
    Private Async Function CargarImagenesConsultor() As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Cargando Imagenes...")
        ' Item1 carries the API status and Item2 the list shown in the grid.
        Dim RtaImagenesConsultor As (ApiResponse, List(Of ConsultorPreciosImagenes)) = Await Task.Run(Function() ApiGeneral.GetConsultorPreciosImagenes())
        PeldenixCargando.RemoveCargando(Me)
        If RtaImagenesConsultor.Item1.Resultado = ApiEstado.OK Then
            ' The whole list is replaced, so objects taken from the previous list are no longer
            ' the grid rows.
            gridImagenes.Datos = RtaImagenesConsultor.Item2
            gridImagenes.RefrescarDatos()
        Else
            PeldenixMensaje.Mostrar(RtaImagenesConsultor.Item1.DetalleTexto(), "Error consultando Imagenes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        ' True is returned on both branches, and the shown callers only await it.
        Return True
    End Function
End Class
