' Edits an existing warehouse zone. Init copies the caller-supplied Zona into the form fields.
' Guardar_Click builds a save request from those fields, sends it through ApiAlmacen.GuardarZona
' on a background thread and closes the window with True on an OK response. The name is required
' and is trimmed and checked first, and each optional field goes through AplicarOpcional, which
' either sets the field or asks the request to clear it. The site and code fields are only
' displayed and are not sent, because the request reuses Zona's Id and SedeId.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports TordeVan
Imports VelraRo
Imports AlbeNor

Public Class frmEditarZona
    Public Property Zona As ZonaAlmacen
    Public Property Sedes As List(Of SedeAlmacen)

    Dim ocupado As Boolean

    Private Sub Init(sender As Object, e As EventArgs) Handles Me.Loaded
        If Zona IsNot Nothing Then
            txtSede.ValordelControl = $"{Zona.SedeCodigo} - {Zona.SedeNombre}"
            txtCodigo.ValordelControl = Zona.Codigo
            txtNombre.ValordelControl = Zona.Nombre
            txtDescripcion.ValordelControl = Zona.Descripcion
            txtCodigoGA.ValordelControl = Zona.CodigoGA
            txtCodigoExterno1.ValordelControl = Zona.CodigoExterno1
            txtCodigoExterno2.ValordelControl = Zona.CodigoExterno2
        End If
    End Sub

    Private Sub Cancelar_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Blank or whitespace-only input becomes a LimpiarCampo call with the field name instead of an
    ''' empty string, and any other value is set untrimmed. The field name must match one of the
    ''' four Case labels exactly, or a non-blank value is silently dropped.
    ''' </summary>
    Private Sub AplicarOpcional(req As ZonaGuardarFrontendRequest, campo As String, valor As String)
        If String.IsNullOrWhiteSpace(valor) Then
            req.LimpiarCampo(campo)
            Return
        End If

        Select Case campo
            Case "Descripcion" : req.Descripcion = valor
            Case "CodigoGA" : req.CodigoGA = valor
            Case "CodigoExterno1" : req.CodigoExterno1 = valor
            Case "CodigoExterno2" : req.CodigoExterno2 = valor
        End Select
    End Sub

    Private Async Sub Guardar_Click(sender As Object, e As Windows.RoutedEventArgs)
        ' With no Zona there is nothing to save, and ocupado blocks a second save while the first
        ' is still pending.
        If ocupado OrElse Zona Is Nothing Then
            Return
        End If

        Dim nombre As String = Convert.ToString(txtNombre.ValordelControl).Trim()
        If nombre = "" Then
            PeldenixMensaje.Mostrar("El nombre es obligatorio.", "Validación", MessageBoxImage.Warning)
            Return
        End If

        Dim req As New ZonaGuardarFrontendRequest() With {
            .Id = Zona.Id.ToString(),
            .SedeId = Zona.SedeId.ToString(),
            .Nombre = nombre
        }
        AplicarOpcional(req, "Descripcion", Convert.ToString(txtDescripcion.ValordelControl))
        AplicarOpcional(req, "CodigoGA", Convert.ToString(txtCodigoGA.ValordelControl))
        AplicarOpcional(req, "CodigoExterno1", Convert.ToString(txtCodigoExterno1.ValordelControl))
        AplicarOpcional(req, "CodigoExterno2", Convert.ToString(txtCodigoExterno2.ValordelControl))

        ocupado = True
        btnGuardar.IsEnabled = False

        Try
            PeldenixCargando.SetCargando(Me, "Guardando zona...")

            Dim respuesta As ApiResponse = Await Task.Run(Function() ApiAlmacen.GuardarZona(req))

            If respuesta Is Nothing OrElse respuesta.Estado <> "OK" Then
                PeldenixMensaje.Mostrar(If(respuesta Is Nothing, "No hubo respuesta del servicio.", respuesta.DetalleTexto()), "Zona", MessageBoxImage.Error)
                Return
            End If

            PeldenixNotificacion.Mostrar(respuesta.DetalleTexto(), "Zonas", 3, Nothing, Brushes.Green)
            PeldenixVentana.Cerrar(True, Me)
        Catch
            PeldenixMensaje.Mostrar("No fue posible guardar la zona. Intente nuevamente.", "Zona", MessageBoxImage.Error)
        Finally
            ' This runs on every exit path, including the early Return after an error response and
            ' the Catch, so the loading overlay and the button are restored each time.
            PeldenixCargando.RemoveCargando(Me)
            ocupado = False
            btnGuardar.IsEnabled = True
        End Try
    End Sub
End Class
