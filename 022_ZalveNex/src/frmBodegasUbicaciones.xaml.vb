' Runs a warehouse maintenance screen over three levels of data: bodegas, the principal locations
' of the chosen bodega, and the specific locations under the chosen principal location. Each level
' has a grid, a list field that holds what the API last returned, a "current" object that edit
' fields are read into, and Get/Set helpers that move values between that object and the controls.
' Choosing a row in one grid loads the next level through ApiFacturacion, and each save or delete
' reloads its level from the API. Loading is guarded by cargoForm so that setup, lookup loading
' and observer registration happen once. Saved or deleted bodegas are announced to other screens
' through VelraRo.Observable.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Bars
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports ZalvaBex
Imports ElreNor
Imports MelnoLia
Imports AlbeNor

''' <summary>
''' Hosts the screen and implements IObserver so that changes to offices or cost centres made
''' elsewhere refresh its lookups.
''' </summary>
Public Class frmBodegasUbicaciones
    Implements IObserver
    ''' <summary>
    ''' Holds the bodega being edited. It is replaced by the grid selection or by a new instance on
    ''' clear, and GetBodega writes the edit fields into it before saving.
    ''' </summary>
    Private BodegaActual As New Bodegas
    Private UbicacionPrincipalActual As New BodegaUbicacion
    Private UbicacionEspecificaActual As New BodegaUbicacionEspecifica

    ''' <summary>
    ''' Starts as True and is copied into btnAgregar's enabled state by ValidarTransacciones at the
    ''' end of loading.
    ''' </summary>
    <PermisoSistema(3038)>
    Private PuedeGuardar As Boolean = True

    ''' <summary>
    ''' Checked only when saving a bodega whose Codigo is above zero; creating a new bodega does not
    ''' consult it.
    ''' </summary>
    <PermisoSistema(3039)>
    Private PuedeModificar As Boolean = True

    ''' <summary>
    ''' Becomes True only at the end of the first Loaded run. It stops a second Loaded from
    ''' repeating setup and makes GridBodegas_EnfocaItem ignore focus changes raised while the grid
    ''' is first filled.
    ''' </summary>
    Private cargoForm As Boolean
    Private ListaBodegas As New List(Of Bodegas)
    Private ListaBodegaUbicacion As New List(Of BodegaUbicacion)
    Private ListaBodegaUbicacionEspecificas As New List(Of BodegaUbicacionEspecifica)


    ''' <summary>
    ''' Runs last in UserControl_Loaded, so the save button reflects PuedeGuardar as it stands at
    ''' that moment.
    ''' </summary>
    Private Sub ValidarTransacciones()
        btnAgregar.IsEnabled = PuedeGuardar
    End Sub

    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnAgregar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Agregar_32x32.png", UriKind.Relative))
        ImgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each ColumnaGrilla binds a grid column to a Bodegas property by the name in Dato. A property
    ''' rename therefore has to be matched here as text.
    ''' </summary>
    Private Sub CrearGrillaBodegasExistentes()
        Dim columnas As New ListaColumnaGrilla

        columnas.Add(New ColumnaGrilla With {
            .Dato = "Codigo",
            .Titulo = "Bodega",
            .TipoDato = TipoDatoGrilla.DecimalCondicionado,
            .AlineacionHeader = System.Windows.HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
        })

        columnas.Add(New ColumnaGrilla With {
            .Dato = "Oficina",
            .Titulo = "Oficina",
            .TipoDato = TipoDatoGrilla.DecimalCondicionado,
            .AlineacionHeader = System.Windows.HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
        })

        columnas.Add(New ColumnaGrilla With {
            .Dato = "Centrocosto",
            .Titulo = "CC",
            .TipoDato = TipoDatoGrilla.DecimalCondicionado,
            .AlineacionHeader = System.Windows.HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
        })

        columnas.Add(New ColumnaGrilla With {
            .Dato = "Nombre",
            .Titulo = "Nombre Bodega",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = System.Windows.HorizontalAlignment.Center,
            .AutoAncho = True
        })

        columnas.Add(New ColumnaGrilla With {
            .Dato = "Direccion",
            .Titulo = "Dirección Bodega",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = System.Windows.HorizontalAlignment.Center,
            .AutoAncho = True
        })

        columnas.Add(New ColumnaGrilla With {
            .Dato = "Estado",
            .Titulo = "Estado",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = System.Windows.HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
        })

        gridBodegas.Columnas = columnas
    End Sub

    ''' <summary>
    ''' Shows Secuencial, the key that specific locations and the delete call use, beside the
    ''' editable description.
    ''' </summary>
    Private Sub CrearGrillaUbicacionPrincipal()
        Dim columnas As New ListaColumnaGrilla

        columnas.Add(New ColumnaGrilla With {
            .Dato = "Secuencial",
            .Titulo = "Secuencial",
            .TipoDato = TipoDatoGrilla.DecimalCondicionado,
            .AlineacionHeader = System.Windows.HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
        })

        columnas.Add(New ColumnaGrilla With {
            .Dato = "Descripcion",
            .Titulo = "Descripción",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = System.Windows.HorizontalAlignment.Center,
            .AutoAncho = True
        })

        gridUbicacionPrincipal.Columnas = columnas
    End Sub

    ''' <summary>
    ''' Codigo is shown as text because TxbCodigoUbicacionEsp_SaleControl matches on it and the
    ''' delete call identifies a row by SecUbicacion plus Codigo.
    ''' </summary>
    Private Sub CrearGrillaUbicacionEspecifica()
        Dim columnas As New ListaColumnaGrilla

        columnas.Add(New ColumnaGrilla With {
            .Dato = "Codigo",
            .Titulo = "Codigo",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = System.Windows.HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
        })

        columnas.Add(New ColumnaGrilla With {
            .Dato = "Descripcion",
            .Titulo = "Descripción",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = System.Windows.HorizontalAlignment.Center,
            .AutoAncho = True
        })

        columnas.Add(New ColumnaGrilla With {
            .Dato = "Vigente",
            .Titulo = "Vigente",
            .TipoDato = TipoDatoGrilla.Booleano,
            .AlineacionHeader = System.Windows.HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
        })

        gridUbicacionEspecifica.Columnas = columnas
    End Sub

    ''' <summary>
    ''' Pressing Enter in the state combo moves focus to the save button, which finishes keyboard
    ''' entry of a bodega.
    ''' </summary>
    Private Sub cbxEstado_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnAgregar)
        End If
    End Sub

    ''' <summary>
    ''' Resets all three current objects and every edit field, and empties both location grids, so
    ''' no location of the previous bodega stays visible. The state defaults to "A", the same value
    ''' set on load.
    ''' </summary>
    Private Sub LimpiarFormulario()
        BodegaActual = New Bodegas
        UbicacionPrincipalActual = New BodegaUbicacion
        UbicacionEspecificaActual = New BodegaUbicacionEspecifica
        ' TieneErrorControl is cleared alongside the value because BtnAgregar_Click sets it on
        ' these two fields when they are left blank.
        txbOficina.ValordelControl = Nothing
        txbOficina.TieneErrorControl = False
        txbCentroCosto.ValordelControl = Nothing
        txbCentroCosto.TieneErrorControl = False
        txbNombre.ValordelControl = Nothing
        txbDireccion.ValordelControl = Nothing
        cbxEstado.ValordelControl = "A"
        gridUbicacionPrincipal.Datos = Nothing
        gridUbicacionEspecifica.Datos = Nothing
        btnEliminar.IsEnabled = False
        LimpiarUbicacionPrincipal()
        LimpiarUbicacionEspecifica()
    End Sub

    ''' <summary>
    ''' Clears only the specific-location edit fields and disables its delete button.
    ''' UbicacionEspecificaActual is left unchanged.
    ''' </summary>
    Private Sub LimpiarUbicacionEspecifica()
        txbCodigoUbicacionEsp.ValordelControl = Nothing
        txbDescripcionEspecifica.ValordelControl = Nothing
        chbVigente.IsChecked = False
        btnEliminarEspecifica.IsEnabled = False
    End Sub

    ''' <summary>
    ''' Clears the description and disables the delete button. UbicacionPrincipalActual is not
    ''' touched.
    ''' </summary>
    Private Sub LimpiarUbicacionPrincipal()
        txbDescripcionPrincipal.ValordelControl = Nothing
        btnEliminarPricipal.IsEnabled = False
    End Sub

    ''' <summary>
    ''' Copies a bodega into the edit fields and enables deletion. It does not load locations;
    ''' GridBodegas_EnfocaItem does that.
    ''' </summary>
    Private Sub SetBodega(bodega As Bodegas)
        txbOficina.ValordelControl = bodega.Oficina
        txbCentroCosto.ValordelControl = bodega.Centrocosto
        txbNombre.ValordelControl = bodega.Nombre
        txbDireccion.ValordelControl = bodega.Direccion
        cbxEstado.ValordelControl = bodega.Estado
        btnEliminar.IsEnabled = True
    End Sub

    ''' <summary>
    ''' Makes the selected grid row the current bodega, so a later save with its positive Codigo
    ''' takes the modify path.
    ''' </summary>
    Private Sub gridBodegas_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridBodegas.ItemSeleccionado) Then
            BodegaActual = gridBodegas.ItemSeleccionado
            SetBodega(BodegaActual)
        End If
    End Sub

    ''' <summary>
    ''' Loads the selected principal location for editing. Because UbicacionPrincipalActual now
    ''' points at that row, the next save through GetUbicacionPrincipal is built on it.
    ''' </summary>
    Private Sub GridUbicacionPrincipal_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridUbicacionPrincipal.ItemSeleccionado) Then
            UbicacionPrincipalActual = gridUbicacionPrincipal.ItemSeleccionado
            txbDescripcionPrincipal.ValordelControl = UbicacionPrincipalActual.Descripcion
            btnEliminarPricipal.IsEnabled = True
        End If
    End Sub

    ''' <summary>
    ''' Clears the specific-location fields whenever focus moves in that grid. A selection handler
    ''' fills them again only when a row is actually selected.
    ''' </summary>
    Private Sub gridUbicacionEspecifica_EnfocaItem(sender As Object, e As EventArgs)
        LimpiarUbicacionEspecifica()
    End Sub

    ''' <summary>
    ''' Also makes the given row the current specific location, so a later save is built on it. The
    ''' delete button is left in whatever state it was.
    ''' </summary>
    Private Sub SetUbicacionEspecifica(ubicacion As BodegaUbicacionEspecifica)
        UbicacionEspecificaActual = ubicacion
        txbCodigoUbicacionEsp.ValordelControl = UbicacionEspecificaActual.Codigo
        txbDescripcionEspecifica.ValordelControl = UbicacionEspecificaActual.Descripcion
        chbVigente.IsChecked = UbicacionEspecificaActual.Vigente
    End Sub

    Private Sub GridUbicacionEspecifica_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridUbicacionEspecifica.ItemSeleccionado) Then
            UbicacionEspecificaActual = gridUbicacionEspecifica.ItemSeleccionado
            SetUbicacionEspecifica(UbicacionEspecificaActual)
            btnEliminarEspecifica.IsEnabled = True
        End If
    End Sub

    ''' <summary>
    ''' Lets the user reach an existing specific location by typing its code. Leaving the field with
    ''' a code that matches a row loads that row's description and Vigente flag, so the next save is
    ''' built on that row.
    ''' </summary>
    Private Sub TxbCodigoUbicacionEsp_SaleControl(sender As Object, e As EventArgs)
        Dim codigo As Object = txbCodigoUbicacionEsp.ValordelControl
        Try
            ' First throws when nothing matches, and also when the list is empty; the catch
            ' handles both cases.
            Dim ubicacionEspecifica As BodegaUbicacionEspecifica = ListaBodegaUbicacionEspecificas.First(Function(t As BodegaUbicacionEspecifica) t.Codigo = codigo)
            UbicacionEspecificaActual = ubicacionEspecifica
            SetUbicacionEspecifica(UbicacionEspecificaActual)
        Catch ex As Exception
            txbCodigoUbicacionEsp.ValordelControl = codigo
        End Try
    End Sub

    ''' <summary>
    ''' Stamps the current bodega's Codigo on the location, so the location is saved under whichever
    ''' bodega is current at the moment of the click.
    ''' </summary>
    Private Function GetUbicacionPrincipal() As BodegaUbicacion
        UbicacionPrincipalActual.Bodega = BodegaActual.Codigo
        UbicacionPrincipalActual.Descripcion = txbDescripcionPrincipal.ValordelControl
        Return UbicacionPrincipalActual
    End Function

    ''' <summary>
    ''' Requires a selected principal location. The row's Secuencial is read late-bound and becomes
    ''' SecUbicacion, which links the specific location to its parent.
    ''' </summary>
    Private Function GetUbicacionEspecifica() As BodegaUbicacionEspecifica
        Dim ubicacionSeleccionada = gridUbicacionPrincipal.ItemSeleccionado()
        UbicacionEspecificaActual.SecUbicacion = ubicacionSeleccionada.Secuencial
        UbicacionEspecificaActual.Codigo = txbCodigoUbicacionEsp.ValordelControl
        UbicacionEspecificaActual.Descripcion = txbDescripcionEspecifica.ValordelControl
        ' IsChecked is a nullable Boolean; with the check box cleared by
        ' LimpiarUbicacionEspecifica it is False.
        UbicacionEspecificaActual.Vigente = chbVigente.IsChecked
        Return UbicacionEspecificaActual
    End Function

    ''' <summary>
    ''' Writes the edit fields into the current bodega and returns that same object. Codigo is not
    ''' touched, so it stays above zero only if the bodega came from the grid.
    ''' </summary>
    Private Function GetBodega() As Bodegas
        BodegaActual.Oficina = txbOficina.ValordelControl
        BodegaActual.Centrocosto = txbCentroCosto.ValordelControl
        BodegaActual.Nombre = txbNombre.ValordelControl
        BodegaActual.Direccion = txbDireccion.ValordelControl
        BodegaActual.Estado = cbxEstado.ValordelControl
        Return BodegaActual
    End Function

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    ''' <summary>
    ''' Deletes the selected principal location through the API. The local list and the grid change
    ''' only after the API reports OK; on failure the error text is shown and everything is left as
    ''' it was.
    ''' </summary>
    Private Sub QuitarUbicacionPrincipal()
        If Not IsNothing(UbicacionPrincipalActual) AndAlso Not IsNothing(gridUbicacionPrincipal.ItemSeleccionado) Then
            Dim ubicacionPrincipal As BodegaUbicacion = gridUbicacionPrincipal.ItemSeleccionado()
            ' Called directly on the calling thread. The deletion key is the row's Secuencial.
            Dim result = ApiFacturacion.EliminarBodegaUbicaciones(ubicacionPrincipal.Secuencial)
            If result.Item1.Resultado <> ApiEstado.OK Then
                PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error")
                Exit Sub
            End If
            ListaBodegaUbicacion.Remove(ubicacionPrincipal)
            ' The grid is given Nothing before the same list instance, so it sees a change of
            ' value and redraws without the removed row.
            gridUbicacionPrincipal.Datos = Nothing
            gridUbicacionPrincipal.Datos = ListaBodegaUbicacion
            txbDescripcionPrincipal.ValordelControl = ""
            UbicacionPrincipalActual = New BodegaUbicacion
            btnEliminarPricipal.IsEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected specific location, keyed by SecUbicacion and Codigo. The list and grid
    ''' are updated only after an OK result, using the same Nothing-then-list reassignment.
    ''' </summary>
    Private Sub QuitarUbicacionEspecifica()
        If Not IsNothing(UbicacionEspecificaActual) AndAlso Not IsNothing(gridUbicacionEspecifica.ItemSeleccionado) Then
            Dim ubicacionEspecifica As BodegaUbicacionEspecifica = gridUbicacionEspecifica.ItemSeleccionado()
            Dim result = ApiFacturacion.EliminarBodegaUbicacionesEspecificas(ubicacionEspecifica.SecUbicacion, ubicacionEspecifica.Codigo)
            If result.Item1.Resultado <> ApiEstado.OK Then
                PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error")
                Exit Sub
            End If
            ListaBodegaUbicacionEspecificas.Remove(ubicacionEspecifica)
            gridUbicacionEspecifica.Datos = Nothing
            gridUbicacionEspecifica.Datos = ListaBodegaUbicacionEspecificas
        End If
    End Sub

    Private Sub MenuQuitarPrincipal_ItemClick(sender As Object, e As ItemClickEventArgs)
        QuitarUbicacionPrincipal()
    End Sub

    Private Sub MenuQuitarEspecifica_ItemClick(sender As Object, e As ItemClickEventArgs)
        QuitarUbicacionEspecifica()
    End Sub

    ''' <summary>
    ''' Pressing the Delete key in either location grid goes through the same removal routine as the
    ''' context menu and the buttons.
    ''' </summary>
    Private Sub GridUbicacionPrincipal_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Delete Then
            QuitarUbicacionPrincipal()
        End If
    End Sub

    Private Sub GridUbicacionEspecifica_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Delete Then
            QuitarUbicacionEspecifica()
        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        Call PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub btnEliminarPricipal_Click(sender As Object, e As RoutedEventArgs)
        QuitarUbicacionPrincipal()
    End Sub

    ''' <summary>
    ''' The edit fields, current object and delete button are reset after the removal attempt,
    ''' whether or not the API accepted it.
    ''' </summary>
    Private Sub btnEliminarEspecifica_Click(sender As Object, e As RoutedEventArgs)
        QuitarUbicacionEspecifica()
        txbCodigoUbicacionEsp.ValordelControl = ""
        txbDescripcionEspecifica.ValordelControl = ""
        UbicacionEspecificaActual = New BodegaUbicacionEspecifica
        btnEliminarEspecifica.IsEnabled = False
    End Sub

    ''' <summary>
    ''' Runs the lookup on a worker thread and assigns the result on the UI thread after the await.
    ''' It returns True on every path, so callers await it only to keep the loading steps in order.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, False))
        If resultado.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = resultado.Item2
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(),
                                 "Error Consultando Oficinas",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarCentroCosto() As Task(Of Boolean)
        ' Fills the cost-centre lookup the same way. It is reused by UpdateFromObservable when
        ' cost centres change elsewhere.
        Dim resultado = Await Task.Run(Function() ApiContabilidad.GetCentroCosto(0, Nothing))
        If resultado.Item1.Resultado = ApiEstado.OK Then
            txbCentroCosto.ListaDatos = resultado.Item2
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto,
                                 "Error cargando centros de costo",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Replaces ListaBodegas with the API result. Adding principal locations is allowed only when
    ''' at least one bodega exists. On an API error the previous list and grid contents stay in
    ''' place.
    ''' </summary>
    Private Async Function CargarBodegas() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() ApiFacturacion.GetBodegas(0, 0, Nothing, Nothing))
        If resultado.Item1.Resultado = ApiEstado.OK Then
            ListaBodegas = resultado.Item2
            If ListaBodegas.Count > 0 Then
                gridBodegas.Datos = ListaBodegas
                btnAgregarPrincipal.IsEnabled = True
            Else
                gridBodegas.Datos = Nothing
                btnAgregarPrincipal.IsEnabled = False
            End If
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto,
                                 "Error cargando Bodegas",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Loads the principal locations of one bodega. An empty result also clears the specific grid,
    ''' because no parent row is left to select, and it disables adding specific locations.
    ''' </summary>
    Private Async Function CargarUbicacionesPrincipales(codBodega As Integer) As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() ApiFacturacion.GetBodegaUbicaciones(0, codBodega, False))
        If resultado.Item1.Resultado = ApiEstado.OK Then
            ListaBodegaUbicacion = resultado.Item2
            If ListaBodegaUbicacion.Count > 0 Then
                gridUbicacionPrincipal.Datos = ListaBodegaUbicacion
                btnAgregarEspecifica.IsEnabled = True
            Else
                gridUbicacionPrincipal.Datos = Nothing
                gridUbicacionEspecifica.Datos = Nothing
                btnAgregarEspecifica.IsEnabled = False
            End If
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto,
                                 "Error cargando Ubicaciones de Bodegas",
                                  MessageBoxButton.OK,
                                  MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Called with the Secuencial of the chosen principal location. An empty result clears the
    ''' grid, while ListaBodegaUbicacionEspecificas still takes the empty list, so code lookups then
    ''' find nothing.
    ''' </summary>
    Private Async Function CargarUbicacionesEspecificas(codUbicacionEsp As Integer) As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() ApiFacturacion.GetBodegaUbicacionesEspecificas(codUbicacionEsp))
        If resultado.Item1.Resultado = ApiEstado.OK Then
            ListaBodegaUbicacionEspecificas = resultado.Item2
            If ListaBodegaUbicacionEspecificas.Count > 0 Then
                gridUbicacionEspecifica.Datos = ListaBodegaUbicacionEspecificas
            Else
                gridUbicacionEspecifica.Datos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto,
                            "Error cargando Ubicaciones Especificas",
                             MessageBoxButton.OK,
                             MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Moving focus to a bodega row clears the whole form, selects that bodega and loads its
    ''' principal locations. It does nothing until cargoForm is True.
    ''' </summary>
    Private Async Sub GridBodegas_EnfocaItem(sender As Object, e As EventArgs)
        If Me.cargoForm Then
            If Not IsNothing(gridBodegas.ItemSeleccionado) Then
                ' Must run before BodegaActual is assigned, because LimpiarFormulario replaces
                ' BodegaActual with a new instance.
                LimpiarFormulario()
                BodegaActual = gridBodegas.ItemSeleccionado
                SetBodega(BodegaActual)
                Await CargarUbicacionesPrincipales(BodegaActual.Codigo)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moving to a principal location clears the specific fields and loads that location's specific
    ''' locations, keyed by its Secuencial.
    ''' </summary>
    Private Async Sub GridUbicacionPrincipal_EnfocaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridUbicacionPrincipal.ItemSeleccionado) Then
            LimpiarUbicacionEspecifica()
            Dim ubicacion As BodegaUbicacion = gridUbicacionPrincipal.ItemSeleccionado
            Await CargarUbicacionesEspecificas(ubicacion.Secuencial)
        End If
    End Sub

    Private Async Sub BtnAgregarPrincipal_Click(sender As Object, e As RoutedEventArgs)
        ' A location can only be added under a bodega whose Codigo is above zero; otherwise the
        ' click does nothing and shows no message.
        If BodegaActual.Codigo <= 0 Then
            Exit Sub
        End If
        Dim ubicacion As BodegaUbicacion = GetUbicacionPrincipal()
        PeldenixCargando.SetCargando(Me, "Guardando...")
        ' The save runs on a worker thread between SetCargando and RemoveCargando, so the overlay
        ' stays up only for the API call.
        Dim result = Await Task.Run(Function() ApiFacturacion.GuardarBodegaUbicaciones(ubicacion))
        PeldenixCargando.RemoveCargando(Me)
        ' On success only the description field is cleared. The list is then reloaded for the same
        ' bodega and focus returns to the description for the next entry.
        If result.Item1.Resultado = ApiEstado.OK Then
            LimpiarUbicacionPrincipal()
            Await CargarUbicacionesPrincipales(BodegaActual.Codigo)
            txbDescripcionPrincipal.Enfocar()
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto(),
                                 "Error al guardar",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Needs a selected principal location, because GetUbicacionEspecifica reads its Secuencial.
    ''' Without one the click does nothing.
    ''' </summary>
    Private Async Sub BtnAgregarEspecifica_Click(sender As Object, e As RoutedEventArgs)
        If IsNothing(gridUbicacionPrincipal.ItemSeleccionado) Then
            Exit Sub
        End If
        Dim ubicacion As BodegaUbicacionEspecifica = GetUbicacionEspecifica()
        PeldenixCargando.SetCargando(Me, "Guardando...")
        Dim result = Await Task.Run(Function() ApiFacturacion.GuardarBodegaUbicacionesEspecificas(ubicacion))
        PeldenixCargando.RemoveCargando(Me)
        If result.Item1.Resultado = ApiEstado.OK Then
            LimpiarUbicacionEspecifica()
            ' The parent is read again after the save so the reload uses the row that is still
            ' selected, for example Secuencial 7 reloads the children of location 7.
            Dim ubicacionSeleccionada = gridUbicacionPrincipal.ItemSeleccionado
            Await CargarUbicacionesEspecificas(ubicacionSeleccionada.Secuencial)
            txbCodigoUbicacionEsp.Enfocar()
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto(),
                                 "Error al guardar",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Validates, checks permission, saves and then reloads bodegas. Office and cost centre are
    ''' required: each blank one is flagged with an error, and both are checked before returning, so
    ''' both errors show together.
    ''' </summary>
    Private Async Sub BtnAgregar_Click(sender As Object, e As RoutedEventArgs)
        Dim infoIncompleta As Boolean = False
        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            txbOficina.TieneErrorControl = True
            infoIncompleta = True
        End If

        If String.IsNullOrWhiteSpace(txbCentroCosto.ValordelControl) Then
            txbCentroCosto.TieneErrorControl = True
            infoIncompleta = True
        End If

        If infoIncompleta Then
            Exit Sub
        End If

        Dim bodega As Bodegas = GetBodega()
        ' A Codigo above zero marks an existing bodega, so saving it is a modification and needs
        ' PuedeModificar. A bodega with Codigo 0 is saved as new without that check.
        If bodega.Codigo > 0 Then
            If Not PuedeModificar Then
                PeldenixMensaje.Mostrar("Transaccion no autorizada (3039) no se puede modificar la Bodega.",
                                     "Error",
                                      MessageBoxButton.OK,
                                      MessageBoxImage.Error)
                Exit Sub
            End If
        End If

        PeldenixCargando.SetCargando(Me, "Guardando...")

        Dim result = Await Task.Run(Function() ApiFacturacion.GuardarBodega(bodega))

        PeldenixCargando.RemoveCargando(Me)
        If result.Item1.Resultado = ApiEstado.OK Then
            LimpiarFormulario()
            ' The shared ApiFacturacion.ListaBodegas is replaced with an empty list before this
            ' screen reloads its own grid from the API.
            ApiFacturacion.ListaBodegas = New List(Of Bodegas)
            Await CargarBodegas()
            ' This form attaches itself as an observer but has no case for ActualizarBodegas, so
            ' its own notification does not make it reload twice.
            VelraRo.Observable.Notify(TiposEventosObservables.ActualizarBodegas)
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
            txbNombre.Enfocar()
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto(),
                                 "Error al guardar",
                                  MessageBoxButton.OK,
                                  MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then deletes the current bodega by Codigo. It acts only when that
    ''' Codigo is above zero, so a cleared form cannot reach the API.
    ''' </summary>
    Private Async Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)
        If BodegaActual.Codigo > 0 Then
            If PeldenixMensaje.Mostrar("Esta Seguro que desea eliminar la Bodega", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Guardando Datos...")
                ' Called directly rather than through Task.Run, so the overlay set just before it
                ' surrounds a call on the UI thread.
                Dim result = ApiFacturacion.EliminarBodega(BodegaActual.Codigo)
                PeldenixCargando.RemoveCargando(Me)
                If result.Item1.Resultado = ApiEstado.OK Then
                    LimpiarFormulario()
                    btnEliminar.IsEnabled = False
                    Await CargarBodegas()
                    VelraRo.Observable.Notify(TiposEventosObservables.ActualizarBodegas)
                Else
                    ' On failure the error is shown and the form is still cleared, so the user
                    ' must reselect the bodega before retrying.
                    PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error")
                    LimpiarFormulario()
                    btnEliminar.IsEnabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fetches bodegas again for the report instead of using ListaBodegas, passing True where the
    ''' grid load passes Nothing. The overlay is removed on both the error path and the success
    ''' path.
    ''' </summary>
    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        Dim lista As List(Of Bodegas)
        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        Dim result = ApiFacturacion.GetBodegas(0, 0, Nothing, True)
        If result.Item1.Resultado <> ApiEstado.OK Then
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto,
                                 "Error cargando Bodegas",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Error)
            Exit Sub
        End If
        lista = result.Item2

        ' The report is built on a worker thread and previewed after the overlay is removed.
        Dim rpt As DevExpress.XtraReports.UI.XtraReport = Await Task.Run(Function() ReportControllerFacturacion.GetRptBodegas(lista, Parametros.GetReportSesion))

        PeldenixCargando.RemoveCargando(Me)

        PeldenixRptVisualizar.PrevisualizarReporte(rpt, Nothing, True)
    End Sub

    ''' <summary>
    ''' Performs one-time setup. The grids are given their columns before the loaders assign Datos
    ''' and ListaDatos, and the three lookups are loaded one after another under a single overlay
    ''' whose text is updated between steps.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm = False Then

            Me.CargarImagenesFormulario()
            CrearGrillaBodegasExistentes()
            CrearGrillaUbicacionPrincipal()
            CrearGrillaUbicacionEspecifica()

            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            Await CargarOficinas()

            PeldenixCargando.SetText("Cargando Centros de Costo...", Me)
            Await CargarCentroCosto()

            PeldenixCargando.SetText("Cargando Bodegas...", Me)
            Await CargarBodegas()

            PeldenixCargando.RemoveCargando(Me)

            'Cargamos un menu de Quitar ubicacion
            Dim btnQuitarUbicacionPrinc As New BarButtonItem()
            btnQuitarUbicacionPrinc.Content = "Quitar Ubicacion"
            btnQuitarUbicacionPrinc.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))

            AddHandler btnQuitarUbicacionPrinc.ItemClick, AddressOf MenuQuitarPrincipal_ItemClick

            gridUbicacionPrincipal.AccionesMenu.Add(btnQuitarUbicacionPrinc)

            'Cargamos un menu de Quitar ubicacion
            Dim btnQuitarUbicacionEspecifica As New BarButtonItem()
            btnQuitarUbicacionEspecifica.Content = "Quitar Ubicacion Especifica"
            btnQuitarUbicacionEspecifica.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))

            AddHandler btnQuitarUbicacionEspecifica.ItemClick, AddressOf MenuQuitarEspecifica_ItemClick

            gridUbicacionEspecifica.AccionesMenu.Add(btnQuitarUbicacionEspecifica)

            ' Registered inside the cargoForm guard, so the screen is attached to the observable
            ' only once even if Loaded fires again.
            Observable.Attach(Me)

            cbxEstado.SelectedValue = "A"
            txbNombre.Enfocar()
            Me.ValidarTransacciones()

            ' Set last, so the focus events raised while CargarBodegas filled gridBodegas did not
            ' trigger location loading.
            Me.cargoForm = True
        End If
    End Sub


    ''' <summary>
    ''' Reloads only the lookup whose source changed elsewhere: cost centres or offices. Every other
    ''' event type falls through the empty Case Else.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCentrosCosto
                Await CargarCentroCosto()
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
            Case Else
        End Select
    End Sub
End Class
