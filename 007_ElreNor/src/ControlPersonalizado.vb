''' <summary>
''' Data holder tying a control's type, code and name to Tercero and Estado.
''' </summary>
Public Class ControlPersonalizado
    Public Property TipoControl As Integer
    Public Property Codigo As String
    Public Property NomControl As String
    Public Property Tercero As Long
    Public Property Estado As String

End Class
