''' <summary>
''' Plain data holder with two integers; [Mod] is bracketed because Mod is a Visual Basic keyword.
''' </summary>
Public Class ControlActivos
    Public Property [Mod] As Integer
    Public Property CodAct As Integer
End Class
