' Lets the user fill in a contracting request on one screen built from four sub-forms (general
' data, need, responsible parties and items), all feeding the shared SolicitudActual object. On
' first load it sets the button icons and pushes an existing request into the sub-forms.
' Finalising validates the first step, copies each sub-form's data into SolicitudActual, and
' totals the items into the estimated value. It then sends the request to the API on a background
' thread. On success it clears the form, notifies observers and closes the window.
Imports VelraRo
Imports PeldeFen
Imports AlbeNor
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging

Partial Public Class frmSolicitudContratacion
    Inherits UserControl

    ''' <summary>
    ''' This must be assigned before Loaded fires. If it is Nothing at that point, a new empty
    ''' request is created and the sub-forms keep their defaults.
    ''' </summary>
    Public Property SolicitudActual As PeldeFen.SolicitudContratacionDTO
    Private cargoForm As Boolean
    ''' <summary>
    ''' WPF can raise Loaded again when the control re-enters the visual tree, so the flag keeps
    ''' images and data from being reloaded over the user's edits.
    ''' </summary>
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then
            Return
        End If
        Try
            CargarImagenesBotones()
            CargarSolicitud(SolicitudActual)
            cargoForm = True
        Catch ex As Exception

        Finally
            ' Set even when loading throws, so a failed load is not retried on a later Loaded
            ' event.
            cargoForm = True
        End Try
    End Sub

    Private Sub CargarImagenesBotones()
        Me.ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        Me.ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub
    ''' <summary>
    ''' Only index 0 does any checking; any other index, such as 1, keeps the initial valid result
    ''' and passes. Only one form's errors are shown at a time. If the general form fails, its
    ''' messages appear and the need form is not checked.
    ''' </summary>
    Private Function ValidarPaso(indice As Integer) As Boolean
        Dim validacion As New ResultadoValidacion With {.EsValido = True}
        Select Case indice
            Case 0
                validacion = Me.formInformacionGeneral.Validar()
                If validacion.EsValido Then
                    Dim validacion2 = Me.formInformacionNecesidad.Validar()
                    If Not validacion2.EsValido Then validacion = validacion2
                End If
        End Select
        If Not validacion.EsValido Then
            PeldenixMensaje.Mostrar(Helpers.MostrarListaErrores(validacion.Mensajes), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Writes into the object held by SolicitudActual. The request handed to CargarSolicitud
    ''' therefore receives the edits directly.
    ''' </summary>
    Private Sub GuardarPaso(indice As Integer)
        Select Case indice
            Case 0
                Dim datosGenerales = Me.formInformacionGeneral.ObtenerDatos()
                With SolicitudActual
                    .TipoContratacionId = datosGenerales.TipoContratacionId
                    .CodigoTipoContratacion = datosGenerales.CodigoTipoContratacion
                    .ClaseSolicitudId = datosGenerales.ClaseSolicitudId
                    .CodigoClaseSolicitud = datosGenerales.CodigoClaseSolicitud
                    .ModalidadProcesoId = datosGenerales.ModalidadProcesoId
                    .CodigoModalidadProceso = datosGenerales.CodigoModalidadProceso
                    ' The sub-form's area Id values go into the request's Codigo fields.
                    .AreaSolicitanteCodigo = datosGenerales.AreaSolicitanteId
                    .AreaSolicitanteNombre = datosGenerales.AreaSolicitanteNombre
                    .AreaPresupuestoCodigo = datosGenerales.AreaPresupuestoId
                    .AreaPresupuestoNombre = datosGenerales.AreaPresupuestoNombre
                    .FuncionarioSolicitante = datosGenerales.FuncionarioSolicitante
                    .NombreFuncionarioSolicitante = datosGenerales.NombreFuncionarioSolicitante
                    .CargoFuncionarioSolicitante = datosGenerales.CargoFuncionarioSolicitante
                    .Vigencia = datosGenerales.Vigencia

                End With
                Dim datosNecesidad = Me.formInformacionNecesidad.ObtenerDatos()

                With Me.SolicitudActual
                    .Objeto = datosNecesidad.Objeto
                    .Justificacion = datosNecesidad.Justificacion
                    .Alcance = datosNecesidad.Alcance
                    .LugarEjecucion = datosNecesidad.LugarEjecucion
                    .LugarEntrega = datosNecesidad.LugarEntrega
                    .ZonaMunicipio = datosNecesidad.ZonaMunicipio
                End With

                Dim datosResponsables = Me.formInformacionResponsables.ObtenerDatos()
                With Me.SolicitudActual
                    .LiderSolicitante = datosResponsables.LiderSolicitante
                    .LiderBeneficiario = datosResponsables.LiderBeneficiario
                    .InterventorSupervisorSugerido = datosResponsables.InterventorSupervisorSugerido
                End With

            Case 1
                Me.SolicitudActual.ListaSolicitudItem = Me.formItems.ObtenerDatos(False)
                ' The estimated value is recomputed from the item lines on every save. For
                ' example, lines with ValorTotal 100 and 250 give 350, and an empty list gives 0.
                Me.SolicitudActual.ValorEstimado = Me.SolicitudActual.ListaSolicitudItem.Sum(Function(s) s.ValorTotal)
        End Select
    End Sub

    ''' <summary>
    ''' Replaces the request object before clearing the sub-forms, so later saves start from an
    ''' empty request.
    ''' </summary>
    Private Sub LimpiarFormulario()
        SolicitudActual = New SolicitudContratacionDTO
        Me.formInformacionGeneral.Limpiar()
        Me.formInformacionNecesidad.Limpiar()
        Me.formInformacionResponsables.Limpiar()
        Me.formItems.Limpiar()
    End Sub
    Public Sub CargarSolicitud(solicitud As PeldeFen.SolicitudContratacionDTO)
        If solicitud Is Nothing Then
            SolicitudActual = New SolicitudContratacionDTO
        Else
            SolicitudActual = solicitud
            Me.formInformacionGeneral.CargarDatos(solicitud)
            Me.formInformacionNecesidad.CargarDatos(solicitud)
            Me.formInformacionResponsables.CargarDatos(solicitud)
            Me.formItems.CargarDatos(solicitud.ListaSolicitudItem)
        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub BtnFinalizar_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' Validation and saving happen in order per step. If step 0 fails, nothing is copied
            ' and no API call is made.
            For i As Integer = 0 To 1
                If Not ValidarPaso(i) Then Return
                GuardarPaso(i)

            Next
            PeldenixCargando.SetCargando(Me, "Guardando solicitud...")
            ' Task.Run keeps the UI thread free during the API call, while the loading overlay
            ' blocks further clicks.
            Dim resuestaApi As ApiResponse = Await Task.Run(Function() ApiContratacion.GuardarSolicitudContratacion(SolicitudActual))

            ' The overlay is removed before the result is checked, and again in the Catch block,
            ' so it never stays up after an error.
            PeldenixCargando.RemoveCargando(Me)
            If resuestaApi.Resultado <> ApiEstado.OK Then
                PeldenixMensaje.Mostrar(resuestaApi.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Return
            End If
            PeldenixMensaje.Mostrar("Solicitud guardada correctamente.", "Proceso terminado", MessageBoxButton.OK, MessageBoxImage.Information)
            ' The form is cleared before observers are notified and the window closes, so a reused
            ' instance starts empty.
            Me.LimpiarFormulario()
            Observable.Notify(TiposEventosObservables.ActualizarSolicitudesContratacion)
            PeldenixVentana.Cerrar(Nothing, Me)
        Catch ex As Exception
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub BtnToggleCabecera_Click(sender As Object, e As RoutedEventArgs)
        ' The new state is taken from expGeneral alone, and both expanders are then forced to
        ' match it.
        Dim expandir = Not Me.expGeneral.IsExpanded
        Me.expGeneral.IsExpanded = expandir
        Me.expNecesidad.IsExpanded = expandir
        Me.lblToggleCabecera.Text = If(expandir, "Contraer datos", "Mostrar datos")
        Me.iconToggleCabecera.Kind = If(expandir, MaterialDesignThemes.Wpf.PackIconKind.ChevronUp, MaterialDesignThemes.Wpf.PackIconKind.ChevronDown)
    End Sub
End Class
