''' <summary>
''' Holds one imported product row together with one of its presentations. Yes/no settings such as
''' decimal quantities, POS price prompt, VAT-inclusive price, serials, lots and sizes are Byte
''' fields rather than Boolean. Three price levels (minimum, sale, maximum) and a consumption value
''' sit beside tax and withholding profile numbers. Sizes and barcodes each arrive as one string.
''' The presentation part adds description, quantity, weight and value.
''' </summary>
Public Class DatosImportarProductoPresentacion
    Public Property codigo As String
    Public Property Nombre As String
    Public Property TipoProducto As String
    Public Property DescCorta As String
    Public Property Estado As String
    Public Property Referencia As String
    Public Property PermiteCantDec As Byte
    Public Property PedirPrecioPOS As Byte
    Public Property PrecioMinimo As Decimal
    Public Property PrecioVenta As Decimal
    Public Property PrecioMaximo As Decimal
    Public Property PrecioIncluyeIva As Byte
    Public Property UMedida As String
    Public Property Categoria As Integer
    Public Property Marca As String
    Public Property PerfilImpuesto As Integer
    Public Property PerfilRetencion As Integer
    Public Property VrConsumo As Decimal
    Public Property ManejaSeriales As Byte
    Public Property ManejaLote As Byte
    Public Property ManejaTallas As Byte
    Public Property listaTallas As String
    Public Property CodigosBarras As String
    Public Property DescripcionPresenta As String
    Public Property CantidadPresentacion As Integer
    Public Property PesoPresentacion As Decimal
    Public Property ValorPresentacion As Decimal
    Public Property CodConfigInd As Integer

    Public Property ErrorValidacion As String

End Class
