' Shows the action buttons that suit one electronic document, and reports the chosen action by
' closing through PeldenixVentana.Cerrar with a TipoAccionFacturaElectronica value.
' DocumentoActual must be set before Loaded, because its CufeCude and CantAdjuntos decide which
' buttons appear.
Imports System.Windows
Imports ZalvaBex

''' <summary>
''' Lógica de interacción para frmOpcionesDocumentoElectronico.xaml
''' </summary>
Public Class frmOpcionesDocumentoElectronico

    Public Property DocumentoActual As ConsultaDocumentoElectronico
    Public Property MostrarBotonAdjuntos As Boolean = True

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' All three start collapsed; the checks below reveal only the ones that apply.
        btnReenviar.Visibility = Windows.Visibility.Collapsed
        btnErrores.Visibility = Windows.Visibility.Collapsed
        btnRecargarDatos.Visibility = Windows.Visibility.Collapsed

        ' A blank CufeCude offers resend. Otherwise reload is offered only when CantAdjuntos is
        ' zero or less and MostrarBotonAdjuntos is True; for example, 0 attachments with the
        ' default True shows it.
        If String.IsNullOrWhiteSpace(DocumentoActual.CufeCude) Then
            btnReenviar.Visibility = Windows.Visibility.Visible
        Else
            If DocumentoActual.CantAdjuntos <= 0 And MostrarBotonAdjuntos = True Then
                btnRecargarDatos.Visibility = Windows.Visibility.Visible
            End If
        End If

        ' The errors button shows in every case.
        btnErrores.Visibility = Windows.Visibility.Visible
    End Sub

    Private Sub BtnReenviar_Click(sender As Object, e As RoutedEventArgs)
        ' The buttons act on nothing themselves; they only pass the chosen action to
        ' PeldenixVentana.Cerrar.
        AlbeNor.PeldenixVentana.Cerrar(TipoAccionFacturaElectronica.Reenviar, Me)
    End Sub

    Private Sub BtnErrores_Click(sender As Object, e As RoutedEventArgs)
        AlbeNor.PeldenixVentana.Cerrar(TipoAccionFacturaElectronica.Errores, Me)
    End Sub

    Private Sub BtnRecargarDatos_Click(sender As Object, e As RoutedEventArgs)
        AlbeNor.PeldenixVentana.Cerrar(TipoAccionFacturaElectronica.RecargarDatos, Me)
    End Sub

End Class
