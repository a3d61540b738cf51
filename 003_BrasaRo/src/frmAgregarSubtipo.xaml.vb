' Collects a code, name and description for a new subtype under a movement type that the host sets
' in Tipo, and sends them to the save service. Loaded shows the type once. The save click checks
' in this order: a type is present, required fields are filled (via a recursive walk of the visual
' tree), and the code format is valid. Only then does GuardarSubtipo run the request on a
' background thread. The window closes with True on success, while the exit button closes it with
' Nothing.
Imports System.Windows
Imports System.Windows.Media
Imports AlbeNor

Public Class frmAgregarSubtipo
    Inherits System.Windows.Controls.UserControl
    ''' <summary>
    ''' Ensures the Loaded setup runs only once, because Loaded can fire again if the control is
    ''' re-attached to the tree.
    ''' </summary>
    Private CargoForm As Boolean
    ''' <summary>
    ''' Must be set before the control loads, because saving is refused and the label stays empty
    ''' without it.
    ''' </summary>
    Public Tipo As TordeVan.TipoMovimientoAlmacen

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then
            CargoForm = True
            If Tipo IsNot Nothing Then
                txbTipo.ValordelControl = $"{Tipo.Codigo} - {Tipo.Nombre}"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Walks all descendants depth-first and flags every empty required text control instead of
    ''' stopping at the first, so all missing fields are highlighted together; returns False if any
    ''' miss occurs in the subtree.
    ''' </summary>
    Private Function ValidarControles(grid As DependencyObject) As Boolean
        Dim control As DependencyObject
        Dim tieneobligatorio As Boolean = False
        For a = 0 To VisualTreeHelper.GetChildrenCount(grid) - 1
            control = VisualTreeHelper.GetChild(grid, a)
            If TypeOf control Is AlbeNor.PeldenixTexto Then
                Dim samitto As AlbeNor.PeldenixTexto
                samitto = control
                If samitto.EsObligatorio Then
                    If String.IsNullOrWhiteSpace(samitto.ValordelControl) Then
                        samitto.TieneErrorControl = True
                        tieneobligatorio = True
                    End If
                End If
            End If
            If VisualTreeHelper.GetChildrenCount(control) > 0 Then
                ' A miss found deeper in the tree is carried up into this level's flag.
                If Not ValidarControles(control) Then
                    tieneobligatorio = True
                End If
            End If
        Next
        Return Not tieneobligatorio
    End Function

    Private Function ValidarCodigo() As Boolean
        Dim codigo As String = Convert.ToString(txbCodigo.ValordelControl)
        ' An empty code passes here, and whether it is required is left to ValidarControles.
        If String.IsNullOrWhiteSpace(codigo) Then
            Return True
        End If

        ' For example, "ENT_01" passes, "ent-01" fails on the lowercase letters and the hyphen,
        ' and a 31-character code fails on length alone.
        If codigo.Length > 30 OrElse Not System.Text.RegularExpressions.Regex.IsMatch(codigo, "^[A-Z0-9_]+$") Then
            AlbeNor.PeldenixNotificacion.Mostrar("El código solo admite letras mayúsculas A-Z, dígitos 0-9 y guion bajo (_), máximo 30 caracteres.", "Validación", 3, Nothing, Brushes.Red)
            txbCodigo.TieneErrorControl = True
            Return False
        End If

        Return True
    End Function

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        If Tipo Is Nothing Then
            AlbeNor.PeldenixMensaje.Mostrar("Debe seleccionar un tipo de movimiento activo en el maestro.", "Tipos de Movimiento", MessageBoxImage.Warning)
            Return
        End If
        If Not ValidarControles(gridInfo) Then
            PeldenixNotificacion.Mostrar("Complete los campos obligatorios", "Validación", 3, Nothing, Brushes.Red)
            Return
        End If
        If Not ValidarCodigo() Then
            Return
        End If
        ' The Boolean result is ignored, since success is signalled by closing the window.
        Await GuardarSubtipo()
    End Sub

    Private Async Function GuardarSubtipo() As Task(Of Boolean)
        Dim req As New TordeVan.SubtipoMovimientoGuardarRequest With {
            .TipoMovimientoId = Tipo.Id,
            .Codigo = Convert.ToString(txbCodigo.ValordelControl),
            .Nombre = Convert.ToString(txbNombre.ValordelControl),
            .Descripcion = Convert.ToString(txbDescripcion.ValordelControl)
        }

        Try
            AlbeNor.PeldenixCargando.SetCargando(Me, "Guardando subtipo de movimiento...")
            ' Runs the blocking service call off the UI thread so the loading overlay can render
            ' meanwhile.
            Dim res = Await Task.Run(Function() TordeVan.ApiAlmacen.GuardarSubtipoMovimiento(req))
            If res Is Nothing Then
                PeldenixMensaje.Mostrar("No se recibió respuesta del servidor", "Error", MessageBoxImage.Error)
                Return False
            End If
            If res.Estado = "OK" Then
                AlbeNor.PeldenixNotificacion.Mostrar(res.DetalleTexto(), "Tipos de Movimiento", 3, Nothing, Brushes.Green)
                ' Closing with True lets the host know a subtype was saved.
                AlbeNor.PeldenixVentana.Cerrar(True, Me)
                Return True
            Else
                PeldenixMensaje.Mostrar(res.DetalleTexto(), "Error", MessageBoxImage.Error)
                Return False
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error guardando subtipo", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        Finally
            ' Removes the overlay on every path, including the early returns and exceptions.
            AlbeNor.PeldenixCargando.RemoveCargando(Me)
        End Try
    End Function
End Class
