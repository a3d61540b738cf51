''' <summary>
''' Plain data holder with two Integer and six String public auto-properties, and no logic or
''' validation; unset fields stay zero or Nothing.
''' </summary>
Public Class MaquinaFactura
    Public Property Sec As Integer
    Public Property Oficina As Integer
    Public Property Nombre As String
    Public Property NumSerie As String
    Public Property Fabricante As String
    Public Property Modelo As String
    Public Property DireccionIP As String
    Public Property UsuarioWindows As String
End Class
