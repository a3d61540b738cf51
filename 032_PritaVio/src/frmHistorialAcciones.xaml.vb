' Shows the action history of a procedure (Tramite) next to a read-only dynamic form for one of
' its steps. On load it fetches the current user, then the procedure with its history, sets the
' grid title and starts building the step form. It then adds grid columns and fills the summary
' text boxes. The step used for the form's resource, its data and its label is the procedure's
' current step for "INICIADOR" users or when there is no history, otherwise the first history
' entry. CargoForm limits the load sequence to one run per instance.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports DevExpress.XtraPrint.Native
Imports VelraRo
Imports BelneLio
Imports SolvoTra
Imports AlbeNor

Partial Public Class frmHistorialAcciones

    ''' <summary>
    ''' Set at the end of the load sequence so later Loaded events skip the whole reload.
    ''' </summary>
    Private CargoForm As Boolean = False
    Public TramiteActual As New Tramite()
    Public Usuario As New Usuario()
    ''' <summary>
    ''' Copy of the server history plus one extra row for the procedure's latest action, built in
    ''' CargarHistorialAcciones.
    ''' </summary>
    Private listaHistorialAcciones As New List(Of SolvoTra.HistorialAcciones)
    ''' <summary>
    ''' Set in CargarPantalla before CargarInformacionFormulario runs, which calls Inicializar on
    ''' it.
    ''' </summary>
    Dim formularioActual As IFormularioDinamico
    Public InfoTramite As New TramitesInformacion()
#Region "Crear grillas"


    ''' <summary>
    ''' The four predefined columns come first, then any columns the grid already has are appended
    ''' after them, and the grid's column list is replaced by the combined list.
    ''' </summary>
    Private Sub CrearGrillaHistorialAcciones()
        Dim columnasHistorialAcciones As ListaColumnaGrilla = New ListaColumnaGrilla From {
            New ColumnaGrilla() With {
                .Dato = "NombreAccion",
                .Titulo = "Acción",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .AutoAncho = True
            },
            New ColumnaGrilla() With {
                .Dato = "NombrePaso",
                .Titulo = "Paso",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .AutoAncho = True
            },
            New ColumnaGrilla() With {
                .Dato = "UsuarioModificacion",
                .Titulo = "Usuario",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Ancho = 100,
                .AutoAncho = True
            },
            New ColumnaGrilla() With {
                .Dato = "FechaModificacion",
                .Titulo = "Fecha de modificación",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .AutoAncho = True
            }
        }
        For Each columnaGrilla In gridHistorialAcciones.Columnas
            columnasHistorialAcciones.Add(columnaGrilla)
        Next

        gridHistorialAcciones.Columnas = columnasHistorialAcciones
    End Sub

#End Region

    Private Sub SetTramite()
        ' By the time this runs, TramiteActual is the instance returned by the history API, not
        ' the one assigned by the caller.
        txbNumTramite.ValordelControl = TramiteActual.Consecutivo
        txbEstadoTramite.ValordelControl = TramiteActual.NombreEstadoTramite
        txbPasoActual.ValordelControl = TramiteActual.NombrePaso
        txbIniciadoPor.ValordelControl = TramiteActual.UsuarioInicia
        txbAsunto.ValordelControl = TramiteActual.AsuntoTexto
    End Sub


    Private Sub gridHistorialAcciones_EnfocaItem(sender As Object, e As EventArgs)

    End Sub

    Private Sub gridHistorialAcciones_SeleccionaItem(sender As Object, e As EventArgs)

    End Sub

    Private Sub CargarInformacionFormulario()
        Dim idPaso As String
        Dim nombrePaso As String
        ' Same step rule as CargarPantalla. Another user type with a non-empty history leaves
        ' idPaso and nombrePaso unset, so the request carries a null step.
        If TramiteActual.TipoUsuario = "INICIADOR" OrElse TramiteActual.HistorialAcciones Is Nothing OrElse Not TramiteActual.HistorialAcciones.Any() Then
            idPaso = TramiteActual.IdPasoActual

            nombrePaso = TramiteActual.NombrePaso
        ElseIf TramiteActual.TipoUsuario = "PARTICIPANTE" Then
            ' The first history entry is taken as the participant's step. CargarPantalla and the
            ' load title use this same entry.
            idPaso = TramiteActual.HistorialAcciones(0).IdPasoFlujo
            nombrePaso = TramiteActual.HistorialAcciones(0).NombrePaso
        End If

        ' Serialized to JSON with the two properties IdPaso and IdTramite, which is the request
        ' body for GetinformacionTramite.
        Dim tupla = New With {.IdPaso = idPaso, .IdTramite = TramiteActual.Id}
        Dim json As String = Newtonsoft.Json.JsonConvert.SerializeObject(tupla)

        If IsNothing(tupla) = False Then
            ' This call runs synchronously on the UI thread, unlike the history load. The overlay
            ' set by CargarPantalla is removed right after it returns.
            Dim resultado = ApiTramites.GetinformacionTramite(json)
            PeldenixCargando.RemoveCargando(Me)
            If resultado.Item1.Resultado = ApiEstado.OK Then
                InfoTramite = resultado.Item2
                If InfoTramite IsNot Nothing AndAlso InfoTramite.Informacion IsNot Nothing Then
                    ' When step data is returned, the form gets that data and the chosen step's
                    ' name.
                    formularioActual.Inicializar(InfoTramite.Informacion, nombrePaso)

                Else
                    ' With no data, the form is initialized empty and labelled with the
                    ' procedure's current step name, even for participants.
                    formularioActual.Inicializar(Nothing, TramiteActual.NombrePaso)
                End If
            Else
                ' On an API error only the message is shown, and the form is left uninitialized.
                PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error")
            End If


        End If
    End Sub

    ''' <summary>
    ''' The API call runs on a worker thread, and the grid updates happen after the await. It
    ''' returns True whatever the outcome, because callers only await it.
    ''' </summary>
    Private Async Function CargarHistorialAcciones() As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Cargando historial de acciones...")

        Dim resultado = Await Task.Run(Function() ApiTramites.CargarHistorialAcciones(TramiteActual.Id, Parametros.UsuarioIngreso.Login))
        PeldenixCargando.RemoveCargando(Me)
        If resultado.Item1.Resultado = ApiEstado.OK Then
            If resultado.Item2 IsNot Nothing Then
                ' Replaces the procedure, so TipoUsuario, HistorialAcciones and the summary fields
                ' read later all come from this response.
                TramiteActual = resultado.Item2

                If TramiteActual.HistorialAcciones IsNot Nothing Then
                    ' A new list keeps the appended row out of TramiteActual.HistorialAcciones.
                    ' Index 0 of that history is still used for step selection.
                    listaHistorialAcciones = New List(Of SolvoTra.HistorialAcciones)(TramiteActual.HistorialAcciones)
                    gridHistorialAcciones.Datos = listaHistorialAcciones

                End If
                ' Adds the procedure's own latest action as the last row. With 3 history entries
                ' the grid shows 4 rows. With no history it shows this row alone.
                Dim historialActual = New HistorialAcciones With {.NombreAccion = TramiteActual.NombreAccion,
                        .UsuarioModificacion = TramiteActual.ModificadoPor,
                        .NombrePaso = TramiteActual.NombrePaso,
                        .FechaModificacion = TramiteActual.FechaModificacion}

                listaHistorialAcciones.Add(historialActual)
                gridHistorialAcciones.Datos = listaHistorialAcciones
            Else
                ' When no procedure comes back, the grid keeps whatever data it had.
                PeldenixNotificacion.Mostrar("No tienes trámites pendientes en este momento", "Historial de acciones", 3)
            End If
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error consultando el historial de acciones", MessageBoxButton.OK, MessageBoxImage.Error)

        End If
        Return True
    End Function
    ''' <summary>
    ''' The security call runs on a worker thread, and Usuario is replaced only when the result is
    ''' OK.
    ''' </summary>
    Private Async Function CargarUsuario() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function()
                                           Return Seguridad.Seguridad.GetUsuarioFlujo()
                                       End Function)
        If resultado.Item1.Resultado = ApiEstado.OK Then

            If IsNothing(resultado) <> True Then
                Usuario = resultado.Item2
            End If

        End If

        Return True
    End Function

#Region "botones"


    Private Sub VerDetalleAccion_Click(sender As Object, e As RoutedEventArgs)
        ' The row that owns the clicked button (its cell's RowData.Row), not the grid's selected item.
        Dim historialAcciones As SolvoTra.HistorialAcciones = TryCast(DirectCast(sender, FrameworkElement).DataContext?.RowData.Row, SolvoTra.HistorialAcciones)
        ' With no row there is nothing to show.
        If historialAcciones Is Nothing Then
            Return
        End If

        ' Opens the rejection reason of that row read-only in a window owned by this control.
        PeldenixVentana.Mostrar(New frmMotivoRechazo() With {.MotivoRechazo = historialAcciones.MotivoRechazo, .ModoLectura = True}, "Motivo del rechazo", Me, 250, 450, False, False)
    End Sub


#End Region

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Keeps the step form container non-interactive, together with DeshabilitarControles later
        ' on.
        Me.gridContenedorRecurso.IsEnabled = False

        If Not CargoForm Then
            ' The history must finish loading first, because the title and CargarPantalla read the
            ' TramiteActual it returns.
            Await CargarUsuario()
            Await CargarHistorialAcciones()
            'valida el titulo dinamico dependiendo si el usuario es iniciador o no
            If TramiteActual.TipoUsuario = "INICIADOR" Then
                gridHistorialAcciones.Titulo = $"Historial de acciones sobre trámite {TramiteActual.Consecutivo}"
            ElseIf TramiteActual.TipoUsuario = "PARTICIPANTE" Then
                If TramiteActual.HistorialAcciones IsNot Nothing AndAlso TramiteActual.HistorialAcciones.Any() Then
                    gridHistorialAcciones.Titulo = $"Historial de acciones sobre '{TramiteActual.HistorialAcciones(0).NombrePaso}'"

                Else
                    gridHistorialAcciones.Titulo = $"Historial de acciones sobre '{TramiteActual.NombrePaso}'"
                End If
            End If
            ' CargarPantalla is an Async Sub and is not awaited. The columns, the summary and
            ' CargoForm are set while the form may still be waiting for FormularioCargado.
            CargarPantalla()
            CrearGrillaHistorialAcciones()
            SetTramite()
            CargoForm = True
        End If
    End Sub
    ''' <summary>
    ''' Picks the step resource, hosts the form built for it, waits until the form reports it is
    ''' loaded, then fills it with the step's data.
    ''' </summary>
    Private Async Sub CargarPantalla()
        PeldenixCargando.SetCargando(Me, "Cargando Informacion del tramite...")

        Dim idReciurso As String
        If TramiteActual.TipoUsuario = "INICIADOR" OrElse TramiteActual.HistorialAcciones Is Nothing OrElse Not TramiteActual.HistorialAcciones.Any() Then
            idReciurso = TramiteActual.NombreRecursoPaso
        Else
            idReciurso = TramiteActual.HistorialAcciones(0).NombreRecursoPaso
        End If


        ' The factory is keyed by the step's resource name, chosen by the same rule as
        ' CargarInformacionFormulario.
        Dim formulario = FormularioFactory.Crear(idReciurso)
        formularioActual = formulario

        ' Clearing first means only one step form is ever hosted in the container.
        gridContenedorRecurso.Children.Clear()
        gridContenedorRecurso.Children.Add(formulario)

        formulario.DeshabilitarControles()

        ' The TaskCompletionSource turns the FormularioCargado event into something that can be
        ' awaited, so data is pushed only after the form signals it is ready.
        Dim tcs = New TaskCompletionSource(Of Boolean)()
        If formularioActual IsNot Nothing Then
            AddHandler formularioActual.FormularioCargado, Sub(sender2, e2)
                                                               tcs.SetResult(True)
                                                           End Sub
        End If
        Await tcs.Task
        ' Runs on the UI context after the event fires. It removes the overlay set at the start of
        ' this method, and the next line removes it again.
        CargarInformacionFormulario()
        PeldenixCargando.RemoveCargando(Me)

    End Sub

End Class
