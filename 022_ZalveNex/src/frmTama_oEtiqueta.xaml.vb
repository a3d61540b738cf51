' Asks for a label width and height and returns them on close. Cancel closes with Nothing.
Imports System.Windows
Imports System.Windows.Controls
Imports AlbeNor

Public Class VentanaTamañoEtiqueta
    Inherits UserControl

    Public Property AnchoEtiqueta As Double
    Public Property AltoEtiqueta As Double

    Private Sub btnCerrar_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As Windows.RoutedEventArgs)
        ' Parses straight into this control's properties. AndAlso skips the height parse if the
        ' width fails. A failed parse leaves the warning shown and the window open.
        If Double.TryParse(txtAncho.ValordelControl, AnchoEtiqueta) AndAlso Double.TryParse(txtAlto.ValordelControl, AltoEtiqueta) Then
            ' Si la validación es exitosa, cerramos la ventana y devolvemos el tamaño seleccionado.
            PeldenixVentana.Cerrar(New VentanaTamañoEtiqueta With {.AnchoEtiqueta = AnchoEtiqueta, .AltoEtiqueta = AltoEtiqueta}, Me)
        Else
            MessageBox.Show("Por favor, ingrese valores numéricos válidos para ancho y alto.", "Datos inválidos", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End If
    End Sub

End Class
