' A WPF user control for maintaining two kinds of records: cargos (job positions) and areas. Each
' kind has its own tab, grid and form fields. One set of Save, Delete and Clear buttons serves
' both tabs: tab index 0 means cargos and any other index means areas. Picking a grid row copies
' that record into the form and into CargoActual or AreaActual. On save, the Get functions write
' the field values back into that same object, so it keeps its Id. Every API call runs on a
' background thread. A successful save or delete clears the form and reloads the list, and a save
' also notifies the other observers.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports VelraRo

Public Class frmCargoAreaCrear
    Implements IObserver
    ''' <summary>
    ''' Cargo being edited. SetCargo replaces it with the selected grid item and LimpiarCargo
    ''' replaces it with a new instance. EliminarCargo deletes it only when its Id is above zero.
    ''' </summary>
    Private CargoActual As New BelneLio.Cargo
    ''' <summary>
    ''' Area being edited, with the same lifecycle as CargoActual: set by SetArea, reset by
    ''' LimpiarArea, and deleted by EliminarArea only when its Id is above zero.
    ''' </summary>
    Private AreaActual As New BelneLio.Area
    ''' <summary>
    ''' Replaced as a whole on each successful load in CargarCargos, and bound directly to the cargo
    ''' grid.
    ''' </summary>
    Private ListaCargos As New List(Of BelneLio.Cargo)
    ''' <summary>
    ''' Replaced on each successful load in CargarAreas. Besides filling the area grid, it is split
    ''' into the parent-area picker and the cargo Dependencia picker.
    ''' </summary>
    Private ListaAreas As New List(Of BelneLio.Area)
    ''' <summary>
    ''' Set on the first Loaded event so setup and data loading run only once. WPF raises Loaded
    ''' again each time the control re-enters the visual tree.
    ''' </summary>
    Private CargoForm As Boolean

