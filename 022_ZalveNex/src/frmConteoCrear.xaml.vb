' Runs the screen where inventory counts are created, edited, deleted and have their balances
' generated. On first load it fetches offices, warehouses, categories and existing counts on
' background threads and fills the editors and the grid. ConteoActual is the shared state: Limpiar
' replaces it with a fresh instance, a grid selection replaces it with the chosen row, SetConteo
' copies it into the editors, and GetConteo copies the editors back into it before saving. Once
' the first load finishes, the control registers as an observer, reloads lists when other screens
' report changes, and reports its own saves and deletions.
Imports System.ComponentModel
Imports System.Reflection.Emit
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports System.Windows.Threading
Imports VelraRo
Imports VelraRo.Seguridad
Imports ZalvaBex
Imports AlbeNor
Imports AlbeNor.PeldenixConstantes

Public Class frmConteoCrear
    Implements IObserver

    ''' <summary>
    ''' Count being edited. Delete and balance generation act only when its IdConteo is above zero,
    ''' which marks a count that is already stored.
    ''' </summary>
    Private ConteoActual As New ConteoNew
    ''' <summary>
    ''' Set at the end of the first Loaded run, so the loading sequence and observer registration
    ''' happen once even if the control is loaded again.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Every warehouse returned by the API. FiltrarBodegas narrows it per office, and it is
    ''' replaced only when a reload succeeds.
    ''' </summary>
    Private ListadoBodegas As New List(Of Bodegas)

    Private Sub CargarImagenesFormulario()
        ' Icons are read as resources from the AlbeNor assembly through relative pack URIs.
        ImgBtnGenerarSaldos.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Calcular_32x32.png", UriKind.Relative))
        ImgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Columns bind to ConteoNew properties through NameOf, so renaming a property changes the
    ''' binding with it instead of silently breaking a string.
    ''' </summary>
    Private Sub CrearGrillaConteos()
        Dim ColumnasGrilla As New ListaColumnaGrilla

        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = NameOf(ConteoNew.IdConteo), .Titulo = "Numero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = NameOf(ConteoNew.NombreConteo), .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = NameOf(ConteoNew.FechaCorteINV), .Titulo = "Fecha Corte", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = NameOf(ConteoNew.Oficina), .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = NameOf(ConteoNew.NombreBodega), .Titulo = "Bodega", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = NameOf(ConteoNew.Terminado), .Titulo = "Terminado", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = NameOf(ConteoNew.Contabilizado), .Titulo = "Contabilizado", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center})
        gridConteos.Columnas = ColumnasGrilla
    End Sub

    ''' <summary>
    ''' Clears the chosen warehouse, then offers only the warehouses whose Oficina equals the given
    ''' code. For example, office 3 with warehouses 10 and 11 shows exactly those two. An office
    ''' with none shows an error and disables the editor. Callers pass the office editor's value,
    ''' which is converted to Integer on the way in.
    ''' </summary>
    Private Sub FiltrarBodegas(oficina As Integer)
        txbBodega.ValordelControl = Nothing
        Dim BodegasOficina As List(Of Bodegas) = ListadoBodegas.Where(Function(b) b.Oficina = oficina).ToList
        If BodegasOficina.Count > 0 Then
            txbBodega.ListaDatos = BodegasOficina
            txbBodega.IsEnabled = True
        Else
            AlbeNor.PeldenixMensaje.Mostrar("La Oficina no tiene Bodegas Asignadas", "Error cargando Bodegas", MessageBoxButton.OK, MessageBoxImage.Error)
            txbBodega.IsEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' A new office invalidates the previous warehouse, so the warehouse is cleared before the list
    ''' is rebuilt. A blank office leaves the warehouse editor disabled.
    ''' </summary>
    Private Sub txbOficina_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        txbBodega.ValordelControl = Nothing
        If Not String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            Dim codigoOficina = CType(Me.txbOficina.ValordelControl, String)
            FiltrarBodegas(codigoOficina)
            txbBodega.IsEnabled = True
        Else
            txbBodega.IsEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' Resets to an unsaved count with the working date and login office. The office's warehouses
    ''' are reloaded, and generate and delete are disabled because the new count has no stored id.
    ''' </summary>
    Private Sub Limpiar()
        ConteoActual = New ConteoNew
        txbNombre.ValordelControl = Nothing
        txbFechaCorte.ValordelControl = Parametros.FechaTrabajo
        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        FiltrarBodegas(txbOficina.ValordelControl)
        txbBodega.ValordelControl = Nothing
        CbxCategorias.Clear()
        BtnGenerarSaldos.IsEnabled = False
        btnEliminar.IsEnabled = False
        txbBodega.Enfocar()
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    ''' <summary>
    ''' Copies a count into the editors. Office is assigned before warehouse: if the office change
    ''' handler fires, it clears the warehouse, and the assignment that follows restores it.
    ''' </summary>
    Private Sub SetConteo(conteo As ConteoNew)
        ConteoActual = conteo
        txbOficina.ValordelControl = ConteoActual.Oficina
        txbBodega.ValordelControl = ConteoActual.Bodega
        txbNombre.ValordelControl = ConteoActual.NombreConteo
        txbFechaCorte.ValordelControl = ConteoActual.FechaCorteINV
        ' Categorias holds comma-separated integer ids. For example, "3,7,12" becomes the list
        ' {3,7,12}, which is set as the selection. Each piece must be numeric for Convert.ToInt32.
        ' A blank value leaves the current selection untouched.
        If Not String.IsNullOrWhiteSpace(ConteoActual.Categorias) Then
            Dim categorias = conteo.Categorias.Split(","c)
            Dim CategoriasRecargo As List(Of Integer) = New List(Of Integer)
            For Each categoria In categorias
                CategoriasRecargo.Add(System.Convert.ToInt32(categoria))
            Next
            CbxCategorias.EditValue = CategoriasRecargo
        End If
    End Sub

    ''' <summary>
    ''' The selected row object itself becomes ConteoActual, so GetConteo later writes the edited
    ''' values into that same object.
    ''' </summary>
    Private Sub GridConteos_SeleccionaItem(sender As Object, e As EventArgs)
        Dim conteo As ConteoNew = CType(gridConteos.ItemSeleccionado, ConteoNew)
        If Not IsNothing(conteo) Then
            ConteoActual = conteo
            SetConteo(ConteoActual)
            ' A selected row is a stored count, so balance generation and deletion become
            ' available.
            BtnGenerarSaldos.IsEnabled = True
            btnEliminar.IsEnabled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter on the date moves focus to the save button asynchronously, after the key event
    ''' finishes.
    ''' </summary>
    Private Sub TxbFechaCorte_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Return Then
            Helpers.EnfocarControlAsync(btnGuardar)
        End If
    End Sub

    ''' <summary>
    ''' Writes the editors into ConteoActual and resets both status flags to False before every
    ''' save.
    ''' </summary>
    Private Function GetConteo() As ConteoNew
        ConteoActual.Oficina = txbOficina.ValordelControl
        ConteoActual.Bodega = txbBodega.ValordelControl
        ConteoActual.NombreConteo = txbNombre.ValordelControl
        ConteoActual.FechaCorteINV = txbFechaCorte.ValordelControl
        ConteoActual.Contabilizado = False
        ConteoActual.Terminado = False
        ' No category selected means all of them. The editor selects every item so the loop below
        ' always has values.
        If IsNothing(CbxCategorias.EditValue) Then
            CbxCategorias.SelectAllItems()
        End If
        ' Builds the comma list. For example, {3,7} becomes "3,7," and the trim then removes the
        ' trailing comma to give "3,7".
        Dim categorias As String = ""
        For Each categoria In CbxCategorias.EditValue
            categorias += categoria.ToString + ","
        Next
        categorias = categorias.Trim(","c)
        ConteoActual.Categorias = categorias
        Return ConteoActual
    End Function

    Private Sub BtnGenerarSaldos_Click(sender As Object, e As RoutedEventArgs)
        GenerarSaldosConteo()
    End Sub

    ''' <summary>
    ''' Checks office, warehouse and name, marking every empty editor rather than stopping at the
    ''' first one. Nothing is sent while any of them is marked.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Dim TieneErrores As Boolean
        Dim CodigoOficina As String = Me.txbOficina.ValordelControl
        Dim CodigoBodega As String = Me.txbBodega.ValordelControl
        Dim Nombre = Me.txbNombre.ValordelControl
        Dim fechaCorte As Date = Me.txbFechaCorte.ValordelControl
        If String.IsNullOrWhiteSpace(CodigoOficina) Then
            txbOficina.TieneErrorControl = True
            TieneErrores = True
        End If
        If String.IsNullOrWhiteSpace(CodigoBodega) Then
            txbBodega.TieneErrorControl = True
            TieneErrores = True
        End If
        If String.IsNullOrWhiteSpace(Nombre) Then
            txbNombre.TieneErrorControl = True
            TieneErrores = True
        End If
        If TieneErrores Then
            Exit Sub
        End If
        Dim conteo = GetConteo()

        'mostrar Pantalla de cargando
        PeldenixCargando.SetCargando(Me, "Guardando...")
        ' The API call runs on a pool thread so the loading overlay stays responsive. Code after
        ' Await continues on the UI thread, which the control updates need. Item1 carries the call
        ' status.
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GuardarConteo(conteo))
        PeldenixCargando.RemoveCargando(Me)
        If respuesta.Item1.Resultado = ApiEstado.Ok Then
            ' On success the form is reset and the grid reloaded directly. Other observers get
            ' ActualizarConteos, an event that UpdateFromObservable here does not handle.
            Limpiar()
            Await CargarListaConteos()
            Observable.Notify(TiposEventosObservables.ActualizarConteos)
            AlbeNor.PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
        Else
            AlbeNor.PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Only stored counts can be deleted, and only after a Yes confirmation.
    ''' </summary>
    Private Async Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)
        If ConteoActual.IdConteo > 0 Then
            Dim seguro = AlbeNor.PeldenixMensaje.Mostrar("Esta Seguro que desea eliminar el Conteo", "", MessageBoxButton.YesNo)
            If seguro = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Guardando Datos...")
                Dim respuesta = Await Task.Run(Function() ApiFacturacion.EliminarConteo(ConteoActual.IdConteo))
                PeldenixCargando.RemoveCargando(Me)
                If respuesta.Item1.Resultado = ApiEstado.Ok Then
                    Limpiar()
                    Await CargarListaConteos()
                    Observable.Notify(TiposEventosObservables.ActualizarConteos)

                Else
                    ' On failure the error detail is shown and the form is still reset, dropping
                    ' the selection.
                    AlbeNor.PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error")
                    Limpiar()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter with no category selected opens the list. Otherwise it moves on to the name.
    ''' </summary>
    Private Sub CbxCategorias_KeyDown(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            If IsNothing(CbxCategorias.EditValue) Then
                CbxCategorias.ShowPopup()
            Else
                txbNombre.Enfocar()
            End If
        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Async Sub started from the button click, so the click handler does not wait for it. The
    ''' whole ConteoActual is sent, and this response is a single status, not a tuple. It only runs
    ''' for a stored count, and the form is reset after success.
    ''' </summary>
    Private Async Sub GenerarSaldosConteo()
        If ConteoActual.IdConteo > 0 Then
            PeldenixCargando.SetCargando(Me, "Generando Saldos del Conteo...")
            Dim respuesta = Await Task.Run(Function() ApiFacturacion.GenerarSaldosConteos(ConteoActual))
            PeldenixCargando.RemoveCargando(Me)
            If respuesta.Resultado = ApiEstado.Ok Then
                AlbeNor.PeldenixMensaje.Mostrar("Saldos Generados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
                Limpiar()
            Else
                AlbeNor.PeldenixMensaje.Mostrar(respuesta.DetalleTexto, "Error al Generar los Saldos del Conteo", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Order matters here. Warehouses must be loaded before FiltrarBodegas reads ListadoBodegas,
    ''' and the observer is attached only after all lists are loaded, so notifications cannot arrive
    ''' midway through the initial load.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()
            CrearGrillaConteos()
            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            Await CargarOficinas()
            PeldenixCargando.SetText("Cargando Bodegas...", Me)
            Await CargarBodegas()
            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
            FiltrarBodegas(txbOficina.ValordelControl)
            PeldenixCargando.SetText("Cargando Categorias...", Me)
            Await CargarCategorias()
            PeldenixCargando.SetText("Cargando Listas de Conteos...", Me)
            Await CargarListaConteos()
            PeldenixCargando.RemoveCargando(Me)
            Observable.Attach(Me)

            txbBodega.Enfocar()
            txbFechaCorte.ValordelControl = Parametros.FechaTrabajo
            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Reloads only the list named by the event and ignores any other event type. After a warehouse
    ''' reload the current office is filtered again, which clears the chosen warehouse.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCategorias
                Await CargarCategorias()
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
            Case TiposEventosObservables.ActualizarBodegas
                Await CargarBodegas()
                If Not String.IsNullOrWhiteSpace(Me.txbOficina.ValordelControl) Then
                    FiltrarBodegas(txbOficina.ValordelControl)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Returns True whether or not the call succeeded. A failure only shows a message and leaves
    ''' the earlier office list in place.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        'Cargar las Oficinas
        Dim respuesta = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, False))
        If respuesta.Item1.Resultado = ApiEstado.Ok Then
            Me.txbOficina.ListaDatos = respuesta.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same pattern for warehouses: ListadoBodegas keeps its previous content if the call fails.
    ''' </summary>
    Private Async Function CargarBodegas() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetBodegas(0, 0, Nothing, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.Ok Then
            ListadoBodegas = respuesta.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error cargando Bodegas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Categories feed the multi-select editor that GetConteo reads and SetConteo fills.
    ''' </summary>
    Private Async Function CargarCategorias() As Task(Of Boolean)
        Dim CategoriasResponse = Await Task.Run(Function() ApiFacturacion.GetCategorias(Nothing, True))
        If CategoriasResponse.Item1.Resultado = ApiEstado.Ok Then
            CbxCategorias.ItemsSource = CategoriasResponse.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(CategoriasResponse.Item1.DetalleTexto, "Error cargando Categorias", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Loads every count into the grid. It is called after load, save and delete so the grid shows
    ''' the stored state.
    ''' </summary>
    Private Async Function CargarListaConteos() As Task(Of Boolean)
        Dim Response = Await Task.Run(Function() ApiFacturacion.GetConteos(0))
        If Response.Item1.Resultado = ApiEstado.Ok Then
            gridConteos.Datos = Response.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(Response.Item1.DetalleTexto, "Error Cargando Lista de Conteos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
End Class
