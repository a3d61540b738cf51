''' <summary>
''' One fixed entry of a list written in XAML (e.g. a PeldenixTexto combo's ItemsSource): Display is
''' shown, Value is what the control gives as its value, Tag carries extra data.
''' </summary>
Public Class ItemCombo
    Public Property Display As String
    Public Property Value As Object
    Public Property Tag As Object
End Class
