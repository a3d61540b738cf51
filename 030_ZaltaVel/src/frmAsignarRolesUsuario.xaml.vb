' Lets an operator assign roles to a user for a company and office, and edit or delete those
' assignments, in a WPF user control. On first load it fills the user, company and role pickers,
' then registers with Observable so later change events reload the matching picker. Leaving the
' user field loads that user's assignments into the grid, and double-clicking a row copies it into
' the edit fields through SetRolUsuario. UsuarioRolActual is the shared record: clearing the form
' replaces it, GetUsuarioRol fills it before saving, and deletion reads its CodRolUsuario. Server
' calls run on Task.Run and return a tuple whose Item1 carries the status and Item2 the data.
Imports MelnoLia
Imports AlbeNor
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports VelraRo.Seguridad
Imports VelraRo

Public Class frmAsignarRolesUsuario : Inherits UserControl : Implements IObserver
    ''' <summary>
    ''' Record being edited; its CodRolUsuario must be positive before deletion proceeds.
    ''' </summary>
    Public UsuarioRolActual As New UsuarioRol
    ''' <summary>
    ''' Set once Loaded has run, because WPF raises Loaded again each time the control re-enters the
    ''' visual tree.
    ''' </summary>
    Dim cargoForm As Boolean
#Region "Funciones"

    ''' <summary>
    ''' Carga imagenes de los botones del formulario
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ' Relative pack URIs of the form /Assembly;component/path read the icons from resources
        ' compiled into the AlbeNor assembly.
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Crea las columnas y propiedades de la grilla usuario
    ''' </summary>
    Private Sub CrearGrillaUsuario()
        ' Each Dato names the row property shown in that column; Nombre Rol takes the remaining
        ' width through AutoAncho while the others have fixed widths.
        gridRolesUsuario.Columnas = New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "Login", .Titulo = "Usuario", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 120},
            New ColumnaGrilla With {.Dato = "NumeroRol", .Titulo = "Rol", .TipoDato = TipoDatoGrilla.Numero, .Ancho = 60, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "NombreRol", .Titulo = "Nombre Rol", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "Empresa", .Titulo = "Empresa", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 60, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Oficina", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 60, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "EstadoTexto", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Booleano, .Ancho = 120, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "FechaCreacion", .Titulo = "Fecha Creado", .TipoDato = TipoDatoGrilla.Fecha, .Ancho = 150}
    }
    End Sub

    ''' <summary>
    ''' Carga los datos al formulario tomados desde la grilla
    ''' </summary>
    Private Sub GridRolesUsuario_SeleccionaItemDobleClick(sender As Object, e As EventArgs)
        Try
            ' Only the fields that UsuarioRol stores are copied from the selected row, so shown
            ' columns such as Login and NombreRol are not carried over.
            Dim consulta As UsuarioRolConsulta = gridRolesUsuario.ItemSeleccionado
            If Not IsNothing(consulta) Then
                Dim rolUsuario As New UsuarioRol With {
                    .CodRolUsuario = consulta.CodRolUsuario,
                    .Empresa = consulta.Empresa,
                    .Estado = consulta.Estado,
                    .FechaCreacion = consulta.FechaCreacion,
                    .NumeroRol = consulta.NumeroRol,
                    .NumeroUsuario = consulta.NumeroUsuario,
                    .Oficina = consulta.Oficina
                }
                SetRolUsuario(rolUsuario)

                ' SetRolUsuario is an Async Sub, so it returns at its first Await and this button
                ' is enabled while the office list is still loading.
                btnEliminar.IsEnabled = True
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Fills UsuarioRolActual from the fields and returns that same object. A failed TryParse
    ''' writes 0 back, so a blank field, or 40000 in one of the Short fields, becomes 0; only
    ''' Empresa is parsed as Int32.
    ''' </summary>
    Private Function GetUsuarioRol() As UsuarioRol
        Dim convString As String = txbCodigo.ValordelControl

        short.TryParse(convString, UsuarioRolActual.CodRolUsuario)
        convString = txbEmpresa.ValordelControl
        int32.TryParse(convString, UsuarioRolActual.Empresa)

        Dim convOficina = txbOficina.ValordelControl
        short.TryParse(convOficina, UsuarioRolActual.Oficina)

        Dim convrol = txbRol.ValordelControl
        short.TryParse(convrol, UsuarioRolActual.NumeroRol)
        Dim convUsuario = txbUsuario.ValordelControl
        short.TryParse(convUsuario, UsuarioRolActual.NumeroUsuario)
        UsuarioRolActual.Estado = cbxEstadoUsuarioRol.ValordelControl
        ' The creation date is stamped with the current time on every call, replacing the date
        ' loaded from the grid.
        UsuarioRolActual.FechaCreacion = DateTime.Now
        Return UsuarioRolActual

    End Function

#End Region

