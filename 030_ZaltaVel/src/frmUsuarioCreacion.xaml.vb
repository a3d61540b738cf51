Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports BelneLio
Imports MelnoLia
Imports AlbeNor

''' <summary>
''' Runs a WPF screen for creating, editing, deleting and printing application users, with a grid of
''' all users and a detail form bound to one Usuario held in UsuarioActual. Loading fetches users
''' and terceros on background tasks, then attaches the form to Observable so it can reload terceros
''' when other screens report changes. Choosing a grid row or typing an existing login copies that
''' user into the form through SetUsuario. Saving and deleting read the form back through
''' GetUsuario, call Seguridad on a background task, then clear the form, reload the grid and notify
''' other observers with ActualizarUsuarios.
''' </summary>
Public Class frmUsuarioCreacion
    Implements IObserver

    ''' <summary>
    ''' The object being edited; GetUsuario writes into this same instance, so after a login lookup
    ''' the edits land on the matching element of listaUsuario itself.
    ''' </summary>
    Public UsuarioActual As New Usuario
    ''' <summary>
    ''' Last user list returned by CargarUsuarios; the login lookup searches it, and it is replaced
    ''' only when the API answers OK with a non-null list.
    ''' </summary>
    Public listaUsuario As New List(Of Usuario)
    ''' <summary>
    ''' Set at the end of UserControl_Loaded so the setup, including Observable.Attach, runs once
    ''' even if Loaded fires again.
    ''' </summary>
    Private cargoForm As Boolean
    Private Sub CargarImagenesFormulario()
        ' Relative pack URIs that resolve the icons inside the AlbeNor assembly's resources.
        ImgBtnLimpiar.Source = New Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnEliminar.Source = New Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub
    Private Sub CrearGrillaUsuario()
        ' Each Dato names a Usuario property the grid column reads, so renaming a property
        ' requires changing the matching string here.
        Dim Columnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "NumUsuario", .Titulo = "Numero", .TipoDato = TipoDatoGrilla.Numero, .Ancho = 60},
            New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "Login", .Titulo = "Login", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 100},
            New ColumnaGrilla With {.Dato = "FechaCreacion", .Titulo = "Fecha Creacion", .TipoDato = TipoDatoGrilla.Fecha, .FormatoDato = "dd/MM/yyyy"},
            New ColumnaGrilla With {.Dato = "FechaVigencia", .Titulo = "Vigente Hasta", .TipoDato = TipoDatoGrilla.Fecha, .FormatoDato = "dd/MM/yyyy"},
            New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 60, .Alineacion = System.Windows.HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "EsUsuarioCloud", .Titulo = "Usuario Cloud", .TipoDato = TipoDatoGrilla.Booleano, .Ancho = 90, .Alineacion = System.Windows.HorizontalAlignment.Center}
            }
        gridUsuarios.Columnas = Columnas
    End Sub
    Private Sub ValidaClientePeldenix()
        ' In cloud mode a login company with CodigoCliente 0 has no licence; only the save button
        ' is disabled, so deleting and printing stay available.
        If Helper.CloudModoActivo = True And Parametros.EmpresaIngreso.CodigoCliente = 0 Then
            PeldenixMensaje.Mostrar("La empresa con la que ingresó se encuentra sin licencia asignada." & Microsoft.VisualBasic.ControlChars.CrLf & "No podra editar ni agregar Usuarios a ésta empresa hasta que se le asigne su licencia.", "Error Licencia", MessageBoxButton.OK, MessageBoxImage.Information)
            btnGuardar.IsEnabled = False
        End If
    End Sub
    Private Function GetUsuario() As Usuario
        ' Copies every form field into UsuarioActual and returns that same object rather than a
        ' new one.
        UsuarioActual.Login = txbLoginUsuario.ValordelControl
        UsuarioActual.FechaCreacion = dtpFechaCreacion.ValordelControl
        UsuarioActual.Email = txbCorreo.ValordelControl
        UsuarioActual.Identificacion = txbIdentificacion.ValordelControl
        UsuarioActual.Nombre = txbNombreUsuario.ValordelControl
        ' The password comes from the confirmation box; BtnGuardar has already checked it equals
        ' txbClaveUsuario before calling this.
        UsuarioActual.Clave = txbClaveUsuarioConfirma.ValordelControl
        UsuarioActual.FechaVigencia = dtpFechaVigencia.ValordelControl
        UsuarioActual.EsSupervisor = chxEsSupervisorCaja.IsChecked.Value
        UsuarioActual.CodBarras = txbCodigoBarras.ValordelControl
        UsuarioActual.CausaEstado = txbCausaEstado.ValordelControl
        UsuarioActual.Estado = cbxEstadoLogin.ValordelControl
        UsuarioActual.CodigoCliente = AlbeNor.Parametros.EmpresaIngreso.CodigoCliente
        UsuarioActual.EsUsuarioCloud = chxEsUsuarioCloud.IsChecked.Value
        ' An empty tercero box clears the link; any other text goes through CLng, so text that is
        ' not numeric makes it throw.
        If String.IsNullOrWhiteSpace(Me.txbTerceroRelaciona.ValordelControl) = False Then
            UsuarioActual.Tercero = CLng(txbTerceroRelaciona.ValordelControl)
        Else
            UsuarioActual.Tercero = Nothing
        End If

        Return UsuarioActual
    End Function
    Private Sub SetUsuario(Usuario As Usuario)
        txbNoUsuario.ValordelControl = Usuario.NumUsuario
        dtpFechaCreacion.ValordelControl = Usuario.FechaCreacion
        txbLoginUsuario.ValordelControl = Usuario.Login
        txbCorreo.ValordelControl = Usuario.Email
        txbIdentificacion.ValordelControl = Usuario.Identificacion
        txbNombreUsuario.ValordelControl = Usuario.Nombre
        ' The stored password fills both boxes, so an unchanged user passes the save-time match
        ' check.
        txbClaveUsuario.ValordelControl = Usuario.Clave
        txbClaveUsuarioConfirma.ValordelControl = Usuario.Clave
        dtpFechaVigencia.ValordelControl = Usuario.FechaVigencia
        chxEsSupervisorCaja.IsChecked = Usuario.EsSupervisor
        txbCodigoBarras.ValordelControl = Usuario.CodBarras
        cbxEstadoLogin.ValordelControl = Usuario.Estado
        txbCausaEstado.ValordelControl = Usuario.CausaEstado
        txbTerceroRelaciona.ValordelControl = Usuario.Tercero
        ' In cloud mode every loaded user is shown as a cloud user, whatever the stored
        ' EsUsuarioCloud value.
        If Helper.CloudModoActivo Then
            chxEsUsuarioCloud.IsChecked = True
        Else
            chxEsUsuarioCloud.IsChecked = Usuario.EsUsuarioCloud
        End If
        Dim imagenUsuario As New System.Windows.Media.Imaging.BitmapImage()
        imagenUsuario.BeginInit()
        ' The photo is requested from the server's image handler using the user's Identificacion
        ' as the tercero id plus the API token; BitmapImage downloads it after EndInit.
        imagenUsuario.UriSource = New Uri(Api.HttpUrlServidor & "/Media/GetImage.ashx" & "?tipo=" & "tercero" & "&id=" & Usuario.Identificacion & "&token=" & AlbeNor.Parametros.TokenApi)
        imagenUsuario.EndInit()
        Me.imgUsuario.Source = imagenUsuario
        ' A loaded user's login is locked; only LimpiarFormulario unlocks it for a new entry.
        txbLoginUsuario.SoloLectura = True
    End Sub

    Private Sub LimpiarFormulario()
        txbNoUsuario.ValordelControl = ""
        txbLoginUsuario.ValordelControl = ""
        txbLoginUsuario.SoloLectura = False
        txbCorreo.ValordelControl = ""
        txbIdentificacion.ValordelControl = ""
        Me.txbNombreUsuario.ValordelControl = ""
        txbClaveUsuario.ValordelControl = ""
        txbClaveUsuarioConfirma.ValordelControl = ""
        chxEsSupervisorCaja.IsChecked = False
        chxEsUsuarioCloud.IsChecked = False
        txbCodigoBarras.ValordelControl = Nothing
        ' Estado defaults to "V", the same value set at load time.
        cbxEstadoLogin.ValordelControl = "V"
        txbCausaEstado.ValordelControl = ""
        txbTerceroRelaciona.ValordelControl = ""
        imgUsuario.Source = Nothing
        dtpFechaVigencia.ValordelControl = Parametros.FechaTrabajo
        dtpFechaCreacion.ValordelControl = Parametros.FechaTrabajo
        ' Replacing UsuarioActual detaches the form from the previously loaded user, so later
        ' saves fill a fresh object.
        UsuarioActual = New Usuario
        ' Delete stays disabled until a grid row is chosen.
        btnEliminar.IsEnabled = False
    End Sub
    Private Sub BtnLimpiar_Click(sender As Object, e As Windows.RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    Private Sub TxbLoginUsuario_SaleControl(sender As Object, e As EventArgs)
        Dim valor = txbLoginUsuario.ValordelControl
        If IsNothing(valor) = False Then
            ' Comparison ignores case and spaces, so typing "Juan Perez" matches a stored login
            ' "juanperez".
            valor = valor.ToString.ToLower.Replace(" ", "")

            Dim ListaFiltrada As List(Of Usuario) = listaUsuario.Where(Function(f) f.Login.ToLower.Replace(" ", "") = valor).ToList
            ' On a match the first matching user is loaded; with no match the typed login is kept
            ' for a new user.
            If ListaFiltrada.Count > 0 Then
                UsuarioActual = ListaFiltrada.First
                SetUsuario(UsuarioActual)
            End If
        End If
    End Sub

    Private Sub txbTerceroRelaciona_PresionaTecla(sender As Object, e As Windows.Input.KeyEventArgs)
        If e.Key = Windows.Input.Key.Enter Then
            ' Enter in the tercero box jumps to the save button, finishing keyboard entry.
            AlbeNor.Helpers.EnfocarControlAsync(btnGuardar)
        End If
    End Sub

    Private Async Function CargarUsuarios() As Task(Of Boolean)
        ' GetUsuarios runs on a thread-pool thread so the UI stays responsive; Item1 carries the
        ' API status and Item2 the list.
        Dim respuesta = Await Task.Run(Function() Seguridad.Seguridad.GetUsuarios(0, "", False, False, False))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            If IsNothing(respuesta.Item2) = False Then
                listaUsuario = respuesta.Item2

                ' Gives the grid the same list instance kept in listaUsuario.
                gridUsuarios.Datos = listaUsuario
            End If
        Else
            ' Only an API error returns False; an OK answer with no list keeps the old data and
            ' still returns True.
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error")
            Return False
        End If

        Return True
    End Function

    Private Sub GridUsuarios_SeleccionaItem(sender As Object, e As EventArgs)
        If IsNothing(gridUsuarios.ItemSeleccionado) = False Then
            ' The selected row becomes the edit target and enables delete.
            UsuarioActual = CType(gridUsuarios.ItemSeleccionado, Usuario)
            SetUsuario(UsuarioActual)
            btnEliminar.IsEnabled = True
            txbNombreUsuario.Enfocar()
        End If
    End Sub
    Private Sub BtnSalir_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub BtnGuardar_Click(sender As Object, e As Windows.RoutedEventArgs)
        Dim tieneError As Boolean
        ' Both password boxes must be non-blank before equality is tested; each blank box is
        ' flagged on its own, so both can be marked at once.
        If String.IsNullOrWhiteSpace(txbClaveUsuario.ValordelControl) Then
            txbClaveUsuario.TieneErrorControl = True
            tieneError = True
        End If
        If String.IsNullOrWhiteSpace(txbClaveUsuarioConfirma.ValordelControl) Then
            txbClaveUsuarioConfirma.TieneErrorControl = True
            tieneError = True
        End If
        If tieneError = False Then
            ' Example: "abc" and "abd" fail here and only the mismatch message is shown; nothing
            ' is sent.
            If txbClaveUsuario.ValordelControl = txbClaveUsuarioConfirma.ValordelControl Then
                Dim usuarioGuardar = GetUsuario()
                If IsNothing(usuarioGuardar) = False Then
                    ' The loading overlay covers the form while GuardarUsuario runs off the UI
                    ' thread.
                    PeldenixCargando.SetCargando(Me, "Guardando Datos...")
                    Dim respuesta = Await Task.Run(Function() Seguridad.Seguridad.GuardarUsuario(usuarioGuardar))
                    PeldenixCargando.RemoveCargando(Me)
                    If respuesta.Resultado = ApiEstado.OK Then
                        ' Clearing comes before reloading so the form no longer holds an object
                        ' from the old list once the grid receives the new one.
                        LimpiarFormulario()
                        Await CargarUsuarios()
                        ' Tells other attached observers the user list changed; this form ignores
                        ' that event in UpdateFromObservable.
                        Observable.Notify(TiposEventosObservables.ActualizarUsuarios)
                        PeldenixMensaje.Mostrar("Usuario guardado correctamente", "Ok")
                    Else
                        PeldenixMensaje.Mostrar(respuesta.DetalleTexto(), "Error")
                    End If
                End If
            Else
                PeldenixMensaje.Mostrar("La confirmacion de la clave no coincide", "Error")
            End If
        End If
    End Sub

    Private Async Sub BtnEliminar_Click(sender As Object, e As Windows.RoutedEventArgs)
        ' Only a user with NumUsuario above zero can be deleted, and only after a Yes answer.
        If UsuarioActual.NumUsuario > 0 Then
            If PeldenixMensaje.Mostrar("Esta Seguro que desea eliminar el Usuario?", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                ' The count of what is assigned to the user is fetched first; a count above zero
                ' blocks deletion with a message about assigned roles.
                Dim cantidad = Await Task.Run(Function() Seguridad.Seguridad.GetCantidadPorUsuario(CInt(UsuarioActual.NumUsuario)))
                If cantidad.Item1.Resultado = ApiEstado.OK Then
                    If IsNothing(cantidad.Item2) = False Then
                        If cantidad.Item2 > 0 Then
                            PeldenixMensaje.Mostrar("El usuario no puede ser eliminado porque tiene roles asignados", "Error")
                            LimpiarFormulario()
                        Else
                            PeldenixCargando.SetCargando(Me, "Eliminando Usuario...")
                            ' Delete follows the save pattern: overlay, background call, then
                            ' clear, reload and notify on success.
                            Dim respuesta = Await Task.Run(Function() Seguridad.Seguridad.EliminarUsuario(CInt(UsuarioActual.NumUsuario)))
                            PeldenixCargando.RemoveCargando(Me)
                            If respuesta.Item1.Resultado = ApiEstado.OK Then
                                LimpiarFormulario()
                                Await CargarUsuarios()
                                Observable.Notify(TiposEventosObservables.ActualizarUsuarios)
                                PeldenixMensaje.Mostrar("Usuario Eliminado correctamente", "Ok")
                            Else
                                PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error")
                                ' On failure the form is cleared too, so the user must be
                                ' reselected before retrying.
                                LimpiarFormulario()
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Async Sub BtnImprimir_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        ' The report is built from the grid's current columns and rows, with no logos.
        Dim reporte = Await ReportHelper.GetReporteFromGrilla(gridUsuarios, "Usuarios", Nothing, False, "", TipoLogoReporte.Ninguno, TipoLogoReporte.Ninguno)
        PeldenixCargando.RemoveCargando(Me)
        PeldenixRptVisualizar.PrevisualizarReporte(reporte, Nothing, True)
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As Windows.RoutedEventArgs)
        If cargoForm = False Then
            CrearGrillaUsuario()
            CargarImagenesFormulario()
            ' Both dates start at the working date from Parametros, as LimpiarFormulario also sets
            ' them.
            dtpFechaVigencia.ValordelControl = Parametros.FechaTrabajo
            dtpFechaCreacion.ValordelControl = Parametros.FechaTrabajo
            PeldenixCargando.SetCargando(Me, "Cargando Usuarios...")
            Await CargarUsuarios()
            ' One overlay spans both loads; only its text changes between them.
            PeldenixCargando.SetText("Cargando Terceros...", Me)
            Await CargarTercerosControl()
            PeldenixCargando.RemoveCargando(Me)
            ' Configured after CargarTercerosControl so the tercero box already holds its data
            ' list.
            AlbeNor.Helpers.ConfigurarControlTercero(txbTerceroRelaciona)
            Observable.Attach(Me)
            cbxEstadoLogin.ValordelControl = "V"
            txbLoginUsuario.Enfocar()
            ' The licence check runs last, so its message appears after loading finishes.
            ValidaClientePeldenix()
            cargoForm = True
        End If
    End Sub

    Private Async Function CargarTercerosControl() As Task(Of Boolean)
        ' Fetches all terceros and gives the same list to the tercero box and the identification
        ' box; on an API error both keep their previous lists.
        Dim respuesta = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            If IsNothing(respuesta.Item2) = False Then
                txbTerceroRelaciona.ListaDatos = respuesta.Item2
                txbIdentificacion.ListaDatos = respuesta.Item2
            End If
        End If

        ' Returns True whether or not the load succeeded.
        Return True
    End Function
#Region "Observable"

    ''' <summary>
    ''' Only ActualizarTerceros triggers work, reloading the tercero lists; every other event,
    ''' including ActualizarUsuarios, is ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarTerceros
                Await Me.CargarTercerosControl()
            Case Else

        End Select
    End Sub
#End Region
End Class
