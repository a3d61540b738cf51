' Edits the authorization settings of one transaction in a popup. On first load it fetches the
' roles tied to the transaction, fills the form from the Transaccion property, and builds the grid
' columns; Transaccion must be set before the control loads. The checkbox and the two radio
' buttons turn the user picker, the add and remove buttons, and the grid on or off. Add and remove
' keep ListaUsuariosAsignados free of duplicate codes and rebind the grid. Accept copies the form
' into the transaction, joins the assigned codes into a comma-separated string, saves it on a
' background task, and closes with True on success.
Imports System.Windows
Imports VelraRo
Imports VelraRo.Seguridad
Imports AlbeNor

Public Class frmPopUpParametrizaTransaccion
    Public Property Transaccion() As TransaccionesAutorizacion
    ''' <summary>
    ''' Replaced by the result of CargarRoles. It is the pool that stored codes are matched against,
    ''' so any code without a loaded role is dropped.
    ''' </summary>
    Public ListaRoles As New List(Of Rol)
    ''' <summary>
    ''' Backs the grid and is what GetUsuarioTexto serializes on Accept.
    ''' </summary>
    Public ListaUsuariosAsignados As New List(Of Rol)
    ''' <summary>
    ''' Keeps the loading sequence from running again if Loaded fires more than once.
    ''' </summary>
    Private cargoForm As Boolean

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            AlbeNor.PeldenixCargando.SetCargando(Me, "Cargando Parametros...")
            ' Roles must be loaded before CargarTransaccion, because CargarUsuariosEspecificos
            ' resolves codes against ListaRoles. If loading fails, ListaRoles stays empty and no
            ' assigned users appear.
            Await CargarRoles()
            Call CargarTransaccion()
            Call CrearColumnasGrilla()
            AlbeNor.PeldenixCargando.RemoveCargando(Me)
            cargoForm = True
        End If
    End Sub

    Private Sub CargarTransaccion()
        txbCodigoTransaccion.ValordelControl = Transaccion.NumeroTransaccion
        txbNombreTransaccion.ValordelControl = Transaccion.Nombre
        chbRequiereAutorizacion.IsChecked = Transaccion.ManejaAutorizacion
        If Transaccion.ManejaAutorizacion Then
            ' "All authorize" is checked first so that it stays selected when UsuariosEspecificos
            ' is False.
            rbtTodosAutorizan.IsChecked = True
            rbtUsuariosEspecificos.IsChecked = Transaccion.UsuariosEspecificos
            If rbtTodosAutorizan.IsChecked Then
                gridUsuariosEspecificos.IsEnabled = False
                txbUsuarios.IsEnabled = False
                gridUsuariosEspecificos.Datos = Nothing
            End If
            If rbtUsuariosEspecificos.IsChecked Then
                Call CargarUsuariosEspecificos()
            End If
        Else
            Call ActivaDesactivaControles()
        End If
    End Sub

    Private Sub CargarUsuariosEspecificos()
        If Not String.IsNullOrWhiteSpace(Transaccion.UsuariosAutoriza) Then
            ' For example, "3,7,12" yields three codes. A code with no matching role in ListaRoles
            ' is skipped silently.
            Dim usu As String() = Transaccion.UsuariosAutoriza.Split(",")
            ListaUsuariosAsignados.Clear()
            For Each s In usu
                Dim rol = ListaRoles.FirstOrDefault(Function(o) o.Codigo = s)
                If rol IsNot Nothing Then
                    ListaUsuariosAsignados.Add(rol)
                End If
            Next
            ' Clearing Datos before assigning the same list instance again gives the grid a
            ' changed value, so it redisplays the current contents.
            gridUsuariosEspecificos.Datos = Nothing
            gridUsuariosEspecificos.Datos = ListaUsuariosAsignados
        End If
    End Sub

    Private Sub CrearColumnasGrilla()
        Dim cols As New ListaColumnaGrilla
        cols.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center})
        cols.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        gridUsuariosEspecificos.Columnas = cols
    End Sub

    Private Sub RbtTodosAutorizan_Checked(sender As Object, e As RoutedEventArgs)
        txbUsuarios.IsEnabled = False
        btnAgregarUsuario.IsEnabled = False
        btnEliminarUsuario.IsEnabled = False
        gridUsuariosEspecificos.IsEnabled = False
        gridUsuariosEspecificos.Datos = Nothing
    End Sub

    Private Sub RbtUsuariosEspecificos_Checked(sender As Object, e As RoutedEventArgs)
        txbUsuarios.IsEnabled = True
        btnAgregarUsuario.IsEnabled = True
        btnEliminarUsuario.IsEnabled = True
        gridUsuariosEspecificos.IsEnabled = True
        ' Only the grid display is cleared. ListaUsuariosAsignados keeps its entries, and Accept
        ' would still save them.
        gridUsuariosEspecificos.Datos = Nothing
    End Sub

    Private Sub gridUsuariosEspecificos_SeleccionaItem(sender As Object, e As EventArgs)
        ' Putting the selected row's code into the picker lets BtnEliminarUsuario_Click act on
        ' that row.
        txbUsuarios.ValordelControl = gridUsuariosEspecificos.ItemSeleccionado.Codigo
    End Sub

    Private Sub BtnAgregarUsuario_Click(sender As Object, e As RoutedEventArgs)
        Dim usu As Rol
        usu = txbUsuarios.ItemSeleccionado
        If usu IsNot Nothing Then
            ' Duplicates are detected by Codigo, so adding an already assigned role only refreshes
            ' the grid and clears the picker.
            If ListaUsuariosAsignados.Where(Function(o) o.Codigo = usu.Codigo).Count = 0 Then
                ListaUsuariosAsignados.Add(usu)
            End If
            gridUsuariosEspecificos.Datos = Nothing
            gridUsuariosEspecificos.Datos = ListaUsuariosAsignados
            txbUsuarios.ValordelControl = Nothing
            txbUsuarios.Enfocar()
        End If
    End Sub

    Private Sub chbRequiereAutorizacion_Click(sender As Object, e As RoutedEventArgs)
        Call ActivaDesactivaControles()
    End Sub

    Private Sub ActivaDesactivaControles()
        ' Every checkbox click resets the choice to "all authorize". As a result, the grid enable
        ' on the line below follows the specific-users option as it stands after this reset.
        rbtTodosAutorizan.IsChecked = True
        rbtTodosAutorizan.IsEnabled = chbRequiereAutorizacion.IsChecked
        rbtUsuariosEspecificos.IsEnabled = chbRequiereAutorizacion.IsChecked
        gridUsuariosEspecificos.IsEnabled = rbtUsuariosEspecificos.IsChecked
        gridUsuariosEspecificos.Datos = Nothing
        btnAgregarUsuario.IsEnabled = False
        btnEliminarUsuario.IsEnabled = False
    End Sub

    Private Sub BtnEliminarUsuario_Click(sender As Object, e As RoutedEventArgs)
        Dim usu As Rol
        usu = txbUsuarios.ItemSeleccionado
        If Not IsNothing(usu) Then
            If ListaUsuariosAsignados.Any(Function(o) o.Codigo = usu.Codigo) Then
                Dim us As Rol = ListaUsuariosAsignados.FirstOrDefault(Function(o) o.Codigo = usu.Codigo)
                ListaUsuariosAsignados.Remove(us)
                gridUsuariosEspecificos.Datos = Nothing
                gridUsuariosEspecificos.Datos = ListaUsuariosAsignados
                txbUsuarios.ValordelControl = Nothing
                txbUsuarios.Enfocar()
            End If
        End If
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        Call PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub BtnAceptar_Click(sender As Object, e As RoutedEventArgs)
        Dim trans As TransaccionesAutorizacion
        trans = Me.Transaccion
        trans.ManejaAutorizacion = chbRequiereAutorizacion.IsChecked
        trans.UsuariosEspecificos = rbtUsuariosEspecificos.IsChecked
        ' When authorization is off, UsuariosAutoriza is not touched and keeps whatever value the
        ' transaction already had.
        If trans.ManejaAutorizacion Then
            If trans.UsuariosEspecificos = True Then
                ' An empty list with specific users selected aborts the save before anything is
                ' sent.
                If ListaUsuariosAsignados.Count > 0 AndAlso rbtUsuariosEspecificos.IsChecked Then
                    Dim texto As String = GetUsuarioTexto()
                    trans.UsuariosAutoriza = texto
                Else
                    Call PeldenixMensaje.Mostrar("No se han seleccionado Usuarios para autorizar la Transacción.", "Error al Guardar", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                    Exit Sub
                End If
            Else
                trans.UsuariosAutoriza = Nothing
            End If
        End If
        ' The save runs on a thread-pool task so the UI thread stays free while it completes.
        Dim r = Await Task.Run(Function() VelraRo.Seguridad.Seguridad.GuardarTransaccionesAutorizacion(trans))
        If r.Resultado = ApiEstado.OK Then
            Call PeldenixMensaje.Mostrar("Transaccion Guardada Correctamente", "Información", MessageBoxButton.OK)
            Call PeldenixVentana.Cerrar(True, Me)
        Else
            Call PeldenixMensaje.Mostrar(r.DetalleTexto, "Error al Guardar Transaccion", MessageBoxButton.OK)
        End If
    End Sub

    Private Async Function CargarRoles() As Task
        Dim res = Await Task.Run(Function() VelraRo.Seguridad.Seguridad.GetRolesAsignadosATransaccion(Me.Transaccion.NumeroTransaccion))
        If res.Item1.Resultado = ApiEstado.OK Then
            ListaRoles = res.Item2
            txbUsuarios.ListaDatos = ListaRoles
        Else
            Call AlbeNor.PeldenixMensaje.Mostrar(res.Item1.DetalleTexto, "Error al Cargar Roles", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End If
    End Function

    ''' <summary>
    ''' Assigned codes 3 and 7 build "3,7,", and Trim(",") turns that into "3,7". An empty list
    ''' returns "".
    ''' </summary>
    Private Function GetUsuarioTexto() As String
        Dim Texto As String = ""
        For Each op As Rol In ListaUsuariosAsignados
            Texto = Texto + op.Codigo.ToString + ","
        Next
        If Not String.IsNullOrWhiteSpace(Texto) Then
            Texto = Texto.Trim(",")
        End If
        Return Texto
    End Function
End Class
