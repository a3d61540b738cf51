''' <summary>
''' Bundles balance lines and notes in two lists that start empty.
''' </summary>
Public Class BalanceGeneralNota
    Public Property BalanceGeneral As New List(Of BalanceGeneral)
    Public Property NotasEstadosFinancieros As New List(Of NotasEstadosFinancieros)
End Class
