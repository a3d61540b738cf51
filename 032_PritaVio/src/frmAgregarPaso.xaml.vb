' Builds the WPF form for creating or editing one step of a workflow definition: its name, view,
' allowed actions, each action's destination step and who may act on it. When the form loads, it
' fetches the users, positions, areas, views and actions catalogs in sequence; in edit mode it
' then fills the controls from PasoActual. Selecting actions sets shared flags (tieneIniciar,
' tieneFinalizar, accionesConPasoHacia) that the validation rules and the step-type calculation
' later read. Saving in create mode sends the step with its actions, then its permissions, and may
' then repoint the previous last step's self-referencing actions at the new step. Saving in edit
' mode sends one JSON document that holds step, actions and permissions together.
Imports System.Collections.Generic
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Media3D
Imports Newtonsoft.Json
Imports VelraRo
Imports BelneLio
Imports SolvoTra
Imports AlbeNor

Partial Public Class frmAgregarPaso
    Inherits UserControl

    ''' <summary>
    ''' Guard set at the end of the first Loaded run, so a later Loaded event (for example when the
    ''' control is re-attached) does not fetch the catalogs again or overwrite what the user typed.
    ''' </summary>
    Private CargoForm As Boolean

    ''' <summary>
    ''' Action catalog without the base codes in ACCIONES_BASE; this is the list offered in the
    ''' picker, while ListaAcciones keeps the full catalog for code and id lookups.
    ''' </summary>
    Public ListaAccionesVisual As New List(Of Acciones)
    Public ListaAcciones As New List(Of Acciones)
    ''' <summary>
    ''' Subset of the selected actions that require a destination step, recomputed by
    ''' AsignarPasoAccion; create mode refuses to save a non-final step while it is empty.
    ''' </summary>
    Public accionesConPasoHacia As New List(Of Acciones)
    Public FlujoActual As New DefinicionesFlujos
    Public Edicion As Boolean = False
    ''' <summary>
    ''' Number of steps the flow already has: a new step gets OrdenPaso = TotalRegistro + 1, and a
    ''' value of 0 makes the Iniciar action mandatory.
    ''' </summary>
    Public TotalRegistro As Integer

    ''' <summary>
    ''' Step being edited; read only when Edicion is True, to fill the form and to supply the Id
    ''' kept on update.
    ''' </summary>
    Public PasoActual As New PasoFlujoDto()
    ''' <summary>
    ''' Points the shared application logger at the flow service's log endpoint, tagging entries
    ''' with the logged-in user's login.
    ''' </summary>
    Private Sub SetLogger()
        VelraRo.AppLogger.Configure(New ApiAppLogWriter("/Flujos/SetFlujos.asmx/GuardarLog"), Parametros.UsuarioIngreso.Login)

    End Sub

    Private ListaCargos As New List(Of BelneLio.Cargo)
    Private ListaAreas As New List(Of BelneLio.Area)
    Private ListaUsuarios As New List(Of VelraRo.Usuario)
    ''' <summary>
    ''' Existing steps of the current flow; used to find the step after a given order, the last
    ''' created step and other steps already marked as start or end.
    ''' </summary>
    Public PasosSegunFlujo As New List(Of PasoFlujoDto)

    Private PasoAGuardar As New PasoFlujoCrear
    Private PasoActualizar As New PasoFlujoCrear
    Private UltimoPasoCreado As New PasoFlujoDto
    ''' <summary>
    ''' Action-to-destination pairs; IdPasoFlujo holds the destination step Id, or "1" for "the next
    ''' step by order". Filled from PasoActual when editing and handed to the destination dialog.
    ''' </summary>
    Private accionesAsignadas As List(Of AccionPorPaso) = New List(Of AccionPorPaso)
    Private resumenPasoHacia As String
    Private nuevoIdPaso As String
    Private tieneIniciar As Boolean
    Private tieneFinalizar As Boolean
    Private esIntermedio As Boolean
    Private ListaAccionesSeleccionadas As List(Of Acciones) = New List(Of Acciones)
    ''' <summary>
    ''' Raised while SetPasoFlujoAsync sets the permission checkboxes, so TipoPermiso_Checked does
    ''' not react to those programmatic changes.
    ''' </summary>
    Private CargandoPermisos As Boolean = False
    ''' <summary>
    ''' Codes always added in front of the user's action selection; they are hidden from the picker
    ''' and prepended to its result again.
    ''' </summary>
    Public Const ACCIONES_BASE As String = "CERRAR;GUARDAR"
    ''' <summary>
    ''' Takes the step with the highest OrdenPaso as UltimoPasoCreado (a side effect other methods
    ''' rely on) and reports whether that step already points to a next step. That Id is reserved
    ''' for the next step to be created, which GenerarIdNuevoPaso and the post-save update in
    ''' btnGuardar_Click both use.
    ''' </summary>
    Public Function UltimoPasoCreadoEnSistema() As Boolean
        If PasosSegunFlujo Is Nothing OrElse Not PasosSegunFlujo.Any() Then
            Return False
        End If

        ' Ties on OrdenPaso are broken by list order, because OrderByDescending is a stable sort.
        UltimoPasoCreado = PasosSegunFlujo.
                           OrderByDescending(Function(x) x.OrdenPaso).
                           FirstOrDefault()

        If UltimoPasoCreado Is Nothing Then
            Return False
        End If

        Return Not String.IsNullOrWhiteSpace(UltimoPasoCreado.IdProximoPaso)
    End Function

    Private pasos As New List(Of PasoFlujoDto) From {
        New PasoFlujoDto() With {.Id = "0", .NombrePaso = "Al mismo paso"}
    }
    ''' <summary>
    ''' Walks the whole visual tree below grid recursively, flagging every required PeldenixTexto or
    ''' PeldenixBusq whose value is blank and clearing the flag on all others. It does not stop at
    ''' the first error, so every missing field is marked in one pass; it returns True only when
    ''' none are missing.
    ''' </summary>
    Private Function ValidarControles(grid As DependencyObject) As Boolean
        Dim hasError As Boolean = False
        For i As Integer = 0 To VisualTreeHelper.GetChildrenCount(grid) - 1
            Dim child As DependencyObject = VisualTreeHelper.GetChild(grid, i)

            If TypeOf child Is PeldenixTexto Then
                Dim control = DirectCast(child, PeldenixTexto)
                If control.EsObligatorio AndAlso String.IsNullOrWhiteSpace(control.ValordelControl) Then
                    control.TieneErrorControl = True
                    hasError = True
                Else
                    control.TieneErrorControl = False
                End If
            End If

            If TypeOf child Is PeldenixBusq Then
                Dim control = DirectCast(child, PeldenixBusq)
                If control.EsObligatorio AndAlso String.IsNullOrWhiteSpace(control.ValordelControl) Then
                    control.TieneErrorControl = True
                    hasError = True
                Else
                    control.TieneErrorControl = False
                End If
            End If

            ' Recursion reaches fields nested inside panels or borders; a failure anywhere below
            ' turns the whole result into False.
            If VisualTreeHelper.GetChildrenCount(child) > 0 Then
                If Not ValidarControles(child) Then
                    hasError = True
                End If
            End If
        Next

        Return Not hasError
    End Function

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Maps a step Id to the Id of the step whose OrdenPaso is exactly one higher; for example, a
    ''' step at order 3 resolves to the step at order 4. It falls back to the same Id when the step
    ''' is not in the list or nothing follows it.
    ''' </summary>
    Private Function ResolverDestinoAccion(
                                               idPasoActual As String,
                                                       listaPasos As List(Of PasoFlujoDto)
                                               ) As String

        Dim pasoEncontrado = listaPasos.
                         FirstOrDefault(Function(p) p.Id = idPasoActual)

        ' A new step that is not yet in the list, as in create mode, resolves to itself.
        If pasoEncontrado Is Nothing Then Return idPasoActual

        ' Paso siguiente por orden (no por id)
        Dim pasoSiguiente = listaPasos.
                            OrderBy(Function(p) p.OrdenPaso).
                            FirstOrDefault(Function(p) p.OrdenPaso = pasoEncontrado.OrdenPaso + 1)

        ' Fallback: si por alguna razón no hay siguiente, quedarse en el mismo paso
        If pasoSiguiente IsNot Nothing Then
            Return pasoSiguiente.Id
        Else
            Return idPasoActual
        End If
    End Function

    ''' <summary>
    ''' Turns the selected actions into creation records for the step. Each record stores the origin
    ''' step, the resolved destination step and a readable summary, and records have no Id yet.
    ''' </summary>
    Private Function ConstruirAccionesPaso(
    idPasoActual As String,
    nombrePasoActual As String
) As List(Of PasosFlujosAccionesCrear)

        Dim accionesPaso As New List(Of PasosFlujosAccionesCrear)

        ' Ensures the destination lookups below have a list to search, even when no steps were
        ' supplied.
        If PasosSegunFlujo Is Nothing Then
            PasosSegunFlujo = New List(Of PasoFlujoDto)
        End If

        For Each accion In ListaAccionesSeleccionadas

            Dim asignacion = accionesAsignadas.
                             FirstOrDefault(Function(x) x.IdAccion = accion.Id)

            Dim idPasoHacia As String

            ' Only actions that need a destination consult accionesAsignadas; all others always
            ' point back to the current step.
            If accion.RequierePasoHacia Then

                If asignacion IsNot Nothing Then
                    ' "1" is the marker for "next step by order" and is resolved against the step
                    ' orders. Any other value is used as a literal step Id.
                    If asignacion.IdPasoFlujo = "1" Then
                        ' Al paso siguiente por orden
                        idPasoHacia = ResolverDestinoAccion(idPasoActual, PasosSegunFlujo)
                    Else
                        idPasoHacia = asignacion.IdPasoFlujo
                    End If
                Else
                    ' Sin asignación → quedarse en el mismo paso
                    idPasoHacia = idPasoActual
                End If

            Else
                idPasoHacia = idPasoActual
            End If

            ' Nombre del destino para el Resumen de la acción.
            Dim pasoDestino = PasosSegunFlujo.FirstOrDefault(Function(p) p.Id = idPasoHacia)
            ' If the destination is not a known step (for example the current new step itself),
            ' the summary shows the current step's name instead.
            Dim nombreDestino = If(pasoDestino IsNot Nothing, pasoDestino.NombrePaso, nombrePasoActual)

            ' Summary example: action Aprobar on step Revision with destination Cierre yields
            ' "Accion:[Aprobar]-PasoActual:[Revision]-PasoHacia:[Cierre]".
            accionesPaso.Add(New PasosFlujosAccionesCrear With {
                .Id = Nothing,
                .Resumen = $"Accion:[{accion.Nombre}]-PasoActual:[{nombrePasoActual}]-PasoHacia:[{nombreDestino}]",
                .IdAccion = accion.Id,
                .IdPasoFlujo = idPasoActual,
                .IdPasoHacia = idPasoHacia
            })
        Next

        Return accionesPaso
    End Function

    ''' <summary>
    ''' Base record for a new step; the Id, start/end flags and next-step Id are filled in later by
    ''' GetCreacionPaso.
    ''' </summary>
    Private Function ConstruirPasoBaseCreacion() As PasoFlujoCrear
        Return New PasoFlujoCrear With {
            .NombrePaso = txbNombre.ValordelControl,
            .IdRecursoPeldenix = cbxVistas.ValordelControl,
            .IdDefinicionFlujo = FlujoActual.Id,
            .OrdenPaso = TotalRegistro + 1
        }
    End Function
    ''' <summary>
    ''' Reuses the Id the current last step already reserved as its next step, so that step's link
    ''' is satisfied by the new one; otherwise it generates a fresh GUID. It calls
    ''' UltimoPasoCreadoEnSistema, which also refreshes UltimoPasoCreado.
    ''' </summary>
    Private Function GenerarIdNuevoPaso() As String

        If UltimoPasoCreadoEnSistema() Then
            ' El paso actual es el proximo del paso ultimo segun el sistema
            Return UltimoPasoCreado.IdProximoPaso
        Else
            ' El paso actual no es el proximo del paso del ultimo segun el sistema
            Return Guid.NewGuid().ToString()
        End If

    End Function

    ''' <summary>
    ''' Decides the IdProximoPaso stored on the evaluated step. A fresh GUID is reserved only when
    ''' no existing step follows it by order and some assignment uses the "1" (next step) marker.
    ''' Every other case returns Nothing, including when a following step already exists.
    ''' </summary>
    Private Function ResolverProximoPaso(
     pasoEvaluado As PasoFlujoCrear,
     listaPasos As List(Of PasoFlujoDto)
 ) As String

        If listaPasos Is Nothing Then listaPasos = New List(Of PasoFlujoDto)()
        Dim pasoSiguiente = listaPasos.
                        FirstOrDefault(Function(p) p.Id = pasoEvaluado.Id)

        If pasoSiguiente Is Nothing Then

            ' A step not found in the list, as for a brand-new Id, is treated as having no
            ' successor.
            If accionesAsignadas.Any(Function(a) a.IdPasoFlujo = "1") Then
                Return Guid.NewGuid().ToString()
            Else
                Return Nothing
            End If
        Else
            ' Looks for the step at OrdenPaso + 1; for example, a step at order 2 needs a step at
            ' order 3 for this branch to find a successor.
            Dim pasoSiguienteById = listaPasos.OrderBy(Function(p) p.OrdenPaso).FirstOrDefault(Function(p) p.OrdenPaso = pasoSiguiente.OrdenPaso + 1)

            If pasoSiguienteById Is Nothing Then

                If accionesAsignadas.Any(Function(a) a.IdPasoFlujo = "1") Then
                    Return Guid.NewGuid().ToString()
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If

        End If

    End Function

    ''' <summary>
    ''' Sets the start/end flags from the selected actions: Iniciar makes a start step and takes
    ''' precedence, Finalizar makes an end step, and anything else is an intermediate step. It also
    ''' records the intermediate case in esIntermedio.
    ''' </summary>
    Private Sub CalcularTipoPaso(paso As PasoFlujoCrear)
        If tieneIniciar Then
            paso.EsInicio = True
            paso.EsFinal = False
            esIntermedio = False
            Return
        End If

        If tieneFinalizar Then
            paso.EsInicio = False
            paso.EsFinal = True
            esIntermedio = False
            Return
        End If

        ' Paso NORMAL / INTERMEDIO
        paso.EsInicio = False
        paso.EsFinal = False
        esIntermedio = True
    End Sub

    ''' <summary>
    ''' Checks the flow rules against the current action selection and shows the first failing rule
    ''' as a red notification. Rules are checked in order and the method returns False at the first
    ''' failure, so only one message appears at a time.
    ''' </summary>
    Private Function ValidarReglasPaso(esEdicion As Boolean, idPasoActual As String) As Boolean

        If PasosSegunFlujo Is Nothing Then PasosSegunFlujo = New List(Of PasoFlujoDto)

        ' True when at least one selected action needs a destination. Rule 1 requires this for
        ' non-final steps and rule 6 forbids it for final ones, so a valid step is either final
        ' without such actions or non-final with at least one.
        Dim accion_Paso_Hacia As Boolean = ListaAccionesSeleccionadas.Any(Function(a) a.RequierePasoHacia)

        ' 1) Regla general: NO final debe tener otras acciones que lleven a otros pasos.
        If Not tieneFinalizar AndAlso Not accion_Paso_Hacia Then
            PeldenixNotificacion.Mostrar("Debe agregar una acción que lleve a otro paso.", "Validación", 3, Nothing, Brushes.Red)
            Return False
        End If

        ' 2) No pueden estar juntas INICIAR y FINALIZAR
        If tieneIniciar AndAlso tieneFinalizar Then
            PeldenixNotificacion.Mostrar("No pueden estar juntas las acciones Iniciar y Finalizar", "Validación", 3, Nothing, Brushes.Red)
            Return False
        End If

        ' 3) Primer paso debe tener Iniciar
        If TotalRegistro = 0 AndAlso Not tieneIniciar Then
            PeldenixNotificacion.Mostrar("El primer paso debe tener la acción Iniciar", "Validación", 3, Nothing, Brushes.Red)
            Return False
        End If

        ' 4) No puede existir otro paso con Iniciar
        If tieneIniciar AndAlso PasosSegunFlujo.Any(Function(p) p.Id <> idPasoActual AndAlso p.EsInicio) Then
            ' Steps with the same Id as idPasoActual are ignored, so an edited step may keep its
            ' own start flag. In create mode the Id is still unset at validation time, so every
            ' existing start step counts.
            PeldenixNotificacion.Mostrar("Ya hay un paso con la acción iniciar", "Validación", 3, Nothing, Brushes.Red)
            Return False
        End If

        ' 5) No puede existir otro paso con Finalizar
        If tieneFinalizar AndAlso PasosSegunFlujo.Any(Function(p) p.Id <> idPasoActual AndAlso p.EsFinal) Then
            PeldenixNotificacion.Mostrar("Ya hay un paso con la acción finalizar", "Validación", 3, Nothing, Brushes.Red)
            Return False
        End If

        ' 6) Paso final no puede requerir PasoHacia
        If tieneFinalizar Then
            If ListaAccionesSeleccionadas.
               Where(Function(a) a.RequierePasoHacia).
               ToList().Any() Then
                PeldenixNotificacion.Mostrar("Un paso final no puede tener acciones que requieran un paso destino", "Validación", 3, Nothing, Brushes.Red)
                Return False
            End If
        End If

        ' 7) NO final con acciones que requieren PasoHacia SIN asignar
        If ListaAccionesSeleccionadas.Where(Function(a) a.RequierePasoHacia).ToList().Any(Function(a) Not accionesAsignadas.Any(Function(x) x.IdAccion = a.Id)) Then
            ' Rule 7 example: if Aprobar and Rechazar both need a destination but only Aprobar has
            ' an entry in accionesAsignadas, saving stops here.
            PeldenixNotificacion.Mostrar("Hay acciones que requieren paso y no lo tienen definido", "Validación", 3, Nothing, Brushes.Red)
            Return False
        End If

        Return True

    End Function
    ''' <summary>
    ''' Produces the new step and its action records, or (Nothing, Nothing) when a rule fails. The
    ''' order matters: the Id must exist before the next-step lookup and before the action records,
    ''' because each record stores it as its origin.
    ''' </summary>
    Public Function GetCreacionPaso() As (PasoFlujoCrear, List(Of PasosFlujosAccionesCrear))

        PasoAGuardar = ConstruirPasoBaseCreacion()

        If Not ValidarReglasPaso(False, PasoAGuardar.Id) Then Return (Nothing, Nothing)

        CalcularTipoPaso(PasoAGuardar)

        ' The Id is assigned after validation, which is why rules 4 and 5 ran without an Id to
        ' exclude.
        PasoAGuardar.Id = GenerarIdNuevoPaso()

        ' With a fresh Id the step is not in PasosSegunFlujo, so this returns a new GUID when some
        ' action targets the next step, and Nothing otherwise.
        PasoAGuardar.IdProximoPaso = ResolverProximoPaso(PasoAGuardar, PasosSegunFlujo)

        Dim accionesPaso = ConstruirAccionesPaso(PasoAGuardar.Id, PasoAGuardar.NombrePaso)

        Return (PasoAGuardar, accionesPaso)

    End Function

    ' Helper privado para agregar permisos por tipo
    Private Sub AgregarPermisosPorIds(texto As String, permisos As List(Of Object), nombreCampo As String)
        ' Adds one anonymous permission per numeric Id in a semicolon-separated string. Entries
        ' that do not parse as Long are skipped, and a field name other than Usuario, Cargo or
        ' Area adds nothing.
        If Not String.IsNullOrWhiteSpace(texto) Then
            ' Separar los IDs por punto y coma
            Dim codigos As String() = texto.Split(";"c)

            ' Iterar sobre cada código
            For Each codigo As String In codigos
                Dim valor As Long

                If Long.TryParse(codigo.Trim(), valor) Then

                    ' Clasificar según el origen de la llamada
                    Select Case nombreCampo
                        Case "Usuario"
                            permisos.Add(New With {.IdUsuario = valor})
                        Case "Cargo"
                            permisos.Add(New With {.IdCargo = valor})
                        Case "Area"
                            permisos.Add(New With {.IdArea = valor})
                    End Select
                End If
            Next
        End If
    End Sub
    ' Construir permisos como lista pura
    Private Function ConstruirPermisos() As List(Of Object)
        ' Collects the selected users (by NumUsuario), positions and areas into permission
        ' objects; these become the Permisos array of the update JSON.
        Dim permisos As New List(Of Object)()
        Dim TextUsuarios As String = ""
        Dim Ids As IEnumerable(Of String) = txbUsuarios.SelectedItems.Cast(Of VelraRo.Usuario)().Select(Function(u) u.NumUsuario.ToString())
        TextUsuarios = String.Join(";", Ids)


        Dim TextCargos As String

        Dim IdCargo As IEnumerable(Of String) = txbCargo.SelectedItems.Cast(Of BelneLio.Cargo)().Select(Function(u) u.Id.ToString())
        TextCargos = String.Join(";", IdCargo)

        Dim TextAreas As String

        Dim IdAreas As IEnumerable(Of String) = txbArea.SelectedItems.Cast(Of BelneLio.Area)().Select(Function(u) u.Id.ToString())
        TextAreas = String.Join(";", IdAreas)

        ' --- Usuarios ---
        AgregarPermisosPorIds(TextUsuarios, permisos, "Usuario")

        ' --- Cargos ---
        AgregarPermisosPorIds(TextCargos, permisos, "Cargo")

        ' --- Áreas ---
        AgregarPermisosPorIds(TextAreas, permisos, "Area")

        ' --- Todos (-1) ---
        If ChbTodos.IsChecked Then

            ' The "everyone" option replaces any individual selection with a single user
            ' permission of -1. SetPasoFlujoAsync recognises that value when reloading.
            permisos.Clear()

            permisos.Add(New With {.IdUsuario = -1})

        End If

        ' Validar que haya al menos un permiso
        If permisos.Count = 0 Then
            PeldenixNotificacion.Mostrar("Debe agregar al menos un permiso", "Validación", 3, Nothing, Brushes.Red)
            ' Returns Nothing after showing the message, and GetActualizarPaso treats that as
            ' "abort".
            Return Nothing
        End If

        Return permisos
    End Function

    ' Construir paso base para edición
    Private Function ConstruirPasoBaseEdicion() As PasoFlujoCrear
        ' Edit base keeps the existing step Id and sets no OrdenPaso, so the step's position is
        ' not part of the update.
        Return New PasoFlujoCrear With {
       .Id = PasoActual.Id,
       .NombrePaso = txbNombre.ValordelControl,
       .IdRecursoPeldenix = cbxVistas.ValordelControl,
       .IdDefinicionFlujo = FlujoActual.Id
   }
    End Function
    ''' <summary>
    ''' Builds the JSON document for updating a step: the base fields, start/end flags, next-step
    ''' Id, actions and permissions. It returns Nothing when a rule fails or no permission is
    ''' selected.
    ''' </summary>
    Public Function GetActualizarPaso() As String

        PasoActualizar = ConstruirPasoBaseEdicion()

        ' Here the type is calculated before validation; the rules read only the action flags, so
        ' this order does not change their outcome.
        CalcularTipoPaso(PasoActualizar)

        If Not ValidarReglasPaso(True, PasoActualizar.Id) Then Return Nothing

        PasoActualizar.IdProximoPaso = ResolverProximoPaso(PasoActualizar, PasosSegunFlujo)

        Dim accionesPaso = ConstruirAccionesPaso(PasoActualizar.Id, PasoActualizar.NombrePaso)
        Dim permisos = ConstruirPermisos()

        If permisos Is Nothing Then Return Nothing

        ' Objeto anónimo con el paso completo
        Return JsonConvert.SerializeObject(New With {
        .Id = PasoActualizar.Id,
        .NombrePaso = PasoActualizar.NombrePaso,
        .IdRecursoPeldenix = PasoActualizar.IdRecursoPeldenix,
        .IdDefinicionFlujo = PasoActualizar.IdDefinicionFlujo,
        .IdProximoPaso = PasoActualizar.IdProximoPaso,
        .EsInicio = PasoActualizar.EsInicio,
        .EsFinal = PasoActualizar.EsFinal,
        .Acciones = accionesPaso,
        .Permisos = permisos
    })

    End Function
    ''' <summary>
    ''' Save handler. It collects permissions first, then checks required fields and that at least
    ''' one permission exists, and then takes the edit or the create path. In create mode the step
    ''' is saved first and its permissions are sent in a second call using the new step's Id.
    ''' </summary>
    Private Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        ' Obtener permisos según tipo seleccionado
        Dim permiso = ObtenerPermisos()
        ' Validar campos obligatorios del formulario:
        If Not ValidarControles(gridInfo) Then
            PeldenixNotificacion.Mostrar("Complete los campos obligatorios", "Validación", 3, Nothing, Brushes.Red)
            Return
        End If
        ' ObtenerPermisos returns an empty list rather than Nothing, so the Count check is the
        ' test that actually applies.
        If permiso Is Nothing OrElse permiso.Count = 0 Then
            PeldenixNotificacion.Mostrar("Debe agregar al menos un permiso", "Validación", 3, Nothing, Brushes.Red)
            Return
        End If


        If Edicion Then

            Dim Actualizacion = GetActualizarPaso()
            If Not IsNothing(Actualizacion) Then
                PeldenixCargando.SetCargando(Me, "Actualizando Paso...")
                Dim MensajeApi As ApiResponse = ApiTramites.SetPasoFlujoActualizar(Actualizacion)
                PeldenixCargando.RemoveCargando(Me)
                If MensajeApi.Resultado = ApiEstado.OK Then
                    PeldenixNotificacion.Mostrar("Flujo actualizado correctamente", "Flujos", 3, Nothing, Brushes.Green, TipoNotificacion.NoAplica)
                    LimpiarCampos()
                    AlbeNor.PeldenixVentana.Cerrar(PasoActualizar.IdDefinicionFlujo, Me)
                Else
                    PeldenixMensaje.Mostrar(MensajeApi.DetalleTexto(), "Error")
                End If

            End If
        Else

            ' Checked before the full rule set, so a non-final step with no destination action
            ' gets this specific message.
            If Not tieneFinalizar AndAlso accionesConPasoHacia.Count = 0 Then
                PeldenixNotificacion.Mostrar("Debe de haber por lo menos una acción con un paso destino", "Validación", 3, Nothing, Brushes.Red)
                Return
            End If

            Dim Paso = GetCreacionPaso()

            If Paso.Item1 IsNot Nothing Then
                Dim pasoCreado = Paso.Item1
                Dim accionesCreadas = Paso.Item2

                ' Payload shape expected by the create service: the step object plus its list of
                ' action records.
                Dim PasoEnviar = New With {.Paso = pasoCreado, .Acciones = accionesCreadas}
                Dim JsonAtivodad = JsonConvert.SerializeObject(PasoEnviar)
                If Not IsNothing(PasoEnviar) Then
                    PeldenixCargando.SetCargando(Me, "guardando Paso...")
                    Dim MensajeApi As ApiResponse = ApiTramites.SetPasosFlujos(JsonAtivodad)
                    PeldenixCargando.RemoveCargando(Me)
                    If MensajeApi.Resultado = ApiEstado.OK Then


                        ' Permissions need the step Id, so they can only be sent after the step
                        ' exists. Its Boolean result is not consulted, and the flow continues
                        ' either way.
                        AsignarPermiso(pasoCreado.Id, permiso)

                        PeldenixNotificacion.Mostrar("Flujo guardado correctamente", "Flujos", 3, Nothing, Brushes.Green, TipoNotificacion.NoAplica)
                        LimpiarCampos()

                        ' If the previous last step had reserved a next-step Id, this step was
                        ' created with that Id; its actions that still loop back to themselves are
                        ' now pointed at it.
                        If UltimoPasoCreadoEnSistema() Then

                            PasoAGuardar.Id = UltimoPasoCreado.IdProximoPaso
                            Dim pasoFinal = PasosSegunFlujo.FirstOrDefault(Function(p) p.Id = UltimoPasoCreado.Id)
                            ' Catalog Ids of actions that need a destination, upper-cased so the
                            ' comparison below ignores letter case.
                            Dim accionesValidas = ListaAcciones.
                       Where(Function(a) a.RequierePasoHacia).
                               Select(Function(a) a.Id.ToUpper()).
                               ToList()
                            ' Picks the previous step's destination actions whose target is the
                            ' step itself, which is how an unresolved "next step" action looks
                            ' before its successor exists.
                            Dim accionesPasoAEditar = pasoFinal.AccionesPasoFlujo.
                            Where(Function(a) accionesValidas.Contains(a.IdAccion.ToUpper()) AndAlso a.IdPasoHacia = pasoFinal.Id).
                            Select(Function(a) New With {.IdAccion = a.IdAccion}).
                            ToList()

                            ' Tells the service to set IdPasoHacia on those actions of the
                            ' previous step to the reserved Id, which is now the new step's Id.
                            Dim iddentificadoresAccionesEditar = JsonConvert.SerializeObject(New With {
                                .IdPasoFlujo = UltimoPasoCreado.Id,
                                .IdPasoHacia = UltimoPasoCreado.IdProximoPaso,
                                .Acciones = accionesPasoAEditar
                            })

                            PeldenixCargando.SetCargando(Me, "Asignando acciones del paso...")
                            Dim MesnajeAsignaaAccionesPaso = ApiTramites.SetActualizarPasoFlujoAcciones(iddentificadoresAccionesEditar)
                            PeldenixCargando.RemoveCargando(Me)

                            If MesnajeAsignaaAccionesPaso.Resultado = ApiEstado.OK Then
                                PeldenixNotificacion.Mostrar("Acciones asignadas correctamente", "Exito")
                                LimpiarCampos()
                                PeldenixVentana.Cerrar(UltimoPasoCreado.IdDefinicionFlujo, Me)
                            Else
                                ' The step is already saved and the fields cleared, so the window
                                ' still closes with the flow's Id and frmFlujos reloads the steps.
                                PeldenixMensaje.Mostrar(MesnajeAsignaaAccionesPaso.DetalleTexto(), "Error")
                                PeldenixVentana.Cerrar(UltimoPasoCreado.IdDefinicionFlujo, Me)
                            End If

                        Else
                            ' No reserved successor existed, so the window simply closes and
                            ' returns the flow Id to the caller.
                            PeldenixVentana.Cerrar(PasoAGuardar.IdDefinicionFlujo, Me)
                        End If

                    Else
                        PeldenixMensaje.Mostrar(MensajeApi.DetalleTexto(), "Error")
                    End If
                End If

            End If

        End If

    End Sub

    ' Obtener permisos como lista pura
    Public Function ObtenerPermisos() As List(Of Object)
        ' Same selection-to-permission conversion as ConstruirPermisos, but with no notification:
        ' an empty selection yields an empty list, which btnGuardar_Click reports itself.
        Dim listaPermisos As New List(Of Object)()

        ' --- Usuarios ---
        Dim TextUsuarios As String = ""
        Dim NumUsuarios As IEnumerable(Of String) = txbUsuarios.SelectedItems.Cast(Of VelraRo.Usuario)().Select(Function(u) u.NumUsuario.ToString())
        TextUsuarios = String.Join(";", NumUsuarios)

        ' --- Cargos ---
        Dim TextCargos As String

        Dim IdCargo As IEnumerable(Of String) = txbCargo.SelectedItems.Cast(Of BelneLio.Cargo)().Select(Function(u) u.Id.ToString())
        TextCargos = String.Join(";", IdCargo)

        ' --- Areas ---
        Dim TextAreas As String

        Dim IdAreas As IEnumerable(Of String) = txbArea.SelectedItems.Cast(Of BelneLio.Area)().Select(Function(u) u.Id.ToString())
        TextAreas = String.Join(";", IdAreas)

        ' --- Usuarios ---
        If Not String.IsNullOrWhiteSpace(TextUsuarios) Then
            Dim ids As List(Of String) = TextUsuarios.Split(";"c).ToList()
            For Each id As String In ids
                Dim valor As Long
                If Long.TryParse(id.Trim(), valor) Then
                    listaPermisos.Add(New With {.IdUsuario = valor})
                End If
            Next
        End If

        ' --- Cargos ---
        If Not String.IsNullOrWhiteSpace(TextCargos) Then
            Dim ids As List(Of String) = TextCargos.Split(";"c).ToList()
            For Each id As String In ids
                Dim valor As Long
                If Long.TryParse(id.Trim(), valor) Then
                    listaPermisos.Add(New With {.IdCargo = valor})
                End If
            Next
        End If

        ' --- Áreas ---
        If Not String.IsNullOrWhiteSpace(TextAreas) Then
            Dim ids As List(Of String) = TextAreas.Split(";"c).ToList()
            For Each id As String In ids
                Dim valor As Long
                If Long.TryParse(id.Trim(), valor) Then
                    listaPermisos.Add(New With {.IdArea = valor})
                End If
            Next
        End If

        ' --- Todos (-1) ---
        If ChbTodos.IsChecked Then
            ' As in ConstruirPermisos, the "everyone" option reduces the list to a single
            ' IdUsuario of -1.
            If listaPermisos.Count > 0 Then listaPermisos.Clear()
            listaPermisos.Add(New With {.IdUsuario = -1})
        End If

        Return listaPermisos
    End Function
    ''' <summary>
    ''' Sends the permission list for a step as a single JSON call, shows the outcome to the user
    ''' and returns whether the service answered OK.
    ''' </summary>
    Public Function AsignarPermiso(idPasoFlujo As String, permisos As List(Of Object)) As Boolean
        Dim nuevoPermiso = New With {.IdPasoFlujo = idPasoFlujo, .Permisos = permisos}
        Dim JsonActividad = JsonConvert.SerializeObject(nuevoPermiso)
        If Not IsNothing(nuevoPermiso) Then
            PeldenixCargando.SetCargando(Me, "guardando Permisos...")
            Dim MensajeApi As ApiResponse = ApiTramites.SetPasosFlujosPermisos(JsonActividad)
            PeldenixCargando.RemoveCargando(Me)
            If MensajeApi.Resultado = ApiEstado.OK Then
                PeldenixNotificacion.Mostrar("Permisos asignados correctamente", "Exito")
                Return True
            Else
                PeldenixMensaje.Mostrar(MensajeApi.DetalleTexto(), "Error")
                Return False
            End If
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Loads PasoActual into the form in edit mode. It needs ListaAcciones already loaded, because
    ''' action Ids are matched to the catalog and turned into codes.
    ''' </summary>
    Public Sub SetPasoFlujoAsync()

        txbNombre.ValordelControl = PasoActual.NombrePaso
        ' The view Id is lower-cased, presumably to match the form the views combo uses for its
        ' values.
        cbxVistas.ValordelControl = PasoActual.IdRecursoPeldenix.ToLower()

        ' Only actions with a destination become assignments. Action ids take the catalog's letter
        ' case and destinations are upper-cased here, and the rest of this class sees them in that form.
        Dim accionesAsignadas = PasoActual.AccionesPasoFlujo.
                       Where(Function(x) x.IdPasoHacia IsNot Nothing).
                       Select(Function(x) New AccionPorPaso With {
                       .IdAccion = If(ListaAcciones.FirstOrDefault(Function(a) String.Equals(a.Id, x.IdAccion, StringComparison.OrdinalIgnoreCase))?.Id, x.IdAccion),
                       .IdPasoFlujo = x.IdPasoHacia.ToUpper()
                       }).
                       ToList()

        Me.accionesAsignadas = accionesAsignadas

        Dim ListaPorAsignar As List(Of AccionPasoFlujoDto) = PasoActual.AccionesPasoFlujo
        ' Turns the step's action Ids into catalog codes, comparing in lower case and without
        ' duplicates. Ids that are not in the catalog drop out of the join, so they are not shown.
        Dim accionesLegibles = String.Join(";",
            ListaPorAsignar.
                Select(Function(p) p.IdAccion.ToLower()).
                Distinct().
                Join(ListaAcciones,
                     Function(id) id,
                     Function(a) a.Id.ToLower(),
                     Function(id, a) a.Codigo)
)
        txbAccionPermitida.ValordelControl = accionesLegibles

        ' Re-derives the selection flags (tieneIniciar, tieneFinalizar, accionesConPasoHacia) from
        ' the loaded codes, so validation sees the stored state before the user changes anything.
        AsignarPasoAccion(accionesLegibles)

        ' Suppresses TipoPermiso_Checked until the checkboxes below are set; otherwise checking
        ' them would trigger its clearing and disabling logic.
        CargandoPermisos = True

        Dim permisosGuardados = PasoActual.PermisosPasoFlujo
        If permisosGuardados IsNot Nothing AndAlso permisosGuardados.Any Then

            ' Splits the stored permissions by kind. User Ids are converted to Short here, so they
            ' must fit that range.
            Dim ListaIdUsuarios As List(Of Short) = permisosGuardados.
                Where(Function(p) p.IdUsuario.HasValue).
                Select(Function(p) CShort(p.IdUsuario)).ToList()

            Dim ListaIdCargo As List(Of Integer) = permisosGuardados.
                    Where(Function(p) p.IdCargo.HasValue).
                    Select(Function(p) CInt(p.IdCargo)).ToList()

            Dim ListaIdAreas As List(Of Integer) = permisosGuardados.
                    Where(Function(p) p.IdArea.HasValue).
                    Select(Function(p) CInt(p.IdArea)).ToList()

            ' An "everyone" permission (-1) checks only ChbTodos and returns early, leaving the
            ' individual selectors empty.
            If ListaIdUsuarios.Contains(-1) Then
                ChbTodos.IsChecked = True
                CargandoPermisos = False
                Return
            End If

            ' The multi-select editors receive lists of Ids as their edit value; each checkbox is
            ' ticked when its list is non-empty.
            txbUsuarios.EditValue = ListaIdUsuarios
            txbCargo.EditValue = ListaIdCargo
            txbArea.EditValue = ListaIdAreas

            ChbUsuario.IsChecked = ListaIdUsuarios.Count > 0
            ChbCargo.IsChecked = ListaIdCargo.Count > 0
            ChbArea.IsChecked = ListaIdAreas.Count > 0


            ' Each selector is enabled only when its type is checked, which matches what
            ' TipoPermiso_Checked does for user changes.
            txbUsuarios.IsEnabled = ChbUsuario.IsChecked
            txbCargo.IsEnabled = ChbCargo.IsChecked
            txbArea.IsEnabled = ChbArea.IsChecked

        End If

        CargandoPermisos = False

    End Sub

    ''' <summary>
    ''' Empties the editable fields after a successful save; it does not reset the permission
    ''' checkboxes or the action flags.
    ''' </summary>
    Private Sub LimpiarCampos()
        txbNombre.ValordelControl = ""
        txbAccionPermitida.ValordelControl = ""
        cbxVistas.ValordelControl = ""
        txbUsuarios.EditValue = Nothing
        txbCargo.EditValue = Nothing
        txbArea.EditValue = Nothing
    End Sub

    ''' <summary>
    ''' Loads the catalogs in sequence with a loading overlay, then sets the title and, in edit
    ''' mode, fills the form. Flows whose status code is PUBLICADO or INACTIVO are switched to
    ''' read-only.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        SetLogger()

        ' Runs only once per instance; see CargoForm.
        If CargoForm Then
            Exit Sub
        End If

        PeldenixCargando.SetCargando(Me, "cargando..")

        ' The catalogs must be loaded before SetPasoFlujoAsync, which looks up actions and sets Id
        ' lists on the user, position and area editors.
        Await CargarUsuarios()
        Await CargarVistas()
        Await CargarCargos()
        Await CargarAreas()

        Await CargarEstadosFlujo()
        Await CargarAcciones()
        Await CargarAsignados()

        PeldenixCargando.RemoveCargando(Me)

        ' Called for its side effect of setting UltimoPasoCreado; its result is not used here.
        UltimoPasoCreadoEnSistema()

        txbUsuarios.IsEnabled = False
        txbCargo.IsEnabled = False
        txbArea.IsEnabled = False

        btnAsignarPaso.IsEnabled = False
        If Edicion Then
            txtTitulo.Text = "Editando Paso"
            SetPasoFlujoAsync()


        Else
            txtTitulo.Text = "Creando Paso"

        End If

        ' Read-only mode is applied after the edit data is loaded, so it disables controls that
        ' SetPasoFlujoAsync may have just enabled.
        If FlujoActual.Codigo = "PUBLICADO" OrElse FlujoActual.Codigo = "INACTIVO" Then
            CambiarAModoLectura()
        End If


        CargoForm = True

    End Sub

    Private Async Function CargarEstadosFlujo() As Task(Of Boolean)

    End Function

    ''' <summary>
    ''' Fetches positions on a worker thread and binds them to the positions selector; on failure it
    ''' shows the service's error text and leaves the previous list in place.
    ''' </summary>
    Private Async Function CargarCargos() As Task

        Dim respuesta = Await Task.Run(Function() ApiGeneral.GetCargos(0, 0, 0, False))

        If respuesta.Item1.Resultado = ApiEstado.OK Then
            ListaCargos = respuesta.Item2

            txbCargo.ItemsSource = ListaCargos

        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error cargando Cargos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Function

    ''' <summary>
    ''' Same pattern as CargarCargos, for the areas selector.
    ''' </summary>
    Private Async Function CargarAreas() As Task

        Dim respuesta = Await Task.Run(Function() ApiGeneral.GetAreas(0, 0, False, Nothing))

        If respuesta.Item1.Resultado = ApiEstado.OK Then
            ListaAreas = respuesta.Item2

            txbArea.ItemsSource = ListaAreas

        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error cargando Areas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If


    End Function

    ''' <summary>
    ''' Same pattern for users; the selector's items are Usuario objects whose NumUsuario becomes
    ''' the permission Id.
    ''' </summary>
    Private Async Function CargarUsuarios() As Task

        Dim respuesta = Await Task.Run(Function() VelraRo.Seguridad.Seguridad.GetUsuarios(0, "", False, False, False))

        If respuesta.Item1.Resultado = ApiEstado.OK Then
            ListaUsuarios = respuesta.Item2

            txbUsuarios.ItemsSource = ListaUsuarios

        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error cargando Usuarios", MessageBoxButton.OK, MessageBoxImage.Error)
        End If


    End Function

    ''' <summary>
    ''' Binds the available views to the views combo. It returns True whether or not the call
    ''' succeeded.
    ''' </summary>
    Private Async Function CargarVistas() As Task(Of Boolean)

        Dim respuesta = Await Task.Run(Function() ApiTramites.GetVistas())

        If respuesta.Item1.Resultado = ApiEstado.OK Then

            cbxVistas.ItemsSource = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error consultando las vistas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Loads the action catalog and keeps two lists: the full one for lookups and one without
    ''' CERRAR and GUARDAR for the picker.
    ''' </summary>
    Private Async Function CargarAcciones() As Task(Of Boolean)

        Dim respuesta = Await Task.Run(Function() ApiTramites.GetAcciones())

        If respuesta.Item1.Resultado = ApiEstado.OK Then

            ' Case-insensitive set, so an action coded for example "guardar" is also excluded from
            ' the picker.
            Dim accionesBase As New HashSet(Of String)(ACCIONES_BASE.Split(";"c).Select(Function(x) x.Trim()), StringComparer.OrdinalIgnoreCase)
            Dim accionesFiltradas = respuesta.Item2.Where(Function(a) Not accionesBase.Contains(a.Codigo)).ToList()
            ListaAccionesVisual = accionesFiltradas
            ListaAcciones = respuesta.Item2

        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error consultando las acciones", MessageBoxButton.OK, MessageBoxImage.Error)
        End If


        Return True
    End Function

    Private Async Function CargarAsignados() As Task(Of Boolean)

    End Function

    ''' <summary>
    ''' Right arrow or F5 opens the multi-select action picker with the current codes preselected.
    ''' The result, with the base codes in front, replaces the field and the derived selection
    ''' state.
    ''' </summary>
    Private Sub txbAccionPermitida_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Right OrElse e.Key = Key.F5 Then

            Dim columnas As ListaColumnaGrilla = GetColumnasGridBusquedaAcciones()
            Dim valorActual As String = txbAccionPermitida.ValordelControl
            ' The current value still includes the base codes, which the picker's list does not
            ' contain, so only the chosen actions can match.
            Dim listaSeleccionados As List(Of String) = If(Not String.IsNullOrWhiteSpace(valorActual),
                                                      valorActual.Split(";"c).ToList(),
                                                      Nothing)

            ' Llamar al buscador multiple
            Dim resultado = PeldenixBusquedaMultiple.AbrirBusqueda(ListaAccionesVisual, columnas, Nothing, "Acciones Permitidas", Nothing, "Codigo", False, listaSeleccionados)
            Dim accionesLegibles As String = Nothing

            If Not resultado Is Nothing Then
                ' Example: a picker result of "INICIAR" becomes "CERRAR;GUARDAR;INICIAR".
                accionesLegibles = String.Join(";", {ACCIONES_BASE, resultado})
                AsignarPasoAccion(accionesLegibles)
                txbAccionPermitida.ValordelControl = accionesLegibles
            End If

        End If
    End Sub

    ''' <summary>
    ''' Turns a semicolon list of action codes into the selected catalog actions and recomputes
    ''' every flag that validation and saving read. Codes not found in the catalog are silently
    ''' ignored.
    ''' </summary>
    Private Sub AsignarPasoAccion(resultado As String)

        ' Codes are trimmed and upper-cased, and the catalog codes are upper-cased below, so
        ' matching ignores case and spaces.
        Dim listaCodigoBuscados As List(Of String) = resultado.Split(";"c).Select(Function(c) c.Trim().ToUpper).ToList()

        Dim listaCodigoFiltrados As List(Of Acciones) = ListaAcciones.Where(Function(a) listaCodigoBuscados.Contains(a.Codigo.ToUpper)).ToList

        ' In create mode, assignments for actions that are no longer selected are dropped. In edit
        ' mode, stored assignments are kept even if their action was removed.
        If Not Edicion Then
            accionesAsignadas.RemoveAll(Function(a) Not listaCodigoFiltrados.Any(Function(f) f.Id = a.IdAccion))
        End If

        ListaAccionesSeleccionadas = listaCodigoFiltrados

        ' The destination dialog can only be opened when at least one selected action needs a
        ' destination.
        accionesConPasoHacia = listaCodigoFiltrados.Where(Function(b) b.RequierePasoHacia).ToList()

        If accionesConPasoHacia.Count > 0 Then btnAsignarPaso.IsEnabled = True Else btnAsignarPaso.IsEnabled = False

        ' Start and end are detected by the fixed codes INICIAR and FINALIZAR, ignoring case.
        tieneIniciar = listaCodigoFiltrados.Any(Function(a) a.Codigo.Equals("INICIAR", StringComparison.OrdinalIgnoreCase))
        tieneFinalizar = listaCodigoFiltrados.Any(Function(a) a.Codigo.Equals("FINALIZAR", StringComparison.OrdinalIgnoreCase))


    End Sub

    ''' <summary>
    ''' Picker columns for actions: Codigo and Descripcion, with the description column sized to its
    ''' content.
    ''' </summary>
    Private Function GetColumnasGridBusquedaAcciones() As ListaColumnaGrilla

        Dim Columnas As New ListaColumnaGrilla

        Columnas.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto})

        Columnas.Add(New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})


        Return Columnas

    End Function

    Private Sub txbUsuarios_PresionaTecla(sender As Object, e As KeyEventArgs)

    End Sub
    ''' <summary>
    ''' Search-grid columns for users: NumUsuario shown as the code and Login as the name.
    ''' </summary>
    Private Function GetColumnasGridBusquedaUsuario() As ListaColumnaGrilla

        Dim Columnas As New ListaColumnaGrilla

        Columnas.Add(New ColumnaGrilla With {.Dato = "NumUsuario", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Numero})

        Columnas.Add(New ColumnaGrilla With {.Dato = "Login", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})


        Return Columnas

    End Function
    Private Sub txbCargo_PresionaTecla(sender As Object, e As KeyEventArgs)

    End Sub

    ''' <summary>
    ''' Search-grid columns for positions, bound to Id and NombreCargo.
    ''' </summary>
    Private Function GetColumnasGridBusqueda() As ListaColumnaGrilla

        Dim Columnas As New ListaColumnaGrilla

        Columnas.Add(New ColumnaGrilla With {.Dato = "Id", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Numero})

        Columnas.Add(New ColumnaGrilla With {.Dato = "NombreCargo", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})


        Return Columnas

    End Function

    ''' <summary>
    ''' Search-grid columns for areas, bound to Id and Nombre.
    ''' </summary>
    Private Function GetColumnasGridBusquedaArea() As ListaColumnaGrilla

        Dim Columnas As New ListaColumnaGrilla

        Columnas.Add(New ColumnaGrilla With {.Dato = "Id", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Numero})

        Columnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})

        Return Columnas

    End Function

    Private Sub TipoPermiso_Checked(sender As Object, e As RoutedEventArgs)
        If CargandoPermisos Then Exit Sub

        If ChbTodos.IsChecked Then
            ' Primero desmarcamos los otros
            ChbUsuario.IsChecked = False
            ChbCargo.IsChecked = False
            ChbArea.IsChecked = False

            ' Deshabilitamos todo
            ChbUsuario.IsEnabled = False
            ChbCargo.IsEnabled = False
            ChbArea.IsEnabled = False

            txbUsuarios.IsEnabled = False
            txbCargo.IsEnabled = False
            txbArea.IsEnabled = False

            ' Limpiamos eventuales valores heredados
            txbUsuarios.EditValue = Nothing
            txbCargo.EditValue = Nothing
            txbArea.EditValue = Nothing

        Else
            ' Reactivamos los tipos
            ChbUsuario.IsEnabled = True
            ChbCargo.IsEnabled = True
            ChbArea.IsEnabled = True

            ' Los combos solo se activan si su tipo está marcado
            If ChbUsuario.IsChecked Then
                txbUsuarios.IsEnabled = True
            Else
                txbUsuarios.IsEnabled = False
            End If
            If ChbCargo.IsChecked Then
                txbCargo.IsEnabled = True
            Else
                txbCargo.IsEnabled = False
            End If
            If ChbArea.IsChecked Then
                txbArea.IsEnabled = True
            Else
                txbArea.IsEnabled = False
            End If
        End If
    End Sub

    Private Sub txbAccionPermitida_SaleControl(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Opens the dialog for assigning a destination step to each action that needs one, passing the
    ''' current assignments, the flow's steps and the edit state.
    ''' </summary>
    Private Sub btnAsignarPaso_Click(sender As Object, e As RoutedEventArgs)

        ' In create mode, assignments are narrowed to actions that still need a destination before
        ' the dialog sees them.
        If Not Edicion Then
            accionesAsignadas = accionesAsignadas.Where(Function(a) accionesConPasoHacia.Any(Function(b) b.Id = a.IdAccion)).ToList
        End If

        PeldenixVentana.Mostrar(New frmAgregarAccionPaso With {
                                        .Acciones = accionesConPasoHacia,
                                        .AccionesGuardadas = accionesAsignadas,
                                        .PasosSegunFlujo = PasosSegunFlujo,
                                        .esEdicion = Edicion,
                                        .PasoActual = Me.PasoActual
                                        },
                                        "Paso por Acción", Me, 240, 470, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)

    End Sub

    ''' <summary>
    ''' Locks every input and the save button, for flows that can no longer be changed.
    ''' </summary>
    Private Sub CambiarAModoLectura()
        txbNombre.SoloLectura = True
        txbAccionPermitida.SoloLectura = True
        cbxVistas.SoloLectura = True

        ' Checkboxes y permisos
        ChbUsuario.IsEnabled = False
        ChbArea.IsEnabled = False
        ChbCargo.IsEnabled = False
        ChbTodos.IsEnabled = False
        txbUsuarios.IsEnabled = False
        txbCargo.IsEnabled = False
        txbArea.IsEnabled = False
        btnGuardar.IsEnabled = False

    End Sub
End Class
