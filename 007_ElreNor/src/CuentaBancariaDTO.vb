''' <summary>
''' Shapes a bank account for display, adding a readable type label, the bank's name and its
''' Chequera list.
''' </summary>
Public Class CuentaBancariaDTO
    Public Property NumCuenta As String
    Public Property TipoCuenta As String
    Public ReadOnly Property TipocuentaTexto As String
        Get
            ' TipoCuenta must be set before reading this; any code but "C" (any case) reads as
            ' Ahorros.
            If TipoCuenta.ToUpper = "C" Then
                Return "Corriente"
            Else
                Return "Ahorros"
            End If
        End Get
    End Property
    Public Property NombreBanco As String
    ''' <summary>
    ''' Starts as an empty list, so items can be added without creating it first.
    ''' </summary>
    Public Property ListaChequeras As New List(Of Chequera)
End Class
