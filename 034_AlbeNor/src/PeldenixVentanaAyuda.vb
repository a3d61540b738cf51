Imports System.Windows
Imports System.Windows.Controls

''' <summary>
''' Help button of a screen: Codigo names the screen's help topic (e.g. "CrearMeseros"). No help
''' texts ship with the program, so a click tells which topic the screen asks for.
''' </summary>
Public Class PeldenixVentanaAyuda
    Inherits Button

    Public Property Codigo As String

    Public Sub New()
        Content = "?"
        ToolTip = "Ayuda"
    End Sub

    Protected Overrides Sub OnClick()
        MyBase.OnClick()
        PeldenixMensaje.Mostrar("Ayuda del formulario: " & Codigo, "Ayuda", MessageBoxButton.OK, MessageBoxImage.Information)
    End Sub
End Class
