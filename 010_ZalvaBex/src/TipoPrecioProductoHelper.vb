''' <summary>
''' Maps stored integers 0, 1 and 2 to Minimo, Medio and Maximo; any other integer, negatives
''' included, gives Ninguno.
''' </summary>
Public Module TipoPrecioProductoHelper
    Public Function CastIntegerToTipoPrecioProducto(
        tipoPrecioInteger As Integer) As TipoPrecioProducto

        Select Case tipoPrecioInteger
            Case 0
                Return TipoPrecioProducto.Minimo
            Case 1
                Return TipoPrecioProducto.Medio
            Case 2
                Return TipoPrecioProducto.Maximo
            Case Else
                Return TipoPrecioProducto.Ninguno
        End Select
    End Function
End Module
