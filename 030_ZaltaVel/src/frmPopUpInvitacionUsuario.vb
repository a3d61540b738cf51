' Shows a popup that collects an email, a role and an office for a user invitation and sends it.
' On load it fills the role and office lists in turn and defaults the office to the login office.
' If Editando is set, it then shows the current invitation and relabels the accept button
' "Reenviar". Accepting validates the fields, copies them into InvitacionActual and sends the
' request on a background task. The form closes with True only on success. After loading, it
' registers as an observer so that ActualizarRoles events reload the role list.
Imports System.Windows
Imports VelraRo
Imports VelraRo.Seguridad
Imports BelneLio
Imports AlbeNor
Imports AlbeNor.Parametros
Public Class frmPopUpInvitacionUsuario
    Implements IObserver
    Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
    End Sub
    Public Property InvitacionActual As New InvitacionUsuario
    ''' <summary>
    ''' This is read only in UserControl_Loaded, so it must be set before the popup is shown.
    ''' </summary>
    Public Property Editando As Boolean = False


    Private Sub CargarDatos()
        txbCorreoUsuario.ValordelControl = InvitacionActual.Correo
        txbRolUsuario.ValordelControl = InvitacionActual.NumeroRol
        txbOficina.ValordelControl = InvitacionActual.CodigoOficina
    End Sub
    Private Sub BtnCancelar_Click(sender As Object, e As Windows.RoutedEventArgs)
        ' Closing with Nothing, not True, lets the caller tell a cancel from a sent invitation.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Every check runs without returning early, so all bad fields are flagged at once. Only a
    ''' non-empty but malformed email also shows a message. The office is not checked.
    ''' </summary>
    Private Function ValidarDatosInvitacion() As Boolean
        Dim datosOk As Boolean = True
        If String.IsNullOrWhiteSpace(txbCorreoUsuario.ValordelControl) Then
            txbCorreoUsuario.TieneErrorControl = True
            datosOk = False
        Else
            Dim validocorreo As Boolean = Helper.EmailAddressCheck(txbCorreoUsuario.ValordelControl)
            If validocorreo = False Then
                PeldenixMensaje.Mostrar("Ingrese un correo valido", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                txbCorreoUsuario.TieneErrorControl = True
                datosOk = False
            End If
        End If
        If String.IsNullOrWhiteSpace(txbRolUsuario.ValordelControl) Then
            txbRolUsuario.TieneErrorControl = True
            datosOk = False
        End If
        Return datosOk
    End Function

    Private Sub GetDatosSolicitud()

        ' A value that fails to parse leaves the field at 0. For example, a role text of "abc"
        ' becomes 0.
        Integer.TryParse(txbRolUsuario.ValordelControl, InvitacionActual.NumeroRol)
        Integer.TryParse(txbOficina.ValordelControl, InvitacionActual.CodigoOficina)

        InvitacionActual.Correo = txbCorreoUsuario.ValordelControl
        InvitacionActual.NombreEmpresa = Parametros.EmpresaIngreso.Nombre

    End Sub
    ''' <summary>
    ''' All other event types are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarRoles
                Await CargarListaRoles()
        End Select
    End Sub

    Private Async Function CargarListaRoles() As Task(Of Boolean)
        Dim t As Task(Of (ApiResponse, List(Of Rol))) = Task.Run(Function() GetRoles(0, "", False, False))
        Await t
        Dim datos As (ApiResponse, List(Of Rol)) = t.Result
        If datos.Item1.Resultado = ApiEstado.OK Then
            txbRolUsuario.ListaDatos = datos.Item2
        Else
            PeldenixMensaje.Mostrar(datos.Item1.DetalleTexto, "Error al Cargar Roles", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        ' Both branches return True, so an API failure is reported only through the message box.
        Return True
    End Function



    Private Async Function CargarListaOficinas() As Task(Of Boolean)
        Dim t As Task(Of (ApiResponse, List(Of Oficina))) = Task.Run(Function() GetOficinasPorEmpresa(Parametros.EmpresaIngreso.Codigo))
        Await t
        Dim datos As (ApiResponse, List(Of Oficina)) = t.Result
        If datos.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = datos.Item2
        Else
            PeldenixMensaje.Mostrar(datos.Item1.DetalleTexto, "Error al Cargar Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Sub BtnAceptar_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            If ValidarDatosInvitacion() Then
                Call GetDatosSolicitud()
                PeldenixCargando.SetCargando(Me, "Enviando Solicitud")
                ' InvitacionActual must already be filled by GetDatosSolicitud. The call runs off
                ' the UI thread so the loading indicator can stay on screen.
                Dim respuesta As ApiResponse = Await Task.Run(Function() Invitaciones.EnviarSolicitudInvitacionUsuario(InvitacionActual))
                ' The indicator is removed before any result message so the message isn't covered.
                PeldenixCargando.RemoveCargando(Me)
                If respuesta.Resultado = ApiEstado.OK Then
                    PeldenixMensaje.Mostrar("Solicitud enviada correctamente")
                    PeldenixVentana.Cerrar(True, Me)
                Else
                    PeldenixMensaje.Mostrar(respuesta.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            End If
        Catch ex As Exception
            ' This repeats the removal in case the exception was thrown after SetCargando.
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Cargando Informacion")
        Await CargarListaRoles()
        Await CargarListaOficinas()
        ' This default comes after both lists load. When editing, CargarDatos then replaces it
        ' with the invitation's office.
        Me.txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        If Editando Then
            CargarDatos()
            txbAceptar.Content = "Reenviar"
        End If

        PeldenixCargando.RemoveCargando(Me)
        ' Attaching last means role updates can't arrive before the first load has finished.
        Observable.Attach(Me)
    End Sub


End Class
