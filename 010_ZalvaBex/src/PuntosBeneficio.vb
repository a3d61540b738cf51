''' <summary>
''' Three string properties; points is kept as text, not a number.
''' </summary>
Public Class PuntosBeneficio
    Public Property code As String
    Public Property name As String
    Public Property points As String
End Class
