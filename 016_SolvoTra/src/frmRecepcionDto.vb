''' <summary>
''' Carries a single string property, Nombre.
''' </summary>
Public Class frmRecepcionDto
    Public Property Nombre As String
End Class
