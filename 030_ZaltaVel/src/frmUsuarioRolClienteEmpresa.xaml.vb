' Runs a screen that lists user role assignments by company, office, role and user, and lets the
' user delete one assignment from the grid's action menu. On first load it builds the grid, sets
' icons, runs an unfiltered query and fills the company, role and user pickers. Offices load only
' after a company is chosen. Each API call runs through Task.Run and returns a tuple: Item1
' carries the status and detail text, and Item2 carries the data. ListaUsuarioRol holds the rows
' from the last successful query and is the grid's data source.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports VelraRo.Seguridad.Seguridad
Imports AlbeNor

Public Class frmUsuarioRolClienteEmpresa

    ''' <summary>
    ''' Replaced as a whole on each successful query; a failed query leaves the previous rows in
    ''' place.
    ''' </summary>
    Private Property ListaUsuarioRol As New List(Of UsuarioRolClienteEmpresa)
    ''' <summary>
    ''' Set only after the whole load sequence finishes, so a later Loaded event, which WPF can
    ''' raise again when the control is re-added, skips the setup.
    ''' </summary>
    Private cargoForm As Boolean = False

    ''' <summary>
    ''' Sets the columns and adds the delete action, so the grid is complete before any data is
    ''' assigned; running it a second time would add the delete action again.
    ''' </summary>
    Private Sub CrearGrillaUsuario()
        Dim listaCol As New ListaColumnaGrilla
        listaCol.Add(New ColumnaGrilla With {.Dato = "NumeroUsuario", .Titulo = "Numero", .TipoDato = TipoDatoGrilla.Numero})
        listaCol.Add(New ColumnaGrilla With {.Dato = "LoginUsuario", .Titulo = "Login", .TipoDato = TipoDatoGrilla.Texto})
        listaCol.Add(New ColumnaGrilla With {.Dato = "NombreUsuario", .Titulo = "Nombre Usuario", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
        listaCol.Add(New ColumnaGrilla With {.Dato = "Empresa", .Titulo = "Empresa", .TipoDato = TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Center})
        listaCol.Add(New ColumnaGrilla With {.Dato = "NombreEmpresa", .Titulo = "Nombre Empresa", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
        listaCol.Add(New ColumnaGrilla With {.Dato = "Oficina", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Center})
        listaCol.Add(New ColumnaGrilla With {.Dato = "NombreOficina", .Titulo = "Nombre Oficina", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
        listaCol.Add(New ColumnaGrilla With {.Dato = "NumeroRol", .Titulo = "Rol", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})
        listaCol.Add(New ColumnaGrilla With {.Dato = "NombreRol", .Titulo = "Nombre Rol", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
        listaCol.Add(New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})

        GridUsuarioRol.Columnas = listaCol
        AgregarBotonesGrilla()
    End Sub

    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Adds one action to the grid's menu; it works on the grid's selected item.
    ''' </summary>
    Private Sub AgregarBotonesGrilla()
        Dim MenuElimarRolUsuario As New DevExpress.Xpf.Bars.BarButtonItem()
        MenuElimarRolUsuario.Content = "Eliminar Rol Usuario"
        MenuElimarRolUsuario.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        AddHandler MenuElimarRolUsuario.ItemClick, AddressOf MenuElimarRolUsuario_ItemClick

        GridUsuarioRol.AccionesMenu.Add(MenuElimarRolUsuario)
    End Sub

    ''' <summary>
    ''' Clears only the filter values; the grid keeps its rows until the next search.
    ''' </summary>
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        txbEmpresa.ValordelControl = Nothing
        txbOficina.ValordelControl = Nothing
        txbRol.ValordelControl = Nothing
        txbUsuario.ValordelControl = Nothing
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub


    ''' <summary>
    ''' An empty company clears the office choices. A non-numeric value makes TryParse leave numEmp
    ''' at 0, so offices are requested for company 0. Exceptions are caught here because an Async
    ''' Sub event handler has no caller to pass them to.
    ''' </summary>
    Private Async Sub txbEmpresa_SaleControl(sender As Object, e As EventArgs)
        Try
            If String.IsNullOrWhiteSpace(txbEmpresa.ValordelControl) Then
                txbOficina.ListaDatos = Nothing
            Else
                Dim numEmp As Integer = 0
                Integer.TryParse(txbEmpresa.ValordelControl, numEmp)
                Await CargarListadoOficinas(numEmp)
            End If
        Catch ex As Exception
            txbOficina.ListaDatos = Nothing
            PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)

        End Try
    End Sub

    ''' <summary>
    ''' CargarUsuarioRol reports API errors itself, so this handler only shows and removes the
    ''' loading overlay around it.
    ''' </summary>
    Private Async Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)

        PeldenixCargando.SetCargando(Me, "Cargando Información")
        Await CargarUsuarioRol()
        PeldenixCargando.RemoveCargando(Me)

    End Sub

    ''' <summary>
    ''' Does nothing without a selected row or if the user declines. After a successful delete, the
    ''' grid is queried again with the current filters so the removed row disappears, and focus
    ''' returns to the company filter. A failure shows the API detail and leaves the grid as it was.
    ''' </summary>
    Private Async Sub MenuElimarRolUsuario_ItemClick(sender As Object, e As EventArgs)

        Dim RolUsu = CType(GridUsuarioRol.ItemSeleccionado, UsuarioRolClienteEmpresa)

        If IsNothing(RolUsu) Then Exit Sub

        If PeldenixMensaje.Mostrar("¿Esta Seguro que desea eliminar la asignación?", "Alerta", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
            PeldenixCargando.SetCargando(Me, "Eliminando Rol del Usuario...")
            Dim respuesta = Await Task.Run(Function() EliminarUsuarioRol(RolUsu.CodRolUsuario))
            PeldenixCargando.RemoveCargando(Me)
            If respuesta.Item1.Resultado = ApiEstado.Ok Then
                Await CargarUsuarioRol()
                PeldenixMensaje.Mostrar("Rol del Usuario Eliminado correctamente", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Information)
                txbEmpresa.Enfocar()
            Else
                PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error")
            End If

        End If
    End Sub

    ''' <summary>
    ''' Leaving the user filter, the last one, moves focus to the search button.
    ''' </summary>
    Private Sub txbUsuario_SaleControl(sender As Object, e As EventArgs)
        Helpers.EnfocarControlAsync(btnBuscar)
    End Sub
    ''' <summary>
    ''' The grid must be built before CargarUsuarioRol assigns its data. Right after load all
    ''' filters are empty, so the first query is sent with all four numbers at 0.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Exit Sub

        PeldenixCargando.SetCargando(Me, "Cargando información")
        CrearGrillaUsuario()
        CargarImagenesFormulario()

        Await CargarUsuarioRol()
        Await CargarListadoEmpresas()
        Await CargarListadoRoles()
        Await CargarListadoUsuarios()

        PeldenixCargando.RemoveCargando(Me)

        cargoForm = True

    End Sub

#Region "Metodos Consumidos de la Api"

    ''' <summary>
    ''' The filters are parsed on the UI thread before Task.Run, because WPF controls must not be
    ''' read from a worker thread. Any empty or non-numeric filter becomes 0. For example, "12", "",
    ''' "3" and "abc" send 12, 0, 3, 0. The method returns True whatever the outcome, and callers
    ''' only await it.
    ''' </summary>
    Private Async Function CargarUsuarioRol() As Task(Of Boolean)
        Dim NumEmpresa As Integer = 0
        Dim NumOficina As Integer = 0
        Dim NumRol As Integer = 0
        Dim NumUsuario As Integer = 0

        Integer.TryParse(txbEmpresa.ValordelControl, NumEmpresa)
        Integer.TryParse(txbOficina.ValordelControl, NumOficina)
        Integer.TryParse(txbRol.ValordelControl, NumRol)
        Integer.TryParse(txbUsuario.ValordelControl, NumUsuario)

        Dim funcion = Await Task.Run(Function() VelraRo.Seguridad.Seguridad.UsuarioRolClienteEmpresa(NumEmpresa, NumOficina, NumRol, NumUsuario))

        If funcion.Item1.Resultado = ApiEstado.Ok Then
            ListaUsuarioRol = funcion.Item2
            GridUsuarioRol.Datos = ListaUsuarioRol
        Else
            ' On error the grid keeps showing the rows from the previous successful query.
            PeldenixMensaje.Mostrar(funcion.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' On success it also moves focus to the company filter, which during load is where the user
    ''' starts.
    ''' </summary>
    Private Async Function CargarListadoEmpresas() As Task(Of Boolean)

        Dim funcion = Await Task.Run(Function() GetEmpresas(0, False, False))

        If funcion.Item1.Resultado = ApiEstado.Ok Then
            txbEmpresa.ListaDatos = funcion.Item2
            txbEmpresa.Enfocar()
        Else
            PeldenixMensaje.Mostrar(funcion.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If


        Return True
    End Function

    ''' <summary>
    ''' Called only when the company filter loses focus with a value. On error the previous office
    ''' choices stay.
    ''' </summary>
    Private Async Function CargarListadoOficinas(NumEmpresa As Integer) As Task(Of Boolean)

        Dim funcion = Await Task.Run(Function() GetOficinasPorEmpresa(NumEmpresa))

        If funcion.Item1.Resultado = ApiEstado.Ok Then
            txbOficina.ListaDatos = funcion.Item2

        Else
            PeldenixMensaje.Mostrar(funcion.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If


        Return True
    End Function

    ''' <summary>
    ''' Fills the role filter's choices; on error they stay as they were.
    ''' </summary>
    Private Async Function CargarListadoRoles() As Task(Of Boolean)

        Dim funcion = Await Task.Run(Function() GetRoles(0, "", False, False))

        If funcion.Item1.Resultado = ApiEstado.Ok Then
            txbRol.ListaDatos = funcion.Item2
        Else
            PeldenixMensaje.Mostrar(funcion.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Fills the user filter's choices; it is the last step of the load sequence before the overlay
    ''' is removed.
    ''' </summary>
    Private Async Function CargarListadoUsuarios() As Task(Of Boolean)

        Dim funcion = Await Task.Run(Function() GetUsuarios(0, "", False, False, False))

        If funcion.Item1.Resultado = ApiEstado.Ok Then
            txbUsuario.ListaDatos = funcion.Item2
        Else
            PeldenixMensaje.Mostrar(funcion.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

#End Region

End Class
