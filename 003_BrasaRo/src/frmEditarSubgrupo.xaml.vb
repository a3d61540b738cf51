' Edits one classification subgroup. On load, the form fills its fields from Subgrupo and
' GrupoPadre, which must be assigned before the control loads. On save, it compares the code and
' name with the originals to decide whether a reason is required. It then checks the required
' controls in gridInfo recursively and sends a save request on a background task. It closes with
' True only when the server answers "OK".
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports TordeVan
Imports VelraRo
Imports AlbeNor

Public Class frmEditarSubgrupo

    Public GrupoPadre As GrupoClasificacion
    Public Subgrupo As SubgrupoClasificacion
    ''' <summary>
    ''' Guards against refilling the fields if Loaded fires again, which would overwrite the user's
    ''' edits with the stored values.
    ''' </summary>
    Private CargoForm As Boolean

    Private Sub UserControl_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs)
        If Not Me.CargoForm Then
            Me.txbGrupoPadre.ValordelControl = Me.GrupoPadre.Nombre
            Me.txbInfo.Text = $" {Me.Subgrupo.Codigo} - {Me.Subgrupo.Nombre}"
            Me.txbCodigo.ValordelControl = Me.Subgrupo.Codigo
            Me.txbNombre.ValordelControl = Me.Subgrupo.Nombre
            ' Status is display-only, as in frmEditarGrupo: Activo is not sent on save, and
            ' frmInactivar changes it.
            Me.ChbEstado.IsChecked = Me.Subgrupo.Activo
            Me.ChbEstado.IsEnabled = False
            Me.txbDescripcion.ValordelControl = Me.Subgrupo.Descripcion
            Me.CargoForm = True
        End If
    End Sub

    Private Sub ChbEstado_Checked(sender As Object, e As RoutedEventArgs)

    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Walks the visual tree depth-first and flags every empty required field rather than stopping
    ''' at the first one, so all errors show at once; returns True only when none were found.
    ''' </summary>
    Private Function ValidarControles(ByVal grid As Windows.DependencyObject, Optional ByVal motivoObligatorio As Boolean = True) As Boolean
        Dim hayError As Boolean = False

        For i As Integer = 0 To VisualTreeHelper.GetChildrenCount(grid) - 1
            Dim child As DependencyObject = VisualTreeHelper.GetChild(grid, i)

            If TypeOf child Is PeldenixTexto Then
                Dim txb As PeldenixTexto = CType(child, PeldenixTexto)
                ' When a reason is not needed, txbMotivo is skipped; otherwise its own
                ' EsObligatorio decides.
                If txb.Name = "txbMotivo" AndAlso Not motivoObligatorio Then
                    Continue For
                End If
                If txb.EsObligatorio AndAlso String.IsNullOrWhiteSpace(CStr(txb.ValordelControl)) Then
                    txb.TieneErrorControl = True
                    hayError = True
                End If

            ElseIf TypeOf child Is PeldenixBusq Then
                Dim txb As PeldenixBusq = CType(child, PeldenixBusq)
                If txb.EsObligatorio AndAlso String.IsNullOrWhiteSpace(txb.ValordelControl) Then
                    txb.TieneErrorControl = True
                    hayError = True
                End If

            ElseIf TypeOf child Is PeldenixTexto AndAlso CType(child, PeldenixTexto).ModoComboBox Then
                Dim txb As PeldenixTexto = CType(child, PeldenixTexto)
                If txb.EsObligatorio AndAlso String.IsNullOrWhiteSpace(CStr(txb.ValordelControl)) Then
                    txb.TieneErrorControl = True
                    hayError = True
                End If
            End If

            ' Descends into nested panels; a False from any subtree marks the whole check as
            ' failed.
            If VisualTreeHelper.GetChildrenCount(child) > 0 Then
                If Not ValidarControles(child, motivoObligatorio) Then
                    hayError = True
                End If
            End If
        Next

        Return Not hayError
    End Function

    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)

        ' For example, if the code stays "A01" but the name changes, cambioString is True and the
        ' reason becomes required.
        Dim cambioCodigo As Object = Me.txbCodigo.ValordelControl <> Me.Subgrupo.Codigo
        Dim cambioString As Object = Me.txbNombre.ValordelControl <> Me.Subgrupo.Nombre

        ' Only code or name changes require a reason; description edits do not.
        Dim motivoRequerido As Boolean = cambioCodigo OrElse cambioString

        If Not ValidarControles(Me.gridInfo, motivoRequerido) Then
            PeldenixNotificacion.Mostrar("Complete los campos obligatorios", "Validación", 3, Nothing, Brushes.Red)
            Return
        End If

        ' The Boolean result is not used here, because GuardarCambiosSubgrupo reports the outcome
        ' and closes the window itself.
        Await Me.GuardarCambiosSubgrupo()
    End Sub

    Private Async Function GuardarCambiosSubgrupo() As Task(Of Boolean)

        ' The request carries no Activo value, and the parent id comes from GrupoPadre; Motivo is
        ' sent even when empty.
        Dim entidadSubgrupo As New SubgrupoClasificacionGuardarRequest With {
            .Id = Me.Subgrupo.Id,
            .GrupoClasificacionId = Me.GrupoPadre.Id,
            .Codigo = CStr(Me.txbCodigo.ValordelControl),
            .Nombre = CStr(Me.txbNombre.ValordelControl),
            .Motivo = CStr(Me.txbMotivo.ValordelControl),
            .Descripcion = CStr(Me.txbDescripcion.ValordelControl)
        }

        Try
            PeldenixCargando.SetCargando(Me, "Guardando subgrupo...")
            ' Task.Run keeps the UI thread responsive while the API call blocks.
            Dim r As ApiResponse = Await Task.Run(Function() ApiAlmacen.GuardarSubgrupoClasificacion(entidadSubgrupo))

            If r Is Nothing Then
                PeldenixMensaje.Mostrar("No se recibió respuesta del servidor", "Error", MessageBoxImage.Error)
                Return False
            End If

            ' Any Estado other than "OK" shows the server's detail and leaves the form open for
            ' correction.
            If r.Estado = "OK" Then
                PeldenixNotificacion.Mostrar(r.DetalleTexto(), "Catálogo de clasificación", 3, Nothing, Brushes.Green)
                ' Closing with True tells the opener the save succeeded, while btnSalir closes
                ' with Nothing.
                PeldenixVentana.Cerrar(True, Me)
                Return True
            Else
                PeldenixMensaje.Mostrar(r.DetalleTexto(), "Error", MessageBoxImage.Error)
                Return False
            End If

        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error editando subgrupo", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        Finally
            ' Runs on every path, including the null-response return and exceptions, so the
            ' loading overlay never stays up.
            PeldenixCargando.RemoveCargando(Me)
        End Try

    End Function

End Class
