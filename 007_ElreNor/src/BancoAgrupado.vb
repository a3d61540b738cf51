''' <summary>
''' Groups a bank's number and name with its checkbooks; Chequeras starts as Nothing.
''' </summary>
Public Class BancoAgrupado
    Public Property NumeroBanco As Integer
    Public Property NombreBanco As String
    Public Property Chequeras As List(Of Chequera)

End Class
