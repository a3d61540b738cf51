''' <summary>
''' Summarises a budget item's available balance, assignment count and future-year entries, starting
''' with an empty list.
''' </summary>
Public Class RubroAsignacionDisponible

    Property Id As String
    Property CodCtaPto As String
    Property NomCtaPto As String
    Property CantidadAsignaciones As Integer
    Property SaldoDisponible As Decimal
    Property Vigencias As New List(Of VigenciaFuturaRubro)

End Class
