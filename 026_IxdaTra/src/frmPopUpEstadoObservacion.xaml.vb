' A pop-up that requires an observation text, hands it to Cerrar on Sí, or hands Nothing to Cerrar
' on No.
Imports System.Windows
Imports System.Windows.Controls
Imports AlbeNor
Imports AlbeNor.PeldenixVentana

Public Class frmPopUpEstadoObservacion
    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

    End Sub

    Private Sub BtnSi_Click(sender As Object, e As RoutedEventArgs)
        ' Empty or whitespace-only text fails this check, so Cerrar is not called and a message
        ' asks for the mandatory field.
        If String.IsNullOrWhiteSpace(txbObservaciones.ValordelControl) = False Then
            Dim observaciones = CType(txbObservaciones.ValordelControl, String)
            Cerrar(observaciones, Me)
        Else
            PeldenixMensaje.Mostrar("El campo de observaciones es obligatorio")
        End If
    End Sub

    Private Sub BtnNo_Click(sender As Object, e As RoutedEventArgs)
        ' Passing Nothing lets the caller tell a No apart from a confirmed observation.
        Cerrar(Nothing, Me)
    End Sub
End Class
