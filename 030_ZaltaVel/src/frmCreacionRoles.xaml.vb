' A WPF control for creating, editing and deleting roles, backed by the Seguridad service calls.
' On first load it builds the grid columns, loads roles into both the grid and the reference combo
' box, and attaches itself as an observer. Double-clicking a grid row copies that role into
' RolActual and the form, then asks how many users hold it to decide whether delete is allowed.
' Save and delete run their service call through Task.Run behind a loading overlay. On success
' they clear the form, reload the roles and publish ActualizarRoles.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports AlbeNor
Imports VelraRo

Public Class frmCreacionRoles
    Implements IObserver

    ''' <summary>
    ''' The role being edited: a fresh Rol after clearing, or the grid's selected item after a
    ''' double-click, so a picked role keeps its Codigo when saved.
    ''' </summary>
    Public RolActual As New Rol
    ''' <summary>
    ''' Set at the end of the first Loaded run so later Loaded events do not rebuild the grid,
    ''' reload or attach the observer again.
    ''' </summary>
    Dim cargoForm As Boolean


    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub
    ''' <summary>
    ''' Each column binds by property name, so Codigo is shown under the title Numero.
    ''' </summary>
    Private Sub CrearGrillaTablaRoles()

        Dim DatosGrillas As New ListaColumnaGrilla

        DatosGrillas.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Numero", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})
        DatosGrillas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
        DatosGrillas.Add(New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
        DatosGrillas.Add(New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})

        gridRolUsuarios.Columnas = DatosGrillas

    End Sub
    Private Sub ValidaClientePeldenix()
        ' Both conditions must hold: cloud mode is active and the entry company has client code 0.
        ' Only saving is disabled; delete is left as it is.
        If Helper.CloudModoActivo And Parametros.EmpresaIngreso.CodigoCliente = 0 Then
            PeldenixMensaje.Mostrar("La empresa con la que ingresó se encuentra sin licencia asignada." & vbCrLf & "No podra editar ni agregar roles a ésta empresa hasta que se le asigne su licencia.", "Error Licencia", MessageBoxButton.OK, MessageBoxImage.Information)
            btnGuardar.IsEnabled = False
        End If

    End Sub
    ''' <summary>
    ''' Writes the form values into RolActual and returns that same instance. FechaCreacion is reset
    ''' to now on every save, edits included, and the reference combo is read even while it is
    ''' collapsed.
    ''' </summary>
    Private Function GetRoles() As Rol

        RolActual.Nombre = txbNombreRol.ValordelControl
        RolActual.FechaCreacion = Date.Now
        RolActual.Descripcion = txbDescripcionRol.ValordelControl
        RolActual.Comentario = txbComentario.ValordelControl
        RolActual.Estado = cbxEstadoRol.ValordelControl
        RolActual.CodigoCliente = Parametros.EmpresaIngreso.CodigoCliente
        RolActual.NumeroRolReferencia = cbxRolReferencia.ValordelControl

        Return RolActual

    End Function
    ''' <summary>
    ''' Leaves the reference combo untouched, since it is hidden while an existing role is shown.
    ''' </summary>
    Private Sub SetRol(Rol As Rol)
        txbNombreRol.ValordelControl = Rol.Nombre
        txbDescripcionRol.ValordelControl = Rol.Descripcion
        txbComentario.ValordelControl = Rol.Comentario
        cbxEstadoRol.ValordelControl = Rol.Estado
    End Sub
    ''' <summary>
    ''' Restores the new-role state: state "V", delete disabled and the reference combo visible
    ''' again. The combo's selected value is not reset.
    ''' </summary>
    Private Sub LimpiarFormulario()
        RolActual = New Rol
        txbNombreRol.ValordelControl = ""
        txbDescripcionRol.ValordelControl = ""
        txbComentario.ValordelControl = ""
        cbxEstadoRol.ValordelControl = "V"
        btnEliminar.IsEnabled = False
        cbxRolReferencia.Visibility = Windows.Visibility.Visible

    End Sub
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub cbxRolReferencia_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnGuardar)
        End If

    End Sub

    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Dim roles = GetRoles()
        PeldenixCargando.SetCargando(Me, "Guardando Datos...")
        ' The service call runs off the UI thread. Item1 of the returned tuple carries the status
        ' and the detail text shown on failure.
        Dim requesting = Await Task.Run(Function() Seguridad.Seguridad.GuardarRol(roles))
        PeldenixCargando.RemoveCargando(Me)
        If requesting.Item1.Resultado = ApiEstado.Ok Then
            LimpiarFormulario()
            ' The list is reloaded here before the ActualizarRoles event is published.
            Await CargarRoles()
            Observable.Notify(TiposEventosObservables.ActualizarRoles)
            PeldenixMensaje.Mostrar("Rol guardado correctamente", "Ok")
        Else
            PeldenixMensaje.Mostrar(requesting.Item1.DetalleTexto, "Error")
        End If

    End Sub

    Private Async Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)
        ' A Codigo of 0 or less means the role has no stored record yet, so nothing is deleted and
        ' no prompt appears.
        If RolActual.Codigo > 0 Then
            If PeldenixMensaje.Mostrar("Esta Seguro que desea eliminar el rol?", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Eliminando Rol...")
                Dim requesting = Await Task.Run(Function() Seguridad.Seguridad.EliminarRol(RolActual.Codigo))
                PeldenixCargando.RemoveCargando(Me)
                If requesting.Item1.Resultado = ApiEstado.Ok Then
                    LimpiarFormulario()
                    Await CargarRoles()
                    Observable.Notify(TiposEventosObservables.ActualizarRoles)
                    PeldenixMensaje.Mostrar("Rol Eliminado correctamente", "Ok")
                Else
                    PeldenixMensaje.Mostrar(requesting.Item1.DetalleTexto, "Error")
                    ' On failure the form is also cleared, so the role must be picked again from
                    ' the grid.
                    LimpiarFormulario()
                End If
            End If
        End If
    End Sub

    Private Async Sub GridRolUsuarios_SeleccionaItemDobleClick(sender As Object, e As EventArgs)
        If Not IsNothing(gridRolUsuarios.ItemSeleccionado) Then

            ' The reference combo applies only to new roles, so it is hidden while an existing one
            ' is edited.
            cbxRolReferencia.Visibility = Windows.Visibility.Collapsed
            RolActual = gridRolUsuarios.ItemSeleccionado
            SetRol(RolActual)

            If RolActual.Codigo > 0 Then

                ' Disabled first while the count query runs, so an enabled state left from an
                ' earlier selection cannot be used meanwhile.
                btnEliminar.IsEnabled = False
                Dim requesting = Await Task.Run(Function() Seguridad.Seguridad.GetCantidadPorRol(RolActual.Codigo))
                ' Delete is enabled only when the query succeeds and reports no users on the role.
                ' If it fails or returns Nothing, the button stays disabled.
                If requesting.Item1.Resultado = ApiEstado.OK Then
                    If Not IsNothing(requesting.Item2) Then
                        If requesting.Item2 > 0 Then btnEliminar.IsEnabled = False Else btnEliminar.IsEnabled = True
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Steps run in order: columns, icons, data, default values, focus, then observer registration.
    ''' cargoForm is set last, so a Loaded event raised during the awaited load still runs the whole
    ''' sequence again.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Return

        CrearGrillaTablaRoles()

        CargarImagenesFormulario()

        PeldenixCargando.SetCargando(Me, "Buscando Roles...")
        Await CargarRoles()
        PeldenixCargando.RemoveCargando(Me)

        ' The reference combo starts at 0 and the state combo at "V", matching the values
        ' LimpiarFormulario sets for a new role.
        cbxRolReferencia.ValordelControl = 0
        cbxEstadoRol.ValordelControl = "V"

        txbNombreRol.Enfocar()
        Observable.Attach(Me)

        cargoForm = True

    End Sub

    ''' <summary>
    ''' Every other event type is ignored; only ActualizarRoles reloads the list.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable


        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarRoles
                Await CargarRoles()
        End Select

    End Sub

    Private Async Function CargarRoles() As Task

        ' The grid and the reference combo share the same returned list. On failure both keep
        ' whatever they showed before, and the error is shown.
        Dim Roles = Await Task.Run(Function() Seguridad.Seguridad.GetRoles(0, "", False, True))
        If Roles.Item1.Resultado = ApiEstado.Ok Then
            gridRolUsuarios.Datos = Roles.Item2
            cbxRolReferencia.ItemsSource = Roles.Item2
        Else
            PeldenixMensaje.Mostrar(Roles.Item1.DetalleTexto, "Error consultando Roles", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Function

End Class
