' A WPF control that shows one classification group or subgroup and switches its active state
' through ApiAlmacen. The caller sets Grupo or Subgrupo before the control loads, and Grupo is
' checked first both on load and on click. On click, required fields are validated across the
' whole visual tree of gridInfo. The group path then confirms and sends the change. The subgroup
' path confirms, and when deactivating it first asks the server whether the subgroup is still in
' use. API calls run on a background task behind a loading overlay, and a successful change closes
' the window with True.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Media
Imports System.Windows.Threading
Imports Newtonsoft.Json.Linq
Imports TordeVan
Imports VelraRo
Imports AlbeNor
Imports System.Windows.Media.Animation
Imports System.Windows.Shell
Imports Newtonsoft.Json

Public Class frmInactivar
    ''' <summary>
    ''' Loaded can fire again whenever the control re-enters the visual tree, so this flag makes the
    ''' fields and button styling load only once.
    ''' </summary>
    Dim CargoForm As Boolean
    ''' <summary>
    ''' Set by the caller before display. If both are set, Grupo wins, because every branch tests it
    ''' first.
    ''' </summary>
    Public Grupo As TordeVan.GrupoClasificacion
    Public Subgrupo As TordeVan.SubgrupoClasificacion
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If CargoForm = False Then
            If Grupo IsNot Nothing Then
                txbTipo.ValordelControl = "Grupo"
                txbCodigo.ValordelControl = Grupo.Codigo
                txbNombre.ValordelControl = Grupo.Nombre
                ChbEstado.IsChecked = Grupo.Activo
                ' An inactive item gets a blue "Activar" button. The request always sends the
                ' negation of the current Activo, so the same button both activates and
                ' deactivates.
                If Grupo.Activo = False Then
                    btnInactivar.Background = System.Windows.Media.Brushes.DodgerBlue
                    btnInactivar.BorderBrush = System.Windows.Media.Brushes.DodgerBlue
                    btnInactivar.Content = "Activar"
                End If
            ElseIf Subgrupo IsNot Nothing Then
                txbTipo.ValordelControl = "Subgrupo"
                txbCodigo.ValordelControl = Subgrupo.Codigo
                txbNombre.ValordelControl = Subgrupo.Nombre
                ChbEstado.IsChecked = Subgrupo.Activo
                If Subgrupo.Activo = False Then
                    btnInactivar.Background = System.Windows.Media.Brushes.DodgerBlue
                    btnInactivar.BorderBrush = System.Windows.Media.Brushes.DodgerBlue
                    btnInactivar.Content = "Activar"
                End If

            End If

            CargoForm = True
        End If
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Closes with a Nothing result, unlike the successful state changes, which close with
        ' True.
        AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub ChbEstado_Checked(sender As Object, e As RoutedEventArgs)

    End Sub
    ''' <summary>
    ''' Walks the tree depth-first and keeps going after the first failure, so every empty required
    ''' field is flagged, not just the first. It only ever sets TieneErrorControl to True and never
    ''' clears it.
    ''' </summary>
    Private Function ValidarControles(ByVal grid As DependencyObject) As Boolean
        Dim tieneError As Boolean = False
        For i As Integer = 0 To VisualTreeHelper.GetChildrenCount(grid) - 1
            Dim child As DependencyObject = VisualTreeHelper.GetChild(grid, i)

            If TypeOf child Is AlbeNor.PeldenixTexto Then
                Dim control = CType(child, AlbeNor.PeldenixTexto)

                ' A value of only spaces counts as empty. For example, a required field holding "
                ' " is flagged.
                If control.EsObligatorio AndAlso String.IsNullOrWhiteSpace(control.ValordelControl) Then
                    control.TieneErrorControl = True
                    tieneError = True
                End If
            ElseIf TypeOf child Is AlbeNor.PeldenixBusq Then
                Dim controlBusq = CType(child, AlbeNor.PeldenixBusq)

                If controlBusq.EsObligatorio AndAlso String.IsNullOrWhiteSpace(controlBusq.ValordelControl) Then
                    controlBusq.TieneErrorControl = True
                    tieneError = True
                End If
            End If

            ' The walk recurses into any node with children, whether or not that node is a
            ' Peldenix control. This finds fields nested inside panels, for example a required
            ' PeldenixTexto inside a StackPanel inside gridInfo.
            If VisualTreeHelper.GetChildrenCount(child) > 0 Then
                If Not ValidarControles(child) Then
                    tieneError = True
                End If
            End If
        Next

        Return Not tieneError
    End Function

    Private Async Sub btnInactivar_Click(sender As Object, e As RoutedEventArgs)
        If ValidarControles(gridInfo) = False Then
            PeldenixNotificacion.Mostrar("Complete los campos obligatorios", "Validación", 3, Nothing, Brushes.Red)
            Return
        End If

        ' =================================================
        ' === CASO GRUPO
        ' =================================================
        If Grupo IsNot Nothing Then

            ' The Boolean result is not used. On success, closing the window and showing the
            ' notice already happen inside CambiarEstadoGrupo.
            Dim result = Await CambiarEstadoGrupo()

            Return
        End If

        ' =================================================
        ' === CASO SUBGRUPO
        ' =================================================
        Await CambiarEstadoSubgrupo()
    End Sub
    Private Async Function CambiarEstadoGrupo() As Task(Of Boolean)
        ' The request is built before confirmation and carries the opposite state. For example, a
        ' group with Activo = True sends Activo = False together with the reason typed in
        ' txbMotivo.
        Dim req As New TordeVan.ClasificacionCambiarEstadoRequest With {
        .TipoClasificacion = "GRUPO",
        .Id = Grupo.Id,
        .Activo = Not Grupo.Activo,
        .Motivo = txbMotivo.ValordelControl
        }

        Try

            ' Any answer other than Yes returns before the overlay is shown and before the server
            ' call is made.
            If Not PeldenixMensaje.Mostrar($"¿Está seguro de cambiar el estado del grupo?", "Confirmación", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                Return False
            End If

            PeldenixCargando.SetCargando(Me, "Actualizando grupo...")

            ' Task.Run keeps the blocking API call off the UI thread. The Await resumes on the UI
            ' thread, so the message and close calls below can touch controls.
            Dim resp As VelraRo.ApiResponse =
                Await Task.Run(Function() ApiAlmacen.CambiarEstadoClasificacion(req))

            If resp Is Nothing Then
                PeldenixMensaje.Mostrar("No se recibió respuesta del servidor", "Error", MessageBoxImage.Error)
                Return False
            End If

            ' Only the exact status "OK" counts as success. Any other status shows the server's
            ' detail text and leaves the window open so the user can retry.
            If resp.Estado = "OK" Then
                PeldenixNotificacion.Mostrar(resp.DetalleTexto(), "Catálogo de clasificación", 3, Nothing, Brushes.Green)
                PeldenixVentana.Cerrar(True, Me)
                Return True
            Else
                PeldenixMensaje.Mostrar(resp.DetalleTexto(), "Error", MessageBoxImage.Error)
                Return False
            End If

        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error cambiando estado del grupo")
            Return False
        Finally
            ' Runs on success, error, exception and early return, so the overlay never stays
            ' stuck.
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Function
    Private Async Function CambiarEstadoSubgrupo() As Task(Of Boolean)
        ' Confirmation comes first, so cancelling skips both the usage check and the state change.
        If Not PeldenixMensaje.Mostrar($"¿Está seguro de cambiar el estado del subgrupo?", "Confirmación", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
            Return False
        End If

        ' Only deactivation, when the subgroup is currently active, needs the usage check.
        ' Reactivating goes straight to the state change.
        If Subgrupo.Activo = True Then
            Dim valido = Await ValidarUsoSubgrupo()
            If valido = True Then
                Await NuevoEstadoSubgrupo()
                Return True
            Else
                Return False
            End If
        Else
            Await NuevoEstadoSubgrupo()
            Return True
        End If
    End Function
    Private Async Function ValidarUsoSubgrupo() As Task(Of Boolean)
        Dim req As New TordeVan.ClasificacionValidarUsoRequest With {
            .TipoClasificacion = "SUBGRUPO",
            .Id = Subgrupo.Id,
            .Accion = "INACTIVAR"
        }

        Try
            PeldenixCargando.SetCargando(Me, "Validando uso...")

            Dim resp As VelraRo.ApiResponse =
                Await Task.Run(Function() ApiAlmacen.ValidarUsoClasificacion(req))

            If resp Is Nothing Then
                PeldenixMensaje.Mostrar("No se recibió respuesta del servidor", "Error", MessageBoxImage.Error)
                Return False
            End If

            If Not resp.Estado = "OK" Then
                PeldenixMensaje.Mostrar(resp.DetalleTexto(), "Error", MessageBoxImage.Error)
                Return False
            End If

            ' Round-tripping ObjetoRes through JSON lets its fields be read by key whatever its
            ' runtime type. For example, {"PuedeContinuar":false,"Mensajes":["x","y"]} shows x and
            ' y on separate lines and returns False.
            Dim obj As JObject =
                JObject.Parse(JsonConvert.SerializeObject(resp.ObjetoRes))

            If Convert.ToBoolean(obj("PuedeContinuar").ToString) Then

                Return True

            Else
                Dim mensajes = obj("Mensajes").ToObject(Of List(Of String))()

                ' A refusal with no messages returns False silently, without a warning box.
                If mensajes IsNot Nothing AndAlso mensajes.Count > 0 Then
                    PeldenixMensaje.Mostrar(String.Join(vbCrLf, mensajes), "Validación", MessageBoxImage.Warning)
                End If

                Return False
            End If


        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error validando uso")
            ' For a Boolean result, Nothing becomes False, so an exception blocks the change just
            ' like a refusal.
            Return Nothing
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try

    End Function
    ''' <summary>
    ''' Same request and response handling as CambiarEstadoGrupo, but with no confirmation here,
    ''' because CambiarEstadoSubgrupo has already asked.
    ''' </summary>
    Private Async Function NuevoEstadoSubgrupo() As Task(Of Boolean)
        Try

            Dim req As New TordeVan.ClasificacionCambiarEstadoRequest With {
            .TipoClasificacion = "SUBGRUPO",
            .Id = Subgrupo.Id,
            .Activo = Not Subgrupo.Activo,
                    .Motivo = txbMotivo.ValordelControl
            }

            PeldenixCargando.SetCargando(Me, "Actualizando subgrupo...")

            Dim resp As VelraRo.ApiResponse =
                Await Task.Run(Function() ApiAlmacen.CambiarEstadoClasificacion(req))

            If resp Is Nothing Then
                PeldenixMensaje.Mostrar("No se recibió respuesta del servidor", "Error", MessageBoxImage.Error)
                Return False
            End If

            If resp.Estado = "OK" Then
                PeldenixNotificacion.Mostrar(resp.DetalleTexto(), "Catálogo de clasificación", 3, Nothing, Brushes.Green)
                ' True is passed to the window's closer as the result, so the caller can tell a
                ' completed change from btnSalir's Nothing.
                PeldenixVentana.Cerrar(True, Me)
                Return True
            Else
                PeldenixMensaje.Mostrar(resp.DetalleTexto(), "Error", MessageBoxImage.Error)
                Return False
            End If

        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error cambiando estado de subgrupo")
            Return False
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Function

End Class
