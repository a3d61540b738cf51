' Toggles the active state of either a movement type or a movement subtype. The caller sets Tipo
' or Subtipo before the window loads, and Tipo wins if both are set. Loaded fills the read-only
' fields and labels from that object. The change button checks mandatory fields, asks for
' confirmation, then sends a request with the inverted Activo flag off the UI thread. On success
' it notifies and closes with True; on a missing or non-OK response, or an exception, it shows a
' message and stays open.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports TordeVan
Imports AlbeNor

Public Class frmCambiarEstadoMovimiento

    ''' <summary>
    ''' Loaded can fire again if the control re-enters the visual tree, so this flag keeps the
    ''' fields from being filled more than once.
    ''' </summary>
    Private CargoForm As Boolean
    ''' <summary>
    ''' Set by the caller before showing the window; Loaded and the change button both test Tipo
    ''' first, so Subtipo is used only when Tipo is Nothing.
    ''' </summary>
    Public Tipo As TipoMovimientoAlmacen
    Public Subtipo As SubtipoMovimientoAlmacen

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then
            CargoForm = True
            If Tipo IsNot Nothing Then
                txbTipo.ValordelControl = "Tipo de Movimiento"
                txbCodigo.ValordelControl = Tipo.Codigo
                txbNombre.ValordelControl = Tipo.Nombre

                ' Title and button text name the opposite of the current state, so an active type
                ' shows "Inactivar".
                txbTitulo.Text = If(Tipo.Activo, "Inactivar tipo de movimiento", "Activar tipo de movimiento")
                btnCambiarEstado.Content = If(Tipo.Activo, "Inactivar", "Activar")
            ElseIf Subtipo IsNot Nothing Then
                txbTipo.ValordelControl = "Subtipo de Movimiento"
                txbCodigo.ValordelControl = Subtipo.Codigo
                txbNombre.ValordelControl = Subtipo.Nombre

                txbTitulo.Text = If(Subtipo.Activo, "Inactivar subtipo de movimiento", "Activar subtipo de movimiento")
                btnCambiarEstado.Content = If(Subtipo.Activo, "Inactivar", "Activar")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Walks the whole visual tree and returns False if any mandatory PeldenixTexto is blank or
    ''' whitespace. It does not stop at the first failure, so every empty field gets its error mark.
    ''' </summary>
    Private Function ValidarControles(grid As DependencyObject) As Boolean
        Dim Tiene As Boolean = False
        For i = 0 To VisualTreeHelper.GetChildrenCount(grid) - 1
            Dim Hijo As DependencyObject = VisualTreeHelper.GetChild(grid, i)
            If TypeOf Hijo Is AlbeNor.PeldenixTexto Then
                Dim PeldenixTexto As AlbeNor.PeldenixTexto = Hijo
                If PeldenixTexto.EsObligatorio Then
                    If String.IsNullOrWhiteSpace(PeldenixTexto.ValordelControl) Then
                        PeldenixTexto.TieneErrorControl = True
                        Tiene = True
                    End If
                End If
            End If
            ' Recursion runs only on nodes that have children; a failed subtree sets Tiene, but
            ' the loop still visits the remaining siblings.
            If VisualTreeHelper.GetChildrenCount(Hijo) > 0 Then
                If Not ValidarControles(Hijo) Then
                    Tiene = True
                End If
            End If
        Next
        Return Not Tiene
    End Function

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub btnCambiarEstado_Click(sender As Object, e As RoutedEventArgs)

        ' With nothing to change, the click returns without any message.
        If Tipo Is Nothing AndAlso Subtipo Is Nothing Then Return

        ' Only controls inside gridInfo are checked, so mandatory fields outside that grid are
        ' ignored.
        If Not ValidarControles(gridInfo) Then
            PeldenixNotificacion.Mostrar("El motivo es obligatorio para cambiar el estado.",
                                      "Validación", 3, Nothing, Brushes.Red, Nothing, Nothing, False)
            Return
        End If

        If PeldenixMensaje.Mostrar("¿Está seguro de cambiar el estado?", "Confirmación",
                                MessageBoxButton.YesNo, MessageBoxImage.Question) <> MessageBoxResult.Yes Then Return

        ' The Boolean results are not used here, because each function closes the window itself on
        ' success.
        If Tipo IsNot Nothing Then
            Await CambiarEstadoTipo()
        Else
            Await CambiarEstadoSubtipo()
        End If


    End Sub

    Private Async Function CambiarEstadoTipo() As Task(Of Boolean)
        ' Activo is the negation of the current value, so Activo = True sends False and
        ' inactivates. Convert.ToString turns a Nothing value into an empty string.
        Dim Request As New TipoMovimientoCambiarEstadoRequest With {
            .Id = Me.Tipo.Id,
            .Activo = Not Me.Tipo.Activo,
            .Motivo = Convert.ToString(txbMotivo.ValordelControl)
        }
        Try
            PeldenixCargando.SetCargando(Me, "Actualizando estado...")
            ' Task.Run keeps the blocking API call off the UI thread while the loading overlay
            ' stays visible.
            Dim Respuesta As VelraRo.ApiResponse = Await Task.Run(Function() ApiAlmacen.CambiarEstadoTipoMovimiento(Request))

            If Respuesta Is Nothing Then
                PeldenixMensaje.Mostrar("No se recibió respuesta del servidor", "Error", MessageBoxImage.Error)
                Return False
            End If

            ' Only the exact string "OK" counts as success; any other status shows DetalleTexto as
            ' an error.
            If Respuesta.Estado = "OK" Then
                PeldenixNotificacion.Mostrar(Respuesta.DetalleTexto, "Tipos de Movimiento", 3, Nothing, Brushes.Green, Nothing, Nothing, False)
                ' Passing True as the close result lets the opener know that the state changed.
                PeldenixVentana.Cerrar(True, Me)
                Return True
            Else
                PeldenixMensaje.Mostrar(Respuesta.DetalleTexto, "Error", MessageBoxImage.Error)
                Return False
            End If

        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error cambiando estado", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        Finally
            ' Finally removes the overlay on every path, including the early returns and the
            ' exception handler.
            PeldenixCargando.RemoveCargando(Me)
        End Try

    End Function

    ''' <summary>
    ''' Same flow as CambiarEstadoTipo, but it builds a subtype request and calls the subtype
    ''' endpoint.
    ''' </summary>
    Private Async Function CambiarEstadoSubtipo() As Task(Of Boolean)
        Dim Request As New SubtipoMovimientoCambiarEstadoRequest With {
            .Id = Me.Subtipo.Id,
            .Activo = Not Me.Subtipo.Activo,
            .Motivo = Convert.ToString(txbMotivo.ValordelControl)
        }
        Try
            PeldenixCargando.SetCargando(Me, "Actualizando estado...")
            Dim Respuesta As VelraRo.ApiResponse = Await Task.Run(Function() ApiAlmacen.CambiarEstadoSubtipoMovimiento(Request))

            If Respuesta Is Nothing Then
                PeldenixMensaje.Mostrar("No se recibió respuesta del servidor", "Error", MessageBoxImage.Error)
                Return False
            End If

            If Respuesta.Estado = "OK" Then
                ' The notification uses the same title as the type path.
                PeldenixNotificacion.Mostrar(Respuesta.DetalleTexto, "Tipos de Movimiento", 3, Nothing, Brushes.Green, Nothing, Nothing, False)
                PeldenixVentana.Cerrar(True, Me)
                Return True
            Else
                PeldenixMensaje.Mostrar(Respuesta.DetalleTexto, "Error", MessageBoxImage.Error)
                Return False
            End If

        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error cambiando estado", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Function

End Class