#Region "Funciones Formulario"

    ''' <summary>
    ''' Columns are bound by property name through NameOf, so renaming a Cargo property keeps the
    ''' grid in step. The Estado column shows the text form of Vigente rather than the Boolean.
    ''' </summary>
    Private Sub CrearGrillaCargos()
        Dim columnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = NameOf(BelneLio.Cargo.NombreCargo), .Titulo = "Cargo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = NameOf(BelneLio.Cargo.CentroCosto), .Titulo = "Centro de Costo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = NameOf(BelneLio.Cargo.TextoVigencia), .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center}
        }
        gridCargos.Columnas = columnas
    End Sub

    ''' <summary>
    ''' IdAreaPadre is shown under the title Dependencia as a number, not as the parent's name.
    ''' </summary>
    Private Sub CrearGrillAreas()
        Dim columnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = NameOf(BelneLio.Area.Id), .Titulo = "Id", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = NameOf(BelneLio.Area.Codigo), .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = NameOf(BelneLio.Area.Nombre), .Titulo = "Área", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = NameOf(BelneLio.Area.CentroCosto), .Titulo = "Centro de Costo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = NameOf(BelneLio.Area.IdAreaPadre), .Titulo = "Dependencia", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = NameOf(BelneLio.Area.TextoVigencia), .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center}
        }
        gridAreas.Columnas = columnas
    End Sub

    Private Sub CargarImagenesFormulario()
        ' Relative pack URIs resolve inside the AlbeNor assembly, so the icons must be compiled
        ' into it as resources.
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        btnGuardar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        btnLimpiar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        btnEliminar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
    End Sub

#End Region

#Region "Eventos Formulario"

    ''' <summary>
    ''' Focuses the first editable field of the newly shown tab. Save and Delete use the same index
    ''' test to decide which record type they act on.
    ''' </summary>
    Private Sub tabControl_SelectionChanged(sender As Object, e As DevExpress.Xpf.Core.TabControlSelectionChangedEventArgs)
        If tabControl.SelectedIndex = 0 Then
            txbNombreCargo.Enfocar()
        Else
            txbCodigoArea.Enfocar()
        End If
    End Sub

#Region "Obtener y Setear Datos"

    ''' <summary>
    ''' Copies the form into CargoActual and returns that same object. If the status value does not
    ''' parse as a Boolean, TryParse leaves Vigente as False.
    ''' </summary>
    Private Function GetCargo() As BelneLio.Cargo
        CargoActual.NombreCargo = txbNombreCargo.ValordelControl
        CargoActual.CentroCosto = txbCentroCostoCargo.ValordelControl
        CargoActual.Dependencia = txbDependenciaCargo.ValordelControl
        Boolean.TryParse(cbxEstadoCargo.ValordelControl, CargoActual.Vigente)
        Return CargoActual
    End Function

    ''' <summary>
    ''' When the parent picker is blank or not numeric, TryParse stores 0 in IdAreaPadre.
    ''' CargarAreas treats that value as a top-level area, because it filters on IdAreaPadre &lt;=
    ''' 0.
    ''' </summary>
    Private Function GetArea() As BelneLio.Area
        AreaActual.Codigo = txbCodigoArea.ValordelControl
        AreaActual.Nombre = txbNombreArea.ValordelControl
        AreaActual.CentroCosto = txbCentroCostoArea.ValordelControl
        Integer.TryParse(txbAreaPadre.ValordelControl, AreaActual.IdAreaPadre)
        Boolean.TryParse(cbxEstadoArea.ValordelControl, AreaActual.Vigente)
        Return AreaActual
    End Function

    ''' <summary>
    ''' Keeps a reference to the passed object rather than a copy. A later GetCargo therefore edits
    ''' that instance and sends its existing Id, which is how an existing record is saved.
    ''' </summary>
    Private Sub SetCargo(cargoAct As BelneLio.Cargo)
        txbNombreCargo.ValordelControl = cargoAct.NombreCargo
        txbCentroCostoCargo.ValordelControl = cargoAct.CentroCosto
        txbDependenciaCargo.ValordelControl = cargoAct.Dependencia
        cbxEstadoCargo.ValordelControl = cargoAct.Vigente
        CargoActual = cargoAct
    End Sub

    ''' <summary>
    ''' Fills the area form from the record and keeps the object as AreaActual. The code field is
    ''' locked afterwards by the grid selection handler, not here.
    ''' </summary>
    Private Sub SetArea(areaAct As BelneLio.Area)
        txbNombreArea.ValordelControl = areaAct.Nombre
        txbCentroCostoArea.ValordelControl = areaAct.CentroCosto
        cbxEstadoArea.ValordelControl = areaAct.Vigente

        txbCodigoArea.ValordelControl = areaAct.Codigo
        txbAreaPadre.ValordelControl = areaAct.IdAreaPadre
        AreaActual = areaAct
    End Sub

#End Region

#Region "Validaciones"

    ''' <summary>
    ''' Returns True when something is missing, so btnGuardar_Click exits on True. Every empty
    ''' required field is flagged, not just the first one. Dependencia and status are optional.
    ''' </summary>
    Private Function ValidarCargo() As Boolean
        Dim hayError As Boolean = False
        If String.IsNullOrWhiteSpace(txbNombreCargo.ValordelControl) Then
            txbNombreCargo.TieneErrorControl = True
            hayError = True
        End If
        If String.IsNullOrWhiteSpace(txbCentroCostoCargo.ValordelControl) Then
            txbCentroCostoCargo.TieneErrorControl = True
            hayError = True
        End If
        Return hayError
    End Function

    ''' <summary>
    ''' Same inverted result as ValidarCargo. Code, name and cost center are required; the parent
    ''' area is optional.
    ''' </summary>
    Private Function ValidarArea() As Boolean
        Dim hayError As Boolean = False
        If String.IsNullOrWhiteSpace(txbCodigoArea.ValordelControl) Then
            txbCodigoArea.TieneErrorControl = True
            hayError = True
        End If
        If String.IsNullOrWhiteSpace(txbNombreArea.ValordelControl) Then
            txbNombreArea.TieneErrorControl = True
            hayError = True
        End If
        If String.IsNullOrWhiteSpace(txbCentroCostoArea.ValordelControl) Then
            txbCentroCostoArea.TieneErrorControl = True
            hayError = True
        End If
        Return hayError
    End Function

#End Region

