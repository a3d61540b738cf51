''' <summary>
''' Inventory balance for a product, lot and size, with the period's movements summed into debit and
''' credit totals.
''' </summary>
Public Class SaldosAuxiliaresInventario
    Public Property Producto As String

    Public Property ProductoNombre As String

    Public Property Lote As String

    Public Property Talla As String

    Public Property CantidadMovimientos As Decimal

    Public Property SaldoAnterior As Decimal

    Public Property TotalDebitos As Decimal

    Public Property TotalCreditos As Decimal

    Public ReadOnly Property SaldoFinal As Decimal
        Get
            ' Debits add and credits subtract, e.g. 10 + 5 - 3 = 12, recomputed on each read.
            Return SaldoAnterior + TotalDebitos - TotalCreditos
        End Get
    End Property

End Class
