' Shows a form for editing an existing operating-unit behavior. The caller supplies it through the
' Comportamiento property, and the controls are filled when the window loads. Saving checks code
' and name separately. It builds a request that carries the existing Id and sends it through the
' same API call, busy guard and loading overlay as the create form. A blank description is cleared
' through LimpiarCampo rather than sent as text.
Imports VelraRo
Imports AlbeNor
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Partial Public Class frmEditarComportamientoUnidadOperativa
    ''' <summary>
    ''' Must be set before the window loads; if it is Nothing, the fields stay empty and saving does
    ''' nothing.
    ''' </summary>
    Public Property Comportamiento As ComportamientoUnidadOperativaAlmacenAdapter
    ''' <summary>
    ''' Controla que no se ejecuten varias veces las acciones al mismo tiempo.
    ''' </summary>
    Private ocupado As Boolean
    Private Sub Init(sender As Object, e As System.EventArgs) Handles Me.Loaded
        If Comportamiento Is Nothing Then
            Exit Sub
        End If

        ' For system behaviors the code cannot be edited, but it is still read back and sent
        ' unchanged on save.
        txtCodigo.SoloLectura = Comportamiento.EsSistema
        txtCodigo.ValordelControl = Comportamiento.Codigo
        txtNombre.ValordelControl = Comportamiento.Nombre
        txtDescripcion.ValordelControl = Comportamiento.Descripcion
    End Sub
    Private Sub Cancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    Private Async Sub Guardar_Click(sender As Object, e As RoutedEventArgs)
        ' Also returns silently when no behavior was supplied, so Id below is never read from
        ' Nothing.
        If ocupado OrElse Comportamiento Is Nothing Then Exit Sub

        Dim codigo As String
        codigo = Convert.ToString(txtCodigo.ValordelControl).Trim()
        If codigo = "" Then
            PeldenixMensaje.Mostrar("El código es obligatorio.",
                                 "Validación",
                                 System.Windows.MessageBoxImage.Warning)
            Exit Sub
        End If

        Dim nombre As String
        nombre = Convert.ToString(txtNombre.ValordelControl).Trim()
        If nombre = "" Then
            PeldenixMensaje.Mostrar("El nombre es obligatorio.",
                                 "Validación",
                                 System.Windows.MessageBoxImage.Warning)
            Exit Sub
        End If

        ' Id is sent as text so the service can tell which existing record to update.
        Dim request As New ComportamientoUnidadOperativaGuardarRequestAdapter With {
            .Id = Comportamiento.Id.ToString(),
            .Codigo = codigo,
            .Nombre = nombre
        }

        Dim descripcion As String
        descripcion = Convert.ToString(txtDescripcion.ValordelControl)
        ' Whitespace-only input counts as no description; any other text is sent as typed, without
        ' trimming.
        If String.IsNullOrWhiteSpace(descripcion) Then
            ' NameOf passes the property name, so renaming Descripcion keeps this call in step.
            request.LimpiarCampo(NameOf(request.Descripcion))
        Else
            request.Descripcion = descripcion
        End If

        ocupado = True
        btnGuardar.IsEnabled = False
        Try
            PeldenixCargando.SetCargando(Me, "Guardando comportamiento...")
            ' Runs on the thread pool; the Await brings control back to the UI thread before the
            ' result is shown.
            Dim response As ApiResponse = Await Task.Run(Function() TordeVan.ApiAlmacen.GuardarComportamientoUnidadOperativa(request))

            If response Is Nothing OrElse response.Estado <> "OK" Then
                PeldenixMensaje.Mostrar(If(response Is Nothing, "No hubo respuesta del servicio.", response.DetalleTexto()),
                                     "Comportamiento",
                                     System.Windows.MessageBoxImage.Error)
                ' This exit still goes through Finally, so the button is re-enabled and the window
                ' stays open for another try.
                Exit Sub
            End If

            PeldenixNotificacion.Mostrar(response.DetalleTexto, "Comportamientos", 3, Nothing, Brushes.Green)
            PeldenixVentana.Cerrar(True, Me)
        Catch
            PeldenixMensaje.Mostrar("No fue posible guardar el comportamiento. Intente nuevamente.",
                                 "Comportamiento",
                                 System.Windows.MessageBoxImage.Error)
        Finally
            ' Runs on every path, so ocupado and the button are always restored after a save
            ' attempt.
            PeldenixCargando.RemoveCargando(Me)
            ocupado = False
            btnGuardar.IsEnabled = True
        End Try
    End Sub
End Class
