' Dialog for creating a storage zone under a site that the caller supplies. On load it closes
' itself if no site was passed or the site is inactive; otherwise it shows the site's code and
' name. Saving checks the code and name, builds a request and calls the service off the UI thread.
' The window closes with True only when the response state is "OK", and a busy flag plus the
' disabled button block a second submission until the call ends.
Imports System.Runtime.CompilerServices
Imports TordeVan
Imports VelraRo
Imports AlbeNor
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Public Class frmAgregarZona
    Public Property Sede As SedeAlmacen
    ''' <summary>
    ''' True while a save is in flight; Guardar_Click checks it on entry so repeated clicks are
    ''' ignored, and Finally clears it.
    ''' </summary>
    Private ocupado As Boolean
    Private Sub Init(sender As Object, e As EventArgs) Handles Me.Loaded
        ' Sede must be set before the window loads, because nothing else assigns it.
        If Sede Is Nothing Then
            PeldenixMensaje.Mostrar("No se recibió la sede para crear la zona.", "Zona", MessageBoxImage.Error)
            PeldenixVentana.Cerrar(Nothing, Me)
            Exit Sub
        End If
        If Not Sede.Activo Then
            PeldenixMensaje.Mostrar("No es posible crear una zona en una sede inactiva.", "Zona", MessageBoxImage.Warning)
            PeldenixVentana.Cerrar(Nothing, Me)
            Exit Sub
        End If

        txtSede.ValordelControl = Sede.CodigoNombre


    End Sub
    Private Sub Cancelar_Click(sender As Object, e As RoutedEventArgs)

        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub Guardar_Click(sender As Object, e As RoutedEventArgs)

        If ocupado OrElse Sede Is Nothing OrElse Not Sede.Activo Then Exit Sub

        Dim codigo As String = Convert.ToString(txtCodigo.ValordelControl).Trim()
        Dim nombre As String = Convert.ToString(txtNombre.ValordelControl).Trim()
        ' Only code and name are required and trimmed; description and external codes are sent
        ' exactly as entered.
        If codigo = "" OrElse nombre = "" Then
            PeldenixMensaje.Mostrar("Código y nombre son obligatorios.", "Validación", MessageBoxImage.Warning)
            Exit Sub
        End If

        Dim request = New ZonaGuardarFrontendRequest() With {
            .SedeId = Sede.Id.ToString(),
            .Codigo = codigo,
            .Nombre = nombre,
            .Descripcion = Convert.ToString(txtDescripcion.ValordelControl),
            .CodigoGA = Convert.ToString(txtCodigoGA.ValordelControl),
            .CodigoExterno1 = Convert.ToString(txtCodigoExterno1.ValordelControl),
            .CodigoExterno2 = Convert.ToString(txtCodigoExterno2.ValordelControl)
        }

        ocupado = True
        btnGuardar.IsEnabled = False

        Try

            PeldenixCargando.SetCargando(Me, "Guardando zona...")
            Dim r = Await Task.Run(Function() ApiAlmacen.GuardarZona(request))
            ' A missing response or any Estado other than "OK" shows an error and keeps the window
            ' open for correction; Exit Sub still runs Finally.
            If r Is Nothing OrElse r.Estado <> "OK" Then
                PeldenixMensaje.Mostrar(If(r Is Nothing, "No hubo respuesta del servicio.", r.DetalleTexto()), "Zona", MessageBoxImage.Error)
                Exit Sub
            End If

            PeldenixNotificacion.Mostrar(r.DetalleTexto(), "Zonas", 3, Nothing, Brushes.Green)
            ' True tells the caller a zone was created, while Cancelar closes with Nothing.
            PeldenixVentana.Cerrar(True, Me)

        Catch
            PeldenixMensaje.Mostrar("No fue posible guardar la zona. Intente nuevamente.", "Zona", MessageBoxImage.Error)
        Finally

            ' Runs after success, failure and early exit alike, so the loading overlay and the
            ' button are restored in every case.
            PeldenixCargando.RemoveCargando(Me)
            ocupado = False
            btnGuardar.IsEnabled = True
        End Try
    End Sub
End Class
