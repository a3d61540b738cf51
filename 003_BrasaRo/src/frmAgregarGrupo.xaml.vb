' Collects a classification group's code, name and description, checks that required fields are
' filled, and sends a save request to the warehouse API. The save button runs validation first and
' calls the save routine only when validation passes. The save call runs on a background task
' while a loading overlay covers the form. The form closes with True after a successful save, or
' with Nothing when the exit button is used.
Imports System.Windows
Imports System.Windows.Media
Imports TordeVan
Imports VelraRo
Imports AlbeNor

Public Class frmAgregarGrupo

    Dim CargoForm As Boolean

    ''' <summary>
    ''' CargoForm becomes True on the first Loaded event and stays True on later loads.
    ''' </summary>
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If CargoForm = False Then
            CargoForm = True
        End If
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Closing with Nothing lets the caller tell a cancel apart from a successful save, which
        ' closes with True.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        ' If any required field is empty, a red notification is shown for 3 units and no request
        ' is sent.
        If Not ValidarControles(gridInfo) Then
            PeldenixNotificacion.Mostrar("Complete los campos obligatorios", "Validación",
                3, Nothing, Brushes.Red, TipoNotificacion.NoAplica, Nothing, False)
            Exit Sub
        End If

        Await GuardarGrupo()
    End Sub

    ''' <summary>
    ''' Walks the visual tree depth-first and does not stop at the first empty required field, so
    ''' every empty one is flagged; for example, two blank required fields are both marked and False
    ''' is returned.
    ''' </summary>
    Private Function ValidarControles(grid As DependencyObject) As Boolean
        Dim hayError As Boolean = False
        For i As Integer = 0 To VisualTreeHelper.GetChildrenCount(grid) - 1
            Dim control = VisualTreeHelper.GetChild(grid, i)

            If TypeOf control Is PeldenixTexto Then
                Dim t = CType(control, PeldenixTexto)
                If t.EsObligatorio AndAlso
                   String.IsNullOrWhiteSpace(t.ValordelControl) Then
                    t.TieneErrorControl = True
                    hayError = True
                End If

            ElseIf TypeOf control Is PeldenixBusq Then
                Dim b = CType(control, PeldenixBusq)
                If b.EsObligatorio AndAlso
                   String.IsNullOrWhiteSpace(b.ValordelControl) Then
                    b.TieneErrorControl = True
                    hayError = True
                End If

            ElseIf TypeOf control Is PeldenixTexto AndAlso
                   CType(control, PeldenixTexto).ModoComboBox Then
                Dim cb = CType(control, PeldenixTexto)
                If cb.EsObligatorio AndAlso
                   String.IsNullOrWhiteSpace(cb.ValordelControl) Then
                    cb.TieneErrorControl = True
                    hayError = True
                End If
            End If

            If VisualTreeHelper.GetChildrenCount(control) > 0 Then
                ' An error in any nested child is combined into this level's result.
                If Not ValidarControles(control) Then hayError = True
            End If
        Next

        Return Not hayError
    End Function

    Private Async Function GuardarGrupo() As Task(Of Boolean)
        Dim requestGuardar As New GrupoClasificacionGuardarRequest With {
            .Codigo = txbCodigo.ValordelControl,
            .Nombre = txbNombre.ValordelControl,
            .Descripcion = txbDescripcion.ValordelControl
        }

        Try
            PeldenixCargando.SetCargando(Me, "Guardando Grupo...")

            ' Task.Run keeps the UI thread free during the API call, and Await returns to the UI
            ' context for the message boxes.
            Dim respuesta = Await Task.Run(Function() ApiAlmacen.GuardarGrupoClasificacion(requestGuardar))

            If respuesta Is Nothing Then
                AlbeNor.PeldenixMensaje.Mostrar("No se recibió respuesta del servidor",
                                                    "Error", MessageBoxImage.Error)
                Return False
            End If

            ' Only the exact text "OK" counts as success; any other Estado shows its detail text
            ' and leaves the form open.
            If respuesta.Estado = "OK" Then
                AlbeNor.PeldenixNotificacion.Mostrar(respuesta.DetalleTexto(), "Catálogo de clasificación",
                                                         3, Nothing, Brushes.Green, TipoNotificacion.NoAplica, Nothing, False)
                PeldenixVentana.Cerrar(True, Me)
                Return True
            Else
                AlbeNor.PeldenixMensaje.Mostrar(respuesta.DetalleTexto(),
                                                    "Error", MessageBoxImage.Error)
                Return False
            End If
        Catch ex As Exception
            AlbeNor.PeldenixMensaje.Mostrar(ex.Message, "Error guardando grupo",
                                                MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        Finally
            ' The Finally block removes the overlay on every path, including early returns and
            ' exceptions.
            PeldenixCargando.RemoveCargando(Me)
        End Try

    End Function


End Class
