''' <summary>
''' Describes one presentation of a product as plain stored values with no validation, plus a text
''' Id that joins the presentation code with the product code. Apart from the EmpresaID
''' auto-property and the read-only Id, each property is backed by a private field and returns
''' exactly what was last assigned.
''' </summary>
Public Class Presentacion

    Private _Producto As String
    Private _CodigoPresentacion As Integer
    Private _Cantidad As Decimal
    Private _Descripcion As String
    Private _Peso As Decimal
    Private _Predeterminado As Boolean
    Private _Activo As Boolean
    Private _Bodega As Integer
    Private _Renta As Decimal
    ''' <summary>
    ''' A date left unset reads as Date.MinValue, so a never-assigned UltimaCompra or UltimaVenta
    ''' looks the same as one explicitly set to that minimum.
    ''' </summary>
    Private _UltimaCompra As Date
    Private _UltimoValorCompra As Decimal
    Private _UltimaVenta As Date
    Private _UltimoValorVenta As Decimal
    Private _ListaPrecio As Integer
    ''' <summary>
    ''' Stored as a Byte rather than a Boolean, so it holds 0 to 255; converting a value outside
    ''' that range to Byte raises OverflowException.
    ''' </summary>
    Private _ManejaDescuento As Byte
    Private _Valor As Decimal
    Private _CodigoBarras As String
    ''' <summary>
    ''' Only stored here; nothing in this class fills or clears it, so it keeps whatever message the
    ''' caller last set, or Nothing.
    ''' </summary>
    Private _ErrorValidacion As String

    Public Property Producto() As String
        Get
            Return _Producto
        End Get
        Set(ByVal value As String)
            _Producto = value
        End Set
    End Property

    ''' <summary>
    ''' Company the presentation is saved for (the import stamps the session company on each row).
    ''' </summary>
    Public Property EmpresaID As Integer

    Public Property CodigoPresentacion() As Integer
        Get
            Return _CodigoPresentacion
        End Get
        Set(ByVal value As Integer)
            _CodigoPresentacion = value
        End Set
    End Property

    Public Property Cantidad() As Decimal
        Get
            Return _Cantidad
        End Get
        Set(ByVal value As Decimal)
            _Cantidad = value
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            Return _Descripcion
        End Get
        Set(ByVal value As String)
            _Descripcion = value
        End Set
    End Property

    Public Property Peso() As Decimal
        Get
            Return _Peso
        End Get
        Set(ByVal value As Decimal)
            _Peso = value
        End Set
    End Property

    Public Property Predeterminado() As Boolean
        Get
            Return _Predeterminado
        End Get
        Set(ByVal value As Boolean)
            _Predeterminado = value
        End Set
    End Property

    Public Property Activo() As Boolean
        Get
            Return _Activo
        End Get
        Set(ByVal value As Boolean)
            _Activo = value
        End Set
    End Property

    Public Property Bodega() As Integer
        Get
            Return _Bodega
        End Get
        Set(ByVal value As Integer)
            _Bodega = value
        End Set
    End Property

    Public Property Renta() As Decimal
        Get
            Return _Renta
        End Get
        Set(ByVal value As Decimal)
            _Renta = value
        End Set
    End Property

    Public Property UltimaCompra() As Date
        Get
            Return _UltimaCompra
        End Get
        Set(ByVal value As Date)
            _UltimaCompra = value
        End Set
    End Property

    Public Property UltimoValorCompra() As Decimal
        Get
            Return _UltimoValorCompra
        End Get
        Set(ByVal value As Decimal)
            _UltimoValorCompra = value
        End Set
    End Property

    Public Property UltimaVenta() As Date
        Get
            Return _UltimaVenta
        End Get
        Set(ByVal value As Date)
            _UltimaVenta = value
        End Set
    End Property

    Public Property UltimoValorVenta() As Decimal
        Get
            Return _UltimoValorVenta
        End Get
        Set(ByVal value As Decimal)
            _UltimoValorVenta = value
        End Set
    End Property

    Public Property ListaPrecio() As Integer
        Get
            Return _ListaPrecio
        End Get
        Set(ByVal value As Integer)
            _ListaPrecio = value
        End Set
    End Property

    Public Property ManejaDescuento() As Byte
        Get
            Return _ManejaDescuento
        End Get
        Set(ByVal value As Byte)
            _ManejaDescuento = value
        End Set
    End Property

    Public Property Valor() As Decimal
        Get
            Return _Valor
        End Get
        Set(ByVal value As Decimal)
            _Valor = value
        End Set
    End Property

    ''' <summary>
    ''' Independent of the same-named property on InformeProductosCambianPrecio; setting one never
    ''' changes the other.
    ''' </summary>
    Public Property CodigoBarras() As String
        Get
            Return _CodigoBarras
        End Get
        Set(ByVal value As String)
            _CodigoBarras = value
        End Set
    End Property

    Public Property ErrorValidacion() As String
        Get
            Return _ErrorValidacion
        End Get
        Set(ByVal value As String)
            _ErrorValidacion = value
        End Set
    End Property
    ''' <summary>
    ''' Built on every read rather than stored, so it reflects later changes to either part.
    ''' </summary>
    Public ReadOnly Property Id As String
        Get
            ' Joins the integer code and the product text with no separator: code 12 and product
            ' "A7" give "12A7". A Producto of Nothing counts as empty under &, giving "12".
            ' Because nothing separates the parts, code 1 with product "23" and code 12 with
            ' product "3" both give "123".
            Return CodigoPresentacion & Producto
        End Get
    End Property
End Class
