''' <summary>
''' Extends the inherited fixed-price product row with display data (names, barcode, description), a
''' quantity, a weight, a text application date and a linked Presentacion, and derives a per-unit
''' value from the inherited ValorMedio. Every property except the derived one stores and returns
''' its value unchanged.
''' </summary>
Public Class InformeProductosCambianPrecio
    Inherits PreciosFijosProductos
    Private _Nombre As String
    Public Property Nombre() As String
        Get
            Return _Nombre
        End Get
        Set(ByVal value As String)
            _Nombre = value
        End Set
    End Property
    Private _NombrePos As String
    Public Property NombrePos() As String
        Get
            Return _NombrePos
        End Get
        Set(ByVal value As String)
            _NombrePos = value
        End Set
    End Property
    Private _CodigoBarras As String
    Public Property CodigoBarras() As String
        Get
            Return _CodigoBarras
        End Get
        Set(ByVal value As String)
            _CodigoBarras = value
        End Set
    End Property
    Private _Descripcion As String
    Public Property Descripcion() As String
        Get
            Return _Descripcion
        End Get
        Set(ByVal value As String)
            _Descripcion = value
        End Set
    End Property
    Private _Cantidad As Decimal
    Public Property Cantidad() As Decimal
        Get
            Return _Cantidad
        End Get
        Set(ByVal value As Decimal)
            _Cantidad = value
        End Set
    End Property
    Private _Peso As Decimal
    Public Property Peso() As Decimal
        Get
            Return _Peso
        End Get
        Set(ByVal value As Decimal)
            _Peso = value
        End Set
    End Property
    ''' <summary>
    ''' Kept as a String, so no date parsing or format check happens here.
    ''' </summary>
    Private _FechaApli As String
    Public Property FechaApli() As String
        Get
            Return _FechaApli
        End Get
        Set(ByVal value As String)
            _FechaApli = value
        End Set
    End Property
    Private _Presentacion As Presentacion
    Public Property Presentacion As Presentacion
        Get
            Return _Presentacion
        End Get
        Set(ByVal value As Presentacion)
            _Presentacion = value
        End Set
    End Property
    ''' <summary>
    ''' Recomputed on every read from the current values; nothing is cached.
    ''' </summary>
    Public ReadOnly Property ValorUnidadCalculado As Decimal
        Get
            ' Rounds ValorMedio / Cantidad to two places with Math.Round's default round-to-even
            ' rule: 10 / 3 gives 3.33, and 4.25 / 2 = 2.125 gives 2.12. A Cantidad of zero makes
            ' the Decimal division throw DivideByZeroException.
            Return Math.Round(ValorMedio / Cantidad, 2)
        End Get
    End Property
End Class
