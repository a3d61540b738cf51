' Holds one item's stock and sales figures and derives how much to order. CantidadParaDias takes
' the larger of Promedio and CantidaddiasPedido. CantidadSugerida subtracts current stock from it,
' and CantidadAPedir is the same difference floored at zero.
Imports System.ComponentModel

Public Class CalculoMaximosMinimos

    Public Property Codigo As String
    Public Property Nombre As String
    Public Property Referencia As String
    Public Property Categoria As Integer
    Public Property Marca As Integer
    Public Property Minimo As Decimal
    Public Property Maximo As Decimal
    Public Property Promedio As Decimal
    Public Property CantSalidas As Integer
    Public Property UnidVendidas As Decimal
    Public Property VentaDiaria As Decimal
    Public Property CantidadActual As Decimal
    Public Property Diasdeinventario As Decimal
    Public Property CantidaddiasPedido As Decimal
    Public ReadOnly Property CantidadParaDias As Decimal
        Get
            ' When the two are equal, CantidaddiasPedido is returned, which is the same value. For
            ' example, Promedio 40 and CantidaddiasPedido 25 give 40.
            If Promedio <= CantidaddiasPedido Then Return CantidaddiasPedido
            Return Promedio
        End Get
    End Property
    ''' <summary>
    ''' This can be negative when stock exceeds the target. With a target of 40 and CantidadActual
    ''' 50, it returns -10.
    ''' </summary>
    Public ReadOnly Property CantidadSugerida As Decimal
        Get
            Return CantidadParaDias - CantidadActual
        End Get
    End Property
    Public ReadOnly Property CantidadAPedir As Decimal
        Get
            Dim C = CantidadParaDias - CantidadActual
            ' A negative difference means there is already enough stock, so nothing is ordered.
            ' The same 40 and 50 give 0 here rather than -10.
            If C < 0 Then C = 0
            Return C
        End Get
    End Property
End Class
