''' <summary>
''' Describes one display column; a new instance is visible and aligned "left" until set otherwise.
''' </summary>
Public Class ListaNombreColumnas
    Public Property Name As String
    Public Property Nombre As String
    Public Property Visible As Boolean = True
    Public Property Formato As String
    Public Property Alinear As String = "left"
End Class