#Region "Botones"

    ''' <summary>
    ''' Llama al método limpiar formulario
    ''' </summary>
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    ''' <summary>
    ''' Full reset: unlike LimpiarParametros it also empties the user field and grid and discards
    ''' the current record.
    ''' </summary>
    Private Sub LimpiarFormulario()
        txbUsuario.ValordelControl = ""
        LimpiarParametros()
        gridRolesUsuario.Datos = Nothing
        txbUsuario.Enfocar()
        UsuarioRolActual = New UsuarioRol
    End Sub

    ''' <summary>
    ''' Clears only the assignment fields and keeps the selected user and grid, so another role can
    ''' be added. The office stays disabled until a company is entered, and Estado returns to V.
    ''' </summary>
    Private Sub LimpiarParametros()
        txbEmpresa.ValordelControl = ""
        txbOficina.ValordelControl = ""
        txbOficina.IsEnabled = False
        txbRol.ValordelControl = ""
        cbxEstadoUsuarioRol.ValordelControl = "V"
        txbCodigo.ValordelControl = ""
        btnEliminar.IsEnabled = False
    End Sub

#End Region

#Region "Controles"

    Private Sub CbxEstadoUsuarioRol_KeyDown(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            ' Enter moves focus to Save only when a state is selected.
            If Not IsNothing(cbxEstadoUsuarioRol.SelectedItem) Then
                btnGuardar.Focus()
            End If
        End If
    End Sub

    Private Sub TxbUsuario_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            txbEmpresa.Enfocar()
        End If
    End Sub

#End Region

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)

    End Sub

    ''' <summary>
    ''' Offices for the record's company are loaded before the office value is written, so the
    ''' office field already has its list. CargarOficinas checks the office value left by the
    ''' previous selection, clearing it if that code is absent from the new list.
    ''' </summary>
    Private Async Sub SetRolUsuario(rolUsuario As UsuarioRol)
        UsuarioRolActual = rolUsuario
        txbCodigo.ValordelControl = UsuarioRolActual.CodRolUsuario
        txbEmpresa.ValordelControl = UsuarioRolActual.Empresa
        Await CargarOficinas(UsuarioRolActual.Empresa)
        txbOficina.ValordelControl = UsuarioRolActual.Oficina
        txbOficina.IsEnabled = True
        txbRol.ValordelControl = UsuarioRolActual.NumeroRol
        cbxEstadoUsuarioRol.ValordelControl = UsuarioRolActual.Estado
        txbUsuario.ValordelControl = UsuarioRolActual.NumeroUsuario
    End Sub

    Private Async Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)
        ' Without a positive code nothing happens. The code comes from a grid row or from the code
        ' field through GetUsuarioRol.
        If UsuarioRolActual.CodRolUsuario > 0 Then
            If PeldenixMensaje.Mostrar("Esta Seguro que desea eliminar la asignación?", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Eliminando Rol del Usuario...")
                Dim resaux = Await Task.Run(Function() EliminarUsuarioRol(UsuarioRolActual.CodRolUsuario))
                PeldenixCargando.RemoveCargando(Me)
                If resaux.Item1.Resultado = ApiEstado.OK Then
                    LimpiarParametros()
                    ' LimpiarParametros does not reset UsuarioRolActual, so its NumeroUsuario
                    ' still names the user whose list is reloaded.
                    Await CargarRolesUsuario(UsuarioRolActual.NumeroUsuario)


                    PeldenixMensaje.Mostrar("Rol del Usuario Eliminado correctamente", "Ok")
                    txbEmpresa.Enfocar()
                Else
                    PeldenixMensaje.Mostrar(resaux.Item1.DetalleTexto, "Error")
                End If

            End If

        End If
    End Sub

    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Dim rolUsuario = GetUsuarioRol()
        If Not IsNothing(rolUsuario) Then
            PeldenixCargando.SetCargando(Me, "Guardando Datos...")
            ' The save runs off the UI thread; after the Await, execution resumes on the UI thread
            ' to update the controls.
            Dim resaux = Await Task.Run(Function() GuardarUsuarioRol(rolUsuario))
            PeldenixCargando.RemoveCargando(Me)
            If resaux.Item1.Resultado = ApiEstado.OK Then
                LimpiarParametros()
                Await CargarRolesUsuario(rolUsuario.NumeroUsuario)


                PeldenixMensaje.Mostrar("Rol de usuario guardado correctamente", "Ok")
                txbEmpresa.Enfocar()
            Else
                PeldenixMensaje.Mostrar(resaux.Item1.DetalleTexto, "Error")
            End If
        End If
    End Sub

    Private Async Sub TxbEmpresa_SaleControl(sender As Object, e As EventArgs)
        Dim empresa = txbEmpresa.ValordelControl
        Dim codEmpresa As Integer
        ' For example, "12" loads the offices of company 12 and moves focus there. A blank value
        ' or "12a" clears the office list without disabling the field.
        If Not String.IsNullOrWhiteSpace(empresa) AndAlso Integer.TryParse(empresa, codEmpresa) Then

            Await CargarOficinas(codEmpresa)
            txbOficina.IsEnabled = True
            txbOficina.Enfocar()
        Else
            txbOficina.ListaDatos = Nothing
        End If
    End Sub

    Private Async Function CargarOficinas(empresa As Integer) As Task(Of Boolean)

        Dim resListaOficinas = Await Task.Run(Function() GetOficinasPorEmpresa(empresa))

        ' If Item2 is Nothing the office picker is emptied. Otherwise the current office is kept
        ' only if its code is in the new list, so switching company drops an office of the old
        ' one.
        If Not IsNothing(resListaOficinas.Item2) Then
            Dim OficinaActualCombo = txbOficina.ValordelControl
            If Not String.IsNullOrWhiteSpace(OficinaActualCombo) Then
                Dim oficinaEncontrada = resListaOficinas.Item2.FirstOrDefault(Function(a) a.Codigo = OficinaActualCombo)
                If IsNothing(oficinaEncontrada) Then

                    txbOficina.ValordelControl = ""
                End If
            End If
            txbOficina.ListaDatos = resListaOficinas.Item2
        Else
            txbOficina.ListaDatos = Nothing
        End If
        Return True
    End Function

    Private Async Sub TxbUsuario_SaleControl(sender As Object, e As EventArgs)
        Dim user = 0
        ' Blank or unparsable text leaves user at 0, which CargarRolesUsuario treats as no user.
        Integer.TryParse(txbUsuario.ValordelControl, user)
        Await CargarRolesUsuario(user)
    End Sub

    Private Async Function CargarRolesUsuario(Usuario As Integer) As Task(Of Boolean)
        ' A positive number loads that user's assignments. Zero or a negative value clears the
        ' grid and the current record.
        If Usuario > 0 Then


            Dim resRolesUsuario = Await Task.Run(Function() GetUsuarioRolPorUsuario(Usuario))
            ' Datos is set to Nothing before the new list is assigned, so each load passes through
            ' an empty state.
            gridRolesUsuario.Datos = Nothing
            gridRolesUsuario.Datos = resRolesUsuario.Item2
        Else
            gridRolesUsuario.Datos = Nothing
            UsuarioRolActual = New UsuarioRol

        End If

        Return True
    End Function

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm = False Then
            CargarImagenesFormulario()
            CrearGrillaUsuario()
            PeldenixCargando.SetCargando(Me, "Cargando Usuarios...")
            ' Lists load one after another under a single loading overlay whose text changes.
            ' Attach runs only after the overlay is removed, so change events are received once
            ' the initial lists are in place.
            Await CargarUsuariosControl()
            PeldenixCargando.SetText("Cargando Empresas...", Me)
            Await CargarEmpresasControl()
            PeldenixCargando.SetText("Cargando Roles...", Me)
            Await CargarRolesControl()
            PeldenixCargando.RemoveCargando(Me)
            Observable.Attach(Me)
            ' Starts each new assignment as "V" (Vigente; ValoresCombo lists V and A).
            cbxEstadoUsuarioRol.ValordelControl = "V"
            txbUsuario.Enfocar()
            cargoForm = True
        End If
    End Sub


    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        ' Each event reloads only the matching picker, and other event types are ignored. As an
        ' Async Sub, the notifier does not wait for the reload.
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarEmpresas
                Await CargarEmpresasControl()
            Case TiposEventosObservables.ActualizarUsuarios
                Await CargarUsuariosControl()
            Case TiposEventosObservables.ActualizarRoles
                Await CargarRolesControl()
            Case Else

        End Select
    End Sub

#Region "Cargar datos al formulario"

    Private Async Function CargarEmpresasControl() As Task(Of Boolean)
        Dim resListaEmpresas = Await Task.Run(Function() GetEmpresas(0, False, True))
        ' The list is replaced only on an OK status, even when it is empty; a failed call keeps
        ' the previous companies.
        If resListaEmpresas.Item1.Resultado = ApiEstado.OK Then
            txbEmpresa.ListaDatos = resListaEmpresas.Item2
        End If
        Return True
    End Function

    Private Async Function CargarUsuariosControl() As Task(Of Boolean)
        Dim resListaUsuarios = Await Task.Run(Function() GetUsuarios(0, "", False, False, False))
        If resListaUsuarios.Item1.Resultado = ApiEstado.OK Then
            ' Besides an OK status, the user list needs at least one entry, so an empty result
            ' keeps the old list.
            If resListaUsuarios.Item2.Count > 0 Then
                txbUsuario.ListaDatos = resListaUsuarios.Item2
            End If
        End If
        Return True


    End Function

    Private Async Function CargarRolesControl() As Task(Of Boolean)
        Dim resListaRoles = Await Task.Run(Function() GetRoles(0, "", False, False))
        ' Same rule as for companies: a status other than OK keeps the current roles.
        If resListaRoles.Item1.Resultado = ApiEstado.OK Then
            txbRol.ListaDatos = resListaRoles.Item2
        End If
        Return True


    End Function



#End Region

End Class
