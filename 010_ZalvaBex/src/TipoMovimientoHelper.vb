''' <summary>
''' Declares the price-calculation modes and the retention-calculation modes, with helpers that turn
''' stored strings and bytes into them. Unrecognised input never raises an error; it falls back to
''' Ninguno for prices and PorTercero for retentions.
''' </summary>
Public Enum TipoCalculoPrecio
    Ninguno = 0
    ''' <summary>
    ''' Members after Ninguno take implicit consecutive values: Total is 1, DescuentoPorcentaje is
    ''' 2, and so on through Promocion at 9.
    ''' </summary>
    Total
    DescuentoPorcentaje
    DescuentoValor
    Subtotal
    NoBase
    Flete
    Unitario
    DebitoCredito
    Promocion
End Enum

Public Enum TipoCalculoRetencion
    PorTercero = 0
    PorPerfiles
    PorMatriz
End Enum

Public Module TipoCalculoPrecioHelper
    '------------------------------------------------------------------------------
    ' Funciones para convertir otra información base a un TipoCalculoPrecio
    '------------------------------------------------------------------------------
    Public Function CastStringToTipoCalculoPrecio(tipoCalculoString As String) As TipoCalculoPrecio
        ' Only the upper-case keywords exactly as written match. PORCENTAJE and VALOR map to the
        ' two discount modes, and no keyword here yields DebitoCredito.
        If tipoCalculoString = "TOTAL" Then
            Return TipoCalculoPrecio.Total
        ElseIf tipoCalculoString = "PORCENTAJE" Then
            Return TipoCalculoPrecio.DescuentoPorcentaje
        ElseIf tipoCalculoString = "VALOR" Then
            Return TipoCalculoPrecio.DescuentoValor
        ElseIf tipoCalculoString = "SUBTOTAL" Then
            Return TipoCalculoPrecio.Subtotal
        ElseIf tipoCalculoString = "NOBASE" Then
            Return TipoCalculoPrecio.NoBase
        ElseIf tipoCalculoString = "FLETE" Then
            Return TipoCalculoPrecio.Flete
        ElseIf tipoCalculoString = "UNITARIO" Then
            Return TipoCalculoPrecio.Unitario
        ElseIf tipoCalculoString = "PROMOCION" Then
            Return TipoCalculoPrecio.Promocion
        Else
            Return TipoCalculoPrecio.Ninguno
        End If
    End Function

End Module

Public Module TipoCalculoRetencionHelper
    Public Function CastByteToTipoCalculoRetencion(valor As Byte) As TipoCalculoRetencion
        ' Any byte other than 1 or 2, including 0, gives PorTercero. This matches the enum's own
        ' values, so bytes 0 to 2 round-trip unchanged.
        If valor = 1 Then
            Return TipoCalculoRetencion.PorPerfiles
        ElseIf valor = 2 Then
            Return TipoCalculoRetencion.PorMatriz
        Else
            Return TipoCalculoRetencion.PorTercero
        End If
    End Function

    ''' <summary>
    ''' Indica si el modo de cálculo de retenciones requiere separar las
    ''' retenciones del calculo de descuentos.
    ''' PorPerfiles (1) y PorMatriz (2): separan retenciones de descuentos.
    ''' PorTercero (0): no separa retenciones de descuentos.
    ''' </summary>
    Public Function SeparaRetencionesDeDescuentos(tipoCalculo As TipoCalculoRetencion) As Boolean
        Return tipoCalculo = TipoCalculoRetencion.PorPerfiles OrElse
               tipoCalculo = TipoCalculoRetencion.PorMatriz
    End Function
End Module
