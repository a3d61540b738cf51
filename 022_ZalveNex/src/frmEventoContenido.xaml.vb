' Fills the event labels with a title and description chosen by event code, plus the date, user
' and terminal, when the control loads, and collapses any whose value is blank. The four
' properties are read only at that moment, so they must be set before the Loaded event fires.
Imports System.Windows

''' <summary>
''' Lógica de interacción para frmEventoContenido.xaml
''' </summary>
Public Class frmEventoContenido

    Public Property CodigoEvento As String
    Public Property Fecha As String
    Public Property Usuario As String
    Public Property Terminal As String

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CargarInformaciónEvento()
    End Sub

    Private Sub CargarInformaciónEvento()
        Dim textoTitulo As String = ""
        Dim textoDescripcion As String = ""

        ' Only the codes "030", "032" and "033" get text; any other code, or Nothing, leaves both
        ' strings empty, so the title shows blank and the description label is collapsed below.
        If CodigoEvento = "030" Then
            textoTitulo = "Factura Recibida"
            textoDescripcion = "Acuse de Recibo de Factura Electrónica de Venta"
        ElseIf CodigoEvento = "032" Then
            textoTitulo = "Bienes o Servicios Recibidos"
            textoDescripcion = "Recibo del Bien y/o Prestación del Servicio"
        ElseIf CodigoEvento = "033" Then
            textoTitulo = "Factura Aceptada"
            textoDescripcion = "Aceptación Expresa"
        End If

        lbTitulo.Text = textoTitulo
        lbDescripcion.Text = textoDescripcion
        lbFecha.Text = Fecha
        lbUsuario.Text = Usuario
        lbTerminal.Text = Terminal

        ' Collapsed rather than Hidden, so a missing value takes no layout space.
        If String.IsNullOrWhiteSpace(Fecha) Then lbFecha.Visibility = Windows.Visibility.Collapsed
        If String.IsNullOrWhiteSpace(textoDescripcion) Then lbDescripcion.Visibility = Windows.Visibility.Collapsed

        ' The caption is collapsed together with its value, so no label is left without a value.
        If String.IsNullOrWhiteSpace(Usuario) Then
            lbTituloUsuario.Visibility = Windows.Visibility.Collapsed
            lbUsuario.Visibility = Windows.Visibility.Collapsed
        End If

        If String.IsNullOrWhiteSpace(Terminal) Then
            lbTituloTerminal.Visibility = Windows.Visibility.Collapsed
            lbTerminal.Visibility = Windows.Visibility.Collapsed
        End If

    End Sub

End Class
