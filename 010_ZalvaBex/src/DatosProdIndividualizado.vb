''' <summary>
''' Plain data holder for one individualized product: sequence, decimal code, product, warehouse and
''' a list of nested DatosInd entries, each a Campo/Valor string pair with two Boolean flags.
''' ListadeDatosIND starts as Nothing, so callers must assign a list before adding entries.
''' </summary>
Public Class DatosProdIndividualizado
    Property Secuencial As Integer
    Property CodigoInd As Decimal
    Property Producto As String
    Property Bodega As Integer
    Property ListadeDatosIND As List(Of DatosInd)
    Public Class DatosInd
        Property Derecha As Boolean
        Property Imprime As Boolean
        Property Campo As String
        Property Valor As String
    End Class
End Class
