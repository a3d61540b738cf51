''' <summary>
''' Plain data holder whose Byte code limits values to 0 through 255.
''' </summary>
Public Class ActivoClase

    Public Property Codigo As Byte
    Public Property Descripcion As String
    Public Property Vigente As Boolean
    Public Property NumTipos As Integer

End Class
