' Edits a classification group. On the first load it copies the group's code, name, description
' and active flag into the form fields. On save it checks the required fields across the visual
' tree of gridInfo, then sends the edited values to the warehouse API on a background thread. The
' window is closed with True only when the server replies OK. The reason field counts as required
' only when the code or name has changed.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports TordeVan
Imports VelraRo
Imports AlbeNor

Public Class frmEditarGrupo
    Inherits UserControl

    ''' <summary>
    ''' Guards the load copy, so a repeated Loaded event does not overwrite what the user has typed.
    ''' </summary>
    Dim CargoForm As Boolean
    ''' <summary>
    ''' Must be assigned before the control loads, because both the load and the save dereference it
    ''' without a null check.
    ''' </summary>
    Public Grupo As GrupoClasificacion

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If CargoForm = False Then
            txbCodigo.ValordelControl = Grupo.Codigo
            txbNombre.ValordelControl = Grupo.Nombre
            txbDescripcion.ValordelControl = Grupo.Descripcion
            ChbEstado.IsChecked = Grupo.Activo
            CargoForm = True
        End If
    End Sub



#Region "Acciones Botones"

    ''' <summary>
    ''' Closes the host with Nothing as the result, unlike the True passed after a successful save.
    ''' </summary>
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs, Optional motivoObligatorio As Boolean = True)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

#Region "Funciones Auxiliares"

    ''' <summary>
    ''' Walks the visual tree depth-first, flagging every required empty PeldenixTexto or
    ''' PeldenixBusq via TieneErrorControl. It does not stop at the first error, so every empty
    ''' field gets marked in one pass, and it never clears an existing flag.
    ''' </summary>
    Private Function ValidarControles(grid As DependencyObject, Optional motivoObligatorio As Boolean = True) As Boolean
        Dim tieneError As Boolean = False

        Dim childrenCount As Integer = VisualTreeHelper.GetChildrenCount(grid)
        For i As Integer = 0 To childrenCount - 1
            Dim child As DependencyObject = VisualTreeHelper.GetChild(grid, i)

            If TypeOf child Is PeldenixTexto Then
                Dim texto As PeldenixTexto = DirectCast(child, PeldenixTexto)

                ' When motivoObligatorio is False, txbMotivo is skipped entirely, even if its
                ' EsObligatorio is set.
                If texto.Name = "txbMotivo" AndAlso Not motivoObligatorio Then
                    Continue For
                End If

                If texto.EsObligatorio AndAlso
                   String.IsNullOrWhiteSpace(texto.ValordelControl) Then

                    texto.TieneErrorControl = True
                    tieneError = True
                End If

            ElseIf TypeOf child Is PeldenixBusq Then
                Dim busq As PeldenixBusq = DirectCast(child, PeldenixBusq)

                If busq.EsObligatorio AndAlso
                   String.IsNullOrWhiteSpace(busq.ValordelControl) Then

                    busq.TieneErrorControl = True
                    tieneError = True
                End If

            ElseIf TypeOf child Is PeldenixTexto AndAlso CType(child, PeldenixTexto).ModoComboBox Then
                Dim combo As PeldenixTexto = DirectCast(child, PeldenixTexto)

                If combo.EsObligatorio AndAlso
                   String.IsNullOrWhiteSpace(combo.ValordelControl) Then

                    combo.TieneErrorControl = True
                    tieneError = True
                End If
            End If

            ' Recurses whether or not the child matched, so fields nested in inner panels are
            ' checked too, and a failure deeper down propagates up.
            If VisualTreeHelper.GetChildrenCount(child) > 0 Then
                If Not ValidarControles(child, motivoObligatorio) Then
                    tieneError = True
                End If
            End If
        Next

        Return Not tieneError
    End Function


#End Region

#Region "Funciones con APIs"

    Private Async Function GuardarCambiosGrupo() As Task(Of Boolean)
        ' Id comes from Grupo so the server updates that group, while every other value is the
        ' current field text.
        Dim request = New GrupoClasificacionGuardarRequest With {
            .Id = Grupo.Id,
            .Codigo = txbCodigo.ValordelControl,
            .Nombre = txbNombre.ValordelControl,
            .Descripcion = txbDescripcion.ValordelControl,
            .Motivo = txbMotivo.ValordelControl
        }

        Try
            ' The overlay is removed in Finally, so it clears on success, on an error reply and on
            ' an exception.
            PeldenixCargando.SetCargando(Me, "Guardando grupo...")

            ' Task.Run keeps the blocking API call off the UI thread, and execution resumes on the
            ' UI thread for the message calls.
            Dim resp = Await Task.Run(Function() ApiAlmacen.GuardarGrupoClasificacion(request))

            If resp Is Nothing Then
                PeldenixMensaje.Mostrar("No se recibió respuesta del servidor", "Error", MessageBoxImage.Error)
                Return False
            End If

            ' Only the literal "OK" is success; any other Estado shows DetalleTexto and leaves the
            ' form open for correction.
            If resp.Estado = "OK" Then
                PeldenixNotificacion.Mostrar(resp.DetalleTexto, "Catálogo de clasificación", 3, Nothing, Media.Brushes.Green)
                PeldenixVentana.Cerrar(True, Me)
                Return True
            Else
                PeldenixMensaje.Mostrar(resp.DetalleTexto, "Error", MessageBoxImage.Error)
                Return False
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error editando grupo", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Function

#End Region

    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Dim cambiosRealizados As Boolean
        ' For example, changing the code from A1 to A2 gives True, which makes txbMotivo required,
        ' while editing only the description gives False.
        cambiosRealizados = txbCodigo.ValordelControl <> Grupo.Codigo OrElse txbNombre.ValordelControl <> Grupo.Nombre

        If Not ValidarControles(gridInfo, cambiosRealizados) Then
            PeldenixNotificacion.Mostrar("Complete los campos obligatorios", "Validación", 3, Nothing, Media.Brushes.Red)
            Exit Sub
        End If
        ' The Boolean result is ignored because a successful save has already closed the window.
        Await GuardarCambiosGrupo()
    End Sub


End Class
