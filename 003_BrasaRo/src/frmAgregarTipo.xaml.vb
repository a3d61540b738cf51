' A WPF user control that collects a code, name and description for a movement type and sends them
' to a save service. Clicking save first walks the visual tree under gridInfo to flag empty
' required text controls, then checks the code format, and only then builds the request and calls
' the service off the UI thread. A loading indicator covers the control during the call and is
' removed in every outcome. The window closes with True only on an "OK" status, while the exit
' button closes it with Nothing.
Imports TordeVan
Imports VelraRo
Imports AlbeNor
Imports System.Threading.Tasks
Imports System.Text.RegularExpressions
Imports System.Windows
Imports System.Windows.Media

Public Class frmAgregarTipo


#Region "ATRIBUTOS & PROPIEDADES"
    Private CargoForm As Boolean
#End Region

#Region "CONSTRUCTOR"

    Public Sub New()
        Me.InitializeComponent()
    End Sub
#End Region

#Region "EVENTOS"
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If CargoForm = False Then
            Me.CargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Valida que los controles obligatorios estén llenos
    ''' </summary>
    Private Function ValidarControles(grid As DependencyObject) As Boolean
        Dim error_form As Boolean = False

        ' Every empty required control is flagged instead of stopping at the first, so the user
        ' sees all missing fields at once.
        For i As Integer = 0 To VisualTreeHelper.GetChildrenCount(grid) - 1

            Dim controltexto As DependencyObject = VisualTreeHelper.GetChild(grid, i)

            If TypeOf controltexto Is AlbeNor.PeldenixTexto Then
                Dim control As AlbeNor.PeldenixTexto = controltexto

                ' Only PeldenixTexto controls marked as required are checked; a value of only
                ' spaces counts as empty.
                If control.EsObligatorio = True AndAlso String.IsNullOrWhiteSpace(control.ValordelControl) Then
                    control.TieneErrorControl = True
                    error_form = True
                End If
            End If

            ' Recurses into any child that has children of its own, so controls inside nested
            ' panels are checked at any depth.
            If VisualTreeHelper.GetChildrenCount(controltexto) > 0 Then
                If ValidarControles(controltexto) = False Then
                    error_form = True
                End If
            End If
        Next

        Return Not error_form
    End Function

    ''' <summary>
    ''' Valida que el código solo contenga letras mayúsculas, dígitos y guion bajo sin espacios
    ''' </summary>
    Private Function ValidarCodigo() As Boolean

        Dim codigo As String = Convert.ToString(txbCodigo.ValordelControl)
        ' An empty code passes here, since whether it is required is left to ValidarControles.
        If String.IsNullOrWhiteSpace(codigo) Then Return True

        ' For example, "TIPO_01" passes, while "tipo 01" fails on the lowercase letters and the
        ' space. A 31-character code fails on length even if every character is allowed.
        If codigo.Length > 30 OrElse Not Regex.IsMatch(codigo, "^[A-Z0-9_]+$") Then
            AlbeNor.PeldenixNotificacion.Mostrar("El código solo admite letras mayúsculas A-Z, dígitos 0-9 y guion bajo (_), máximo 30 caracteres.", "Validación", 3, Nothing, Brushes.Red)
            txbCodigo.TieneErrorControl = True
            Return False
        End If

        Return True
    End Function
#End Region

#Region "BOTONES"
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        If Not ValidarControles(gridInfo) Then
            PeldenixNotificacion.Mostrar("Complete los campos obligatorios", "Validación", 3, Nothing, Brushes.Red)
            Return
        End If

        ' The code format is only checked once the required fields pass, so at most one validation
        ' notification appears per click.
        If Not ValidarCodigo() Then Return

        Await GuardarTipo()
    End Sub
#End Region

#Region "FUNCIONES"

    Private Async Function GuardarTipo() As Task(Of Boolean)

        Dim request As New TipoMovimientoGuardarRequest With {
            .Codigo = Convert.ToString(txbCodigo.ValordelControl),
            .Nombre = Convert.ToString(txbNombre.ValordelControl),
            .Descripcion = Convert.ToString(txbDescripcion.ValordelControl)
        }

        Try
            PeldenixCargando.SetCargando(Me, "Guardando tipo de movimiento...")
            ' Task.Run keeps the UI responsive during the service call. Await resumes on the UI
            ' thread, so the messages and window close that follow can touch controls.
            Dim respuesta As ApiResponse = Await Task.Run(Function() ApiAlmacen.GuardarTipoMovimiento(request))
            If respuesta Is Nothing Then
                PeldenixMensaje.Mostrar("No se recibió respuesta del servidor", "Error", MessageBoxImage.Error)
                Return False
            End If

            If respuesta.Estado = "OK" Then
                PeldenixNotificacion.Mostrar(respuesta.DetalleTexto, "Tipos de Movimiento", 3, Nothing, Brushes.Green)
                PeldenixVentana.Cerrar(True, Me)
                Return True
            Else
                PeldenixMensaje.Mostrar(respuesta.DetalleTexto, "Error", MessageBoxImage.Error)
                Return False
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error guardando tipo", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        Finally
            ' Runs on success, on a failed status, on an exception, and on the early return for a
            ' missing response.
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Function
#End Region

End Class
