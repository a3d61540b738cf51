Imports System.Windows
Imports System.Windows.Media
Imports TordeVan
Imports VelraRo
Imports AlbeNor

''' <summary>
''' Adds a subgroup under GrupoPadre; closes with True once saved, with Nothing on Salir.
''' </summary>
Public Class frmAgregarSubgrupo

    ''' <summary>
    ''' Must be set before the control loads: Loaded reads its Codigo and Nombre, and Guardar sends
    ''' its Id as the parent. If it is Nothing, Loaded throws.
    ''' </summary>
    Public GrupoPadre As GrupoClasificacion

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        txbInfo.Text = $"Subgrupo de {GrupoPadre.Codigo} - {GrupoPadre.Nombre}"
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        ' Both checks run before the If, so each empty field gets its own error mark at once. CStr
        ' of Nothing is Nothing, which IsNullOrWhiteSpace counts as empty.
        txbCodigo.TieneErrorControl = String.IsNullOrWhiteSpace(CStr(txbCodigo.ValordelControl))
        txbNombre.TieneErrorControl = String.IsNullOrWhiteSpace(CStr(txbNombre.ValordelControl))
        If txbCodigo.TieneErrorControl OrElse txbNombre.TieneErrorControl Then
            PeldenixNotificacion.Mostrar("Complete los campos obligatorios", "Validación", 3, Nothing, Brushes.Red)
            Exit Sub
        End If

        ' Id is not set, so the request creates a subgroup. An empty Descripcion and the unset
        ' Motivo are omitted from the JSON.
        Dim request As New SubgrupoClasificacionGuardarRequest With {
            .GrupoClasificacionId = GrupoPadre.Id,
            .Codigo = CStr(txbCodigo.ValordelControl),
            .Nombre = CStr(txbNombre.ValordelControl),
            .Descripcion = CStr(txbDescripcion.ValordelControl)
        }

        Try
            PeldenixCargando.SetCargando(Me, "Guardando subgrupo...")
            ' Server and transport errors come back as ERROR responses and land in the Else
            ' branch. The Catch only sees exceptions raised in this handler.
            Dim respuesta As ApiResponse = Await Task.Run(Function() ApiAlmacen.GuardarSubgrupoClasificacion(request))
            If respuesta.Resultado = ApiEstado.OK Then
                PeldenixNotificacion.Mostrar(respuesta.DetalleTexto(), "Catálogo de clasificación", 3, Nothing, Brushes.Green)
                PeldenixVentana.Cerrar(True, Me)
            Else
                PeldenixMensaje.Mostrar(respuesta.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error guardando subgrupo", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            ' Runs on every path, including after Cerrar on success, so the loading overlay never
            ' stays up.
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Sub

End Class
