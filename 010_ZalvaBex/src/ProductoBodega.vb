''' <summary>
''' Carries one inventory record for a product held in a warehouse, as a plain set of
''' auto-implemented properties with no validation or calculation of its own. Opening quantity,
''' value and adjustment come first. Then come twelve numbered groups (01 to 12) of six Decimal
''' figures each, with value, quantity and adjustment split by the D and C suffixes. Closing
''' figures, remission amounts and an office code follow. The read-only Id is the only computed
''' member, building a string key from the product code and warehouse number.
''' </summary>
Public Class ProductoBodega
    Public Property CodProducto As String
    ''' <summary>
    ''' Kept as a Short; Id widens it to Integer before turning it into text.
    ''' </summary>
    Public Property CodBodega As Short
    Public Property FechaUltMov As Date
    Public Property CantidadInicial As Decimal
    Public Property ValorInicial As Decimal
    Public Property AjusteInicial As Decimal
    Public Property ValorD01 As Decimal
    Public Property ValorC01 As Decimal
    Public Property CantD01 As Decimal
    Public Property CantC01 As Decimal
    Public Property AjusteD01 As Decimal
    Public Property AjusteC01 As Decimal
    Public Property ValorD02 As Decimal
    Public Property ValorC02 As Decimal
    Public Property CantD02 As Decimal
    Public Property CantC02 As Decimal
    Public Property AjusteD02 As Decimal
    Public Property AjusteC02 As Decimal
    Public Property ValorD03 As Decimal
    Public Property ValorC03 As Decimal
    Public Property CantD03 As Decimal
    Public Property CantC03 As Decimal
    Public Property AjusteD03 As Decimal
    Public Property AjusteC03 As Decimal
    Public Property ValorD04 As Decimal
    Public Property ValorC04 As Decimal
    Public Property CantD04 As Decimal
    Public Property CantC04 As Decimal
    Public Property AjusteD04 As Decimal
    Public Property AjusteC04 As Decimal
    Public Property ValorD05 As Decimal
    Public Property ValorC05 As Decimal
    Public Property CantD05 As Decimal
    Public Property CantC05 As Decimal
    Public Property AjusteD05 As Decimal
    Public Property AjusteC05 As Decimal
    Public Property ValorD06 As Decimal
    Public Property ValorC06 As Decimal
    Public Property CantD06 As Decimal
    Public Property CantC06 As Decimal
    Public Property AjusteD06 As Decimal
    Public Property AjusteC06 As Decimal
    Public Property ValorD07 As Decimal
    Public Property ValorC07 As Decimal
    Public Property CantD07 As Decimal
    Public Property CantC07 As Decimal
    Public Property AjusteD07 As Decimal
    Public Property AjusteC07 As Decimal
    Public Property ValorD08 As Decimal
    Public Property ValorC08 As Decimal
    Public Property CantD08 As Decimal
    Public Property CantC08 As Decimal
    Public Property AjusteD08 As Decimal
    Public Property AjusteC08 As Decimal
    Public Property ValorD09 As Decimal
    Public Property ValorC09 As Decimal
    Public Property CantD09 As Decimal
    Public Property CantC09 As Decimal
    Public Property AjusteD09 As Decimal
    Public Property AjusteC09 As Decimal
    Public Property ValorD10 As Decimal
    Public Property ValorC10 As Decimal
    Public Property CantD10 As Decimal
    Public Property CantC10 As Decimal
    Public Property AjusteD10 As Decimal
    Public Property AjusteC10 As Decimal
    Public Property ValorD11 As Decimal
    Public Property ValorC11 As Decimal
    Public Property CantD11 As Decimal
    Public Property CantC11 As Decimal
    Public Property AjusteD11 As Decimal
    Public Property AjusteC11 As Decimal
    Public Property ValorD12 As Decimal
    Public Property ValorC12 As Decimal
    Public Property CantD12 As Decimal
    Public Property CantC12 As Decimal
    Public Property AjusteD12 As Decimal
    Public Property AjusteC12 As Decimal
    ''' <summary>
    ''' The closing figures are independent properties; nothing in this class derives them from the
    ''' opening and numbered amounts, so callers must keep them consistent.
    ''' </summary>
    Public Property CantidadFinal As Decimal
    Public Property ValorFinal As Decimal
    Public Property AjusteFinal As Decimal
    Public Property Remisionado As Decimal
    Public Property RemisionadoIni As Decimal
    Public Property CodOficina As Integer

    ''' <summary>
    ''' Recomputed on every read, so it always reflects the current CodProducto and CodBodega.
    ''' </summary>
    Public ReadOnly Property Id As String
        Get
            ' Digits are appended with no separator or padding: product "AB7" in warehouse 12
            ' yields "AB712". A Nothing product code is treated as empty by the & operator, giving
            ' just "12".
            Return CodProducto & CStr(CInt(CodBodega))
        End Get
    End Property
End Class
