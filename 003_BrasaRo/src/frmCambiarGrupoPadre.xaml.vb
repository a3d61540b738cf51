' Lets the user move a subgroup under a different parent group. On load it fetches the active
' groups, drops the current parent and binds the rest to the combo. Saving first checks the
' required fields in the visual tree, then asks the server whether the change is allowed. Only
' when the server answers PuedeContinuar true does it send the subgroup save request with the new
' parent id and the reason. Each server call shows a loading overlay that its Finally block
' removes.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports TordeVan
Imports VelraRo
Imports AlbeNor

Public Class frmCambiarGrupoPadre

    ''' <summary>
    ''' Filled by CargarGrupos, then trimmed of the current parent in UserControl_Loaded before it
    ''' becomes the combo's ItemsSource.
    ''' </summary>
    Dim listaGrupos As List(Of GrupoClasificacion)
    ''' <summary>
    ''' Must be set by the caller before the control loads, since Loaded reads its Codigo and
    ''' Nombre.
    ''' </summary>
    Public GrupoPadre As GrupoClasificacion
    ''' <summary>
    ''' Must be set before saving; its Id, Codigo, Nombre and Descripcion are sent back unchanged
    ''' with the new parent.
    ''' </summary>
    Public Subgrupo As SubgrupoClasificacion
    ''' <summary>
    ''' Set only after a successful load, so a repeated Loaded event does not fetch the groups again
    ''' or remove the parent twice.
    ''' </summary>
    Dim CargoForm As Boolean

    Private Sub cxbNuevoGrupo_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)

    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Closes with a Nothing result, unlike the True and False results used after a save or a
        ' failed load.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Walks the whole subtree recursively and does not stop at the first error, so every blank
    ''' required text or search control is flagged and every other one has its flag cleared. Returns
    ''' True only when no required field in the subtree is blank.
    ''' </summary>
    Private Function ValidarControles(grid As DependencyObject) As Boolean
        Dim hayError As Boolean = False
        For i As Integer = 0 To VisualTreeHelper.GetChildrenCount(grid) - 1
            Dim child = VisualTreeHelper.GetChild(grid, i)
            If TypeOf child Is PeldenixTexto Then
                Dim ti = CType(child, PeldenixTexto)
                If ti.EsObligatorio AndAlso String.IsNullOrWhiteSpace(ti.ValordelControl) Then
                    ti.TieneErrorControl = True
                    hayError = True
                Else
                    ti.TieneErrorControl = False
                End If
            End If

            If TypeOf child Is PeldenixBusq Then
                Dim td = CType(child, PeldenixBusq)
                If td.EsObligatorio AndAlso String.IsNullOrWhiteSpace(td.ValordelControl) Then
                    td.TieneErrorControl = True
                    hayError = True
                Else
                    td.TieneErrorControl = False
                End If
            End If

            ' Recurses into any child with children of its own; a failure anywhere below marks
            ' this level as failed too.
            If VisualTreeHelper.GetChildrenCount(child) > 0 Then
                If Not ValidarControles(child) Then hayError = True
            End If
        Next
        Return Not hayError
    End Function

    ''' <summary>
    ''' Asks the server to validate the SUBGRUPO action CAMBIAR_GRUPO_PADRE for the chosen group id.
    ''' It saves only when the server allows it, and otherwise shows the server's messages or error
    ''' text.
    ''' </summary>
    Private Async Function CambiarGrupoPadre() As Task(Of Boolean)

        Dim requestValidacion As New ClasificacionValidarUsoRequest With {
                                    .TipoClasificacion = "SUBGRUPO",
                                    .Id = Subgrupo.Id,
                                    .Accion = "CAMBIAR_GRUPO_PADRE",
                                    .NuevoGrupoClasificacionId = cxbNuevoGrupo.ValordelControl
                                }
        Try
            PeldenixCargando.SetCargando(Me, "Validando uso...")
            Dim resValidacion As ApiResponse = Await Task.Run(Function() ApiAlmacen.ValidarUsoClasificacion(requestValidacion))

            If resValidacion Is Nothing Then
                PeldenixMensaje.Mostrar("No se recibió respuesta del servidor", "Error", MessageBoxImage.Error)
                Return False
            End If

            If resValidacion.Estado = "OK" Then
                ' Round-trips ObjetoRes through JSON so it can be read as a JObject whatever its
                ' runtime type is.
                Dim joValidar As JObject = JObject.Parse(JsonConvert.SerializeObject(resValidacion.ObjetoRes))
                ' Reads the flag as text and converts it. A missing key throws, and the Catch
                ' block below reports that as a validation error.
                Dim validacion = Convert.ToBoolean(joValidar("PuedeContinuar").ToString())

                If validacion Then
                    Await GuardarGrupoPadre()
                    Return True
                Else
                    Dim mensajes = joValidar("Mensajes").ToObject(Of List(Of String))
                    ' When the server refuses without messages, nothing is shown and the method
                    ' just returns False.
                    If mensajes IsNot Nothing AndAlso mensajes.Count > 0 Then
                        PeldenixMensaje.Mostrar(String.Join(vbCrLf, mensajes), "Validación", MessageBoxImage.Warning)
                    End If
                    Return False
                End If
            Else
                PeldenixMensaje.Mostrar(resValidacion.DetalleTexto(), "Error", MessageBoxImage.Error)
                Return False
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error validando uso", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try

    End Function

    ''' <summary>
    ''' Only the parent id and Motivo come from the form; the subgroup's other fields are copied
    ''' from Subgrupo so the save does not overwrite them.
    ''' </summary>
    Private Async Function GuardarGrupoPadre() As Task(Of Boolean)

        Try
            Dim req As New SubgrupoClasificacionGuardarRequest With {
                                    .Id = Subgrupo.Id,
                                    .GrupoClasificacionId = cxbNuevoGrupo.ValordelControl,
                                    .Codigo = Subgrupo.Codigo,
                                    .Nombre = Subgrupo.Nombre,
                                    .Motivo = txbMotivo.ValordelControl,
                                    .Descripcion = Subgrupo.Descripcion
                                }
            PeldenixCargando.SetCargando(Me, "Guardando cambios...")
            Dim res As ApiResponse = Await Task.Run(Function() ApiAlmacen.GuardarSubgrupoClasificacion(req))
            If res Is Nothing Then
                PeldenixMensaje.Mostrar("No se recibió respuesta del servidor", "Error", MessageBoxImage.Error)
                Return False
            ElseIf res.Estado = "OK" Then
                ' On success, shows a green notification for 3 seconds and closes the window with
                ' True.
                PeldenixNotificacion.Mostrar(res.DetalleTexto(), "Catálogo de clasificación", 3, Nothing, Brushes.Green)
                PeldenixVentana.Cerrar(True, Me)
                Return True
            Else
                PeldenixMensaje.Mostrar(res.DetalleTexto(), "Error", MessageBoxImage.Error)
                Return False
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error guardando grupo padre", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try

    End Function

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then
            Try
                ' If CargarGrupos fails, it has already shown its own error, so the generic
                ' message below appears after it.
                Dim cargo As Boolean = Await CargarGrupos()
                If Not cargo Then
                    PeldenixMensaje.Mostrar("No se pudieron cargar los grupos disponibles.", "Error al cargar datos", MessageBoxButton.OK, MessageBoxImage.Error)
                    PeldenixVentana.Cerrar(False, Me)
                    Return
                End If

                If listaGrupos Is Nothing OrElse listaGrupos.Count = 0 Then
                    PeldenixMensaje.Mostrar("No hay grupos disponibles para seleccionar.", "Sin datos", MessageBoxButton.OK, MessageBoxImage.Warning)
                    PeldenixVentana.Cerrar(False, Me)
                    Return
                End If

                ' Matches the current parent by Codigo, not Id. For example, with groups A, B and
                ' C and a parent coded B, the combo offers only A and C.
                Dim grupoActual = listaGrupos.FirstOrDefault(Function(g) g.Codigo = GrupoPadre.Codigo)
                If grupoActual IsNot Nothing Then listaGrupos.Remove(grupoActual)

                cxbNuevoGrupo.ItemsSource = listaGrupos
                txbGrupoPadre.ValordelControl = GrupoPadre.Nombre
                CargoForm = True

            Catch ex As Exception
                PeldenixMensaje.Mostrar($"Error al cargar los datos: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                PeldenixVentana.Cerrar(False, Me)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Queries classifications with Estado "Activo" and keeps only the Items of the response. It
    ''' returns False on a missing response, a non-OK state or an exception, after reporting the
    ''' error.
    ''' </summary>
    Private Async Function CargarGrupos() As Task(Of Boolean)

        Dim req As New ClasificacionConsultaRequest With {.Estado = "Activo"}
        Try
            PeldenixCargando.SetCargando(Me, "Consultando grupos activos...")
            Dim res As ApiResponse = Await Task.Run(Function() ApiAlmacen.ConsultarClasificacion(req))
            If res Is Nothing Then
                PeldenixMensaje.Mostrar("No se recibió respuesta del servidor", "Error", MessageBoxImage.Error)
                Return False
            ElseIf res.Estado = "OK" Then
                ' Relies on ObjetoRes converting directly to a JObject; any other shape throws and
                ' ends in the Catch block.
                Dim jo As JObject = res.ObjetoRes
                Dim data = jo.ToObject(Of ClasificacionConsultaData)()
                listaGrupos = data.Items
                Return True
            Else
                PeldenixMensaje.Mostrar(res.DetalleTexto(), "Error", MessageBoxImage.Error)
                Return False
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error consultando grupos activos", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try

    End Function

    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        ' The server is contacted only after every required field in gridInfo is filled; otherwise
        ' a red notification is shown instead.
        If Not ValidarControles(gridInfo) Then
            PeldenixNotificacion.Mostrar("Complete los campos obligatorios", "Validación", 3, Nothing, Brushes.Red)
        Else
            Await CambiarGrupoPadre()
        End If
    End Sub

End Class