#Region "Limpiar y Eliminar"

    ''' <summary>
    ''' Resets the status to active so new cargos default to active. Focus moves only when the cargo
    ''' tab is visible, because btnLimpiar_Click clears both tabs at once.
    ''' </summary>
    Private Sub LimpiarCargo()
        CargoActual = New BelneLio.Cargo
        txbNombreCargo.ValordelControl = Nothing
        txbCentroCostoCargo.ValordelControl = Nothing
        txbDependenciaCargo.ValordelControl = Nothing
        cbxEstadoCargo.ValordelControl = True
        If tabControl.SelectedIndex = 0 Then
            txbNombreCargo.Enfocar()
        End If
    End Sub

    ''' <summary>
    ''' Unlocks the code box that gridAreas_SeleccionaItem locked, so a new area can be given a
    ''' code.
    ''' </summary>
    Private Sub LimpiarArea()
        AreaActual = New BelneLio.Area
        txbNombreArea.ValordelControl = Nothing
        txbCentroCostoArea.ValordelControl = Nothing
        txbCodigoArea.SoloLectura = False
        txbCodigoArea.ValordelControl = Nothing
        txbAreaPadre.ValordelControl = Nothing
        cbxEstadoArea.ValordelControl = True
        If tabControl.SelectedIndex = 1 Then
            txbCodigoArea.Enfocar()
        End If
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Deletes whichever record type belongs to the visible tab.
    ''' </summary>
    Private Sub btnEliminar_Click(sender As Object, e As RoutedEventArgs)
        If tabControl.SelectedIndex = 0 Then
            EliminarCargo()
        Else
            EliminarArea()
        End If
    End Sub

    ''' <summary>
    ''' A null selection, for example when the grid is cleared, leaves the form untouched. Any
    ''' exception while copying is shown to the user instead of escaping the event.
    ''' </summary>
    Private Sub gridCargos_SeleccionaItem(sender As Object, e As EventArgs)
        Try
            Dim cargoSelect As BelneLio.Cargo = gridCargos.ItemSeleccionado
            If cargoSelect IsNot Nothing Then
                SetCargo(cargoSelect)
                txbNombreCargo.Enfocar()
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Ocurrio un error: {ex.Message}", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub gridAreas_SeleccionaItem(sender As Object, e As EventArgs)
        Try
            Dim areaSelect As BelneLio.Area = gridAreas.ItemSeleccionado
            If areaSelect IsNot Nothing Then
                SetArea(areaSelect)
                ' The code of an area that is already stored is read-only while it is being
                ' edited. LimpiarArea unlocks it again.
                txbCodigoArea.SoloLectura = True
                txbNombreArea.Enfocar()
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Ocurrio un error: {ex.Message}", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub cbxEstadoArea_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            ' Pressing Enter on the last area field moves focus to Save, so the whole form can be
            ' filled in from the keyboard.
            Helpers.EnfocarControlAsync(btnGuardar)
        End If
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' The API returns a tuple: Item1 is the status and Item2 is the list. Both cost-center pickers
    ''' share one list instance. An empty list leaves the previous items in place. The function
    ''' returns True whether or not the call succeeded.
    ''' </summary>
    Private Async Function CargarCentroCosto() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ElreNor.ApiContabilidad.GetCentroCosto(0, True))
        Dim resultado = respuesta.Item1
        If resultado.Resultado = VelraRo.ApiEstado.OK Then
            Dim listaCentroCosto = respuesta.Item2
            If listaCentroCosto.Count > 0 Then
                txbCentroCostoCargo.ListaDatos = listaCentroCosto
                txbCentroCostoArea.ListaDatos = listaCentroCosto
            End If
        Else
            PeldenixMensaje.Mostrar(resultado.DetalleTexto, "Error Cargando la lista Centro de Costo", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' ListaCargos and the grid are replaced only on an OK status. After an error the previous data
    ''' stays visible.
    ''' </summary>
    Private Async Function CargarCargos() As Task
        Dim respuesta = Await Task.Run(Function() BelneLio.ApiGeneral.GetCargos(0, 0, 0, False))
        Dim resultado = respuesta.Item1
        If resultado.Resultado = VelraRo.ApiEstado.OK Then
            ListaCargos = respuesta.Item2
            gridCargos.Datos = ListaCargos
        Else
            PeldenixMensaje.Mostrar(resultado.DetalleTexto, "Error cargando Cargos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function

    Private Async Function CargarAreas() As Task
        Dim respuesta = Await Task.Run(Function() BelneLio.ApiGeneral.GetAreas(0, 0, False, Nothing))
        Dim resultado = respuesta.Item1
        If resultado.Resultado = VelraRo.ApiEstado.OK Then
            ListaAreas = respuesta.Item2
            gridAreas.Datos = ListaAreas
            ' Areas with IdAreaPadre <= 0 are offered as parents, and areas with a parent are
            ' offered as a cargo's dependency. For example, area 5 with IdAreaPadre 0 is a parent
            ' option, and an area whose IdAreaPadre is 5 is a dependency option.
            txbAreaPadre.ListaDatos = ListaAreas.Where(Function(a) a.IdAreaPadre <= 0).ToList
            txbDependenciaCargo.ListaDatos = ListaAreas.Where(Function(a) a.IdAreaPadre > 0).ToList
        Else
            PeldenixMensaje.Mostrar(resultado.DetalleTexto, "Error cargando Áreas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function

    ''' <summary>
    ''' Only new cost centers trigger a reload here. The ActualizarCargosTercero and ActualizarAreaTercero events this screen
    ''' raises are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As VelraRo.TiposEventosObservables) Implements IObserver.UpdateFromObservable
        ' This is an Async Sub, so the code that notifies does not wait for the cost-center reload
        ' to finish.
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCentrosCosto
                Await CargarCentroCosto()
        End Select
    End Sub

    ''' <summary>
    ''' Shared Save button. Validation runs first, then the loading overlay is shown only while the
    ''' API call is in progress. On failure the form keeps its values so the user can correct them.
    ''' </summary>
    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        If tabControl.SelectedIndex = 0 Then ' Cargo
            If ValidarCargo() Then Exit Sub
            ' Capturing the record in a local gives the background lambda a fixed reference.
            Dim cargo As BelneLio.Cargo = GetCargo()
            PeldenixCargando.SetCargando(Me, "Guardando Cargo...")
            Dim resultado = Await Task.Run(Function() BelneLio.ApiGeneral.GuardarCargo(cargo))
            PeldenixCargando.RemoveCargando(Me)
            If resultado.Resultado = VelraRo.ApiEstado.OK Then
                PeldenixMensaje.Mostrar("Cargo guardado correctamente", "OK", MessageBoxButton.OK, MessageBoxImage.Information)
                ' Clearing before the reload means the form is not left pointing at an object the
                ' reload has replaced.
                LimpiarCargo()
                PeldenixCargando.SetCargando(Me, "Cargando Cargos...")
                Await CargarCargos()
                PeldenixCargando.RemoveCargando(Me)
                ' Other screens are notified only after the local reload has finished.
                VelraRo.Observable.Notify(VelraRo.TiposEventosObservables.ActualizarCargosTercero)
            Else
                PeldenixMensaje.Mostrar(resultado.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else ' Área
            If ValidarArea() Then Exit Sub
            Dim area As BelneLio.Area = GetArea()
            PeldenixCargando.SetCargando(Me, "Guardando Área...")
            Dim resultado = Await Task.Run(Function() BelneLio.ApiGeneral.GuardarArea(area))
            PeldenixCargando.RemoveCargando(Me)
            If resultado.Resultado = VelraRo.ApiEstado.OK Then
                PeldenixMensaje.Mostrar("Área guardada correctamente", "OK", MessageBoxButton.OK, MessageBoxImage.Information)
                LimpiarArea()
                PeldenixCargando.SetCargando(Me, "Cargando Areas...")
                Await CargarAreas()
                PeldenixCargando.RemoveCargando(Me)
                ' Observers listening for ActualizarAreaTercero can refresh their own area lists.
                VelraRo.Observable.Notify(VelraRo.TiposEventosObservables.ActualizarAreaTercero)
            Else
                PeldenixMensaje.Mostrar(resultado.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Clears both tabs at once and refreshes both lists, areas first, without the loading overlay.
    ''' </summary>
    Private Async Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarCargo()
        LimpiarArea()
        Await CargarAreas()
        Await CargarCargos()
    End Sub

    ''' <summary>
    ''' Acts only on a stored record (Id above zero) and only after a Yes confirmation. Only an OK
    ''' response clears the form and reloads the list. The Try block keeps exceptions from escaping
    ''' this Async Sub.
    ''' </summary>
    Private Async Sub EliminarCargo()
        Try
            If CargoActual IsNot Nothing AndAlso CargoActual.Id > 0 Then
                If PeldenixMensaje.Mostrar("Desea Eliminar el Registro", "Mensaje", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                    PeldenixCargando.SetCargando(Me, "Eliminando registro...")
                    ' The lambda reads CargoActual.Id when it runs on the background thread.
                    Dim resp = Await Task.Run(Function() BelneLio.ApiGeneral.EliminarCargo(CargoActual.Id))
                    PeldenixCargando.RemoveCargando(Me)

                    If resp.Resultado = VelraRo.ApiEstado.OK Then
                        PeldenixMensaje.Mostrar("Registro eliminado correctamente.", "Eliminado", MessageBoxButton.OK, MessageBoxImage.Information)
                        LimpiarCargo()
                        PeldenixCargando.SetCargando(Me, "Cargando Cargos...")
                        Await CargarCargos()
                        PeldenixCargando.RemoveCargando(Me)
                    End If
                End If
            Else
                PeldenixMensaje.Mostrar("Debe seleccionar un cargo para Eliminar", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Information)
            End If

        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Ocurrio un error: {ex.Message}", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors EliminarCargo for areas: it requires a stored record and a confirmation, and reloads
    ''' only after an OK response.
    ''' </summary>
    Private Async Sub EliminarArea()
        Try
            If AreaActual IsNot Nothing AndAlso AreaActual.Id > 0 Then
                If PeldenixMensaje.Mostrar("Desea Eliminar el Registro", "Mensaje", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                    PeldenixCargando.SetCargando(Me, "Eliminando registro...")
                    ' The reload after deletion also rebuilds both pickers that CargarAreas fills,
                    ' so a deleted area stops being offered as a parent or dependency.
                    Dim resp = Await Task.Run(Function() BelneLio.ApiGeneral.EliminarArea(AreaActual.Id))
                    PeldenixCargando.RemoveCargando(Me)

                    If resp.Resultado = VelraRo.ApiEstado.OK Then
                        PeldenixMensaje.Mostrar("Registro eliminado correctamente.", "Eliminado", MessageBoxButton.OK, MessageBoxImage.Information)
                        LimpiarArea()
                        PeldenixCargando.SetCargando(Me, "Cargando Areas...")
                        Await CargarAreas()
                        PeldenixCargando.RemoveCargando(Me)
                    End If
                End If
            Else
                PeldenixMensaje.Mostrar("Debe seleccionar un área para Eliminar", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Information)
            End If

        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Ocurrio un error: {ex.Message}", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Columns are defined before any data is bound. SetText reuses one overlay for the three
    ''' loads, which run one after another. Observable.Attach comes last, so cost-center
    ''' notifications only trigger reloads once the initial load is complete.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then
            CargoForm = True
            CargarImagenesFormulario()
            CrearGrillaCargos()
            CrearGrillAreas()

            ' se carga la lista en el combobox de centro de costo
            PeldenixCargando.SetCargando(Me, "Cargando Centros de Costos...")
            Await CargarCentroCosto()
            PeldenixCargando.SetText("Cargando Cargos...", Me)
            Await CargarCargos()
            PeldenixCargando.SetText("Cargando Areas...", Me)
            Await CargarAreas()
            PeldenixCargando.RemoveCargando(Me)

            ' New records start as active, matching the default that LimpiarCargo and LimpiarArea
            ' restore.
            cbxEstadoCargo.ValordelControl = True
            cbxEstadoArea.ValordelControl = True

            Observable.Attach(Me)
        End If

    End Sub

End Class
