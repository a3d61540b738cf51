''' <summary>
''' Holds the full pricing picture of one presentation on top of the inherited price list: minimum,
''' medium and maximum prices with and without taxes, and a second set of those six kept apart from
''' promotion. It also holds cost references, tax tables and rates, discount and subtotal amounts,
''' the tax lines, and prices from other lists. Every value is a plain stored property with no
''' calculation or cross-check, so whatever code prices the presentation must fill related fields
''' together. The constructor is the only logic, and it ensures the two lists start empty rather
''' than Nothing.
''' </summary>
Public Class PreciosPresentacion
    Inherits ListaPrecios
    ''' <summary>
    ''' The three price levels are independent: nothing here enforces PrecioMinimo &lt;= PrecioMedio
    ''' &lt;= PrecioMaximo.
    ''' </summary>
    Private _PrecioMinimo As Decimal
    Private _PrecioMedio As Decimal
    Private _PrecioMaximo As Decimal
    ''' <summary>
    ''' The with-tax prices are not derived from the base prices and PorcIva/PorcConsumo; changing a
    ''' rate or a base price leaves these untouched until they are set again.
    ''' </summary>
    Private _PrecioMinimoConImpuestos As Decimal
    Private _PrecioMedioConImpuestos As Decimal
    Private _PrecioMaximoConImpuestos As Decimal
    Private _ValorBaseCalculo As Decimal
    Private _CostodeReferencia As Decimal
    Private _CostoProducto As Decimal
    Private _UltValCompra As Decimal
    ''' <summary>
    ''' This is only a stored flag; no setter in this class checks it, so on its own it blocks
    ''' nothing.
    ''' </summary>
    Private _PermiteModificar As Boolean
    ''' <summary>
    ''' Each table number sits next to its own percentage with no lookup between them, so setting
    ''' TablaIva does not refresh PorcIva. The same holds for TablaConsumo and PorcConsumo.
    ''' </summary>
    Private _TablaIva As Integer
    Private _PorcIva As Decimal
    Private _TablaConsumo As Integer
    Private _PorcConsumo As Decimal
    ''' <summary>
    ''' Promocion and PorcPromo are stored separately; neither is computed from the other or applied
    ''' to any price here.
    ''' </summary>
    Private _Promocion As Decimal
    Private _PorcPromo As Decimal
    ''' <summary>
    ''' The _NO_PROMO fields are separate storage, so assigning the promoted prices above never
    ''' updates them; they stay at zero until set.
    ''' </summary>
    Private _PrecioMinimo_NO_PROMO As Decimal
    Private _PrecioMedio_NO_PROMO As Decimal
    Private _PrecioMaximo_NO_PROMO As Decimal
    Private _PrecioMinimoConImpuestos_NO_PROMO As Decimal
    Private _PrecioMedioConImpuestos_NO_PROMO As Decimal
    Private _PrecioMaximoConImpuestos_NO_PROMO As Decimal
    Private _ValorUnidad As Decimal
    Private _CantPres As Decimal
    ''' <summary>
    ''' Like the promotion pair, the discount amount and its percentage are unrelated at this level;
    ''' neither is recalculated when the other changes.
    ''' </summary>
    Private _Descuento As Decimal
    Private _PorcDescuento As Decimal
    ''' <summary>
    ''' These totals are stored, not summed: ValorImpuestos is not derived from the Impuestos list,
    ''' and SubtotalConImpuestos equals SubtotalSinImpuestos plus ValorImpuestos only if the caller
    ''' sets them that way.
    ''' </summary>
    Private _SubtotalSinImpuestos As Decimal
    Private _SubtotalConImpuestos As Decimal
    Private _ValorImpuestos As Decimal
    ''' <summary>
    ''' Not created by the constructor, so it stays Nothing until assigned, unlike the two lists
    ''' below.
    ''' </summary>
    Private _ImpuestosConfig As PerfilImpuesto
    Private _Impuestos As List(Of ImpuestoMovimiento)
    Private _PreciosOtrasListas As List(Of PrecioCalculado)
    ''' <summary>
    ''' Assigns both lists through their setters so a new instance can take Add calls at once
    ''' without a null check; ImpuestosConfig and all amounts keep their defaults of Nothing and
    ''' zero.
    ''' </summary>
    Public Sub New()
        Me.Impuestos = New List(Of ImpuestoMovimiento)
        Me.PreciosOtrasListas = New List(Of PrecioCalculado)
    End Sub

    Public Property PrecioMinimo() As Decimal
        Get
            Return Me._PrecioMinimo
        End Get
        Set(ByVal value As Decimal)
            Me._PrecioMinimo = value
        End Set
    End Property

    Public Property PrecioMedio() As Decimal
        Get
            Return Me._PrecioMedio
        End Get
        Set(ByVal value As Decimal)
            Me._PrecioMedio = value
        End Set
    End Property

    Public Property PrecioMaximo() As Decimal
        Get
            Return Me._PrecioMaximo
        End Get
        Set(ByVal value As Decimal)
            Me._PrecioMaximo = value
        End Set
    End Property

    Public Property PrecioMinimoConImpuestos() As Decimal
        Get
            Return Me._PrecioMinimoConImpuestos
        End Get
        Set(ByVal value As Decimal)
            Me._PrecioMinimoConImpuestos = value
        End Set
    End Property

    Public Property PrecioMedioConImpuestos() As Decimal
        Get
            Return Me._PrecioMedioConImpuestos
        End Get
        Set(ByVal value As Decimal)
            Me._PrecioMedioConImpuestos = value
        End Set
    End Property

    Public Property PrecioMaximoConImpuestos() As Decimal
        Get
            Return Me._PrecioMaximoConImpuestos
        End Get
        Set(ByVal value As Decimal)
            Me._PrecioMaximoConImpuestos = value
        End Set
    End Property

    ''' <summary>
    ''' ValorBaseCalculo and the three cost fields after it are plain inputs; no price in this class
    ''' is computed from them.
    ''' </summary>
    Public Property ValorBaseCalculo() As Decimal
        Get
            Return Me._ValorBaseCalculo
        End Get
        Set(ByVal value As Decimal)
            Me._ValorBaseCalculo = value
        End Set
    End Property

    Public Property CostodeReferencia() As Decimal
        Get
            Return Me._CostodeReferencia
        End Get
        Set(ByVal value As Decimal)
            Me._CostodeReferencia = value
        End Set
    End Property

    Public Property CostoProducto() As Decimal
        Get
            Return Me._CostoProducto
        End Get
        Set(ByVal value As Decimal)
            Me._CostoProducto = value
        End Set
    End Property

    Public Property UltValCompra() As Decimal
        Get
            Return Me._UltValCompra
        End Get
        Set(ByVal value As Decimal)
            Me._UltValCompra = value
        End Set
    End Property

    Public Property PermiteModificar() As Boolean
        Get
            Return Me._PermiteModificar
        End Get
        Set(ByVal value As Boolean)
            Me._PermiteModificar = value
        End Set
    End Property

    Public Property TablaIva() As Integer
        Get
            Return Me._TablaIva
        End Get
        Set(ByVal value As Integer)
            Me._TablaIva = value
        End Set
    End Property

    Public Property PorcIva() As Decimal
        Get
            Return Me._PorcIva
        End Get
        Set(ByVal value As Decimal)
            Me._PorcIva = value
        End Set
    End Property

    Public Property TablaConsumo() As Integer
        Get
            Return Me._TablaConsumo
        End Get
        Set(ByVal value As Integer)
            Me._TablaConsumo = value
        End Set
    End Property

    Public Property PorcConsumo() As Decimal
        Get
            Return Me._PorcConsumo
        End Get
        Set(ByVal value As Decimal)
            Me._PorcConsumo = value
        End Set
    End Property

    Public Property Promocion() As Decimal
        Get
            Return Me._Promocion
        End Get
        Set(ByVal value As Decimal)
            Me._Promocion = value
        End Set
    End Property

    Public Property PorcPromo() As Decimal
        Get
            Return Me._PorcPromo
        End Get
        Set(ByVal value As Decimal)
            Me._PorcPromo = value
        End Set
    End Property

    Public Property PrecioMinimo_NO_PROMO() As Decimal
        Get
            Return Me._PrecioMinimo_NO_PROMO
        End Get
        Set(ByVal value As Decimal)
            Me._PrecioMinimo_NO_PROMO = value
        End Set
    End Property

    Public Property PrecioMedio_NO_PROMO() As Decimal
        Get
            Return Me._PrecioMedio_NO_PROMO
        End Get
        Set(ByVal value As Decimal)
            Me._PrecioMedio_NO_PROMO = value
        End Set
    End Property

    Public Property PrecioMaximo_NO_PROMO() As Decimal
        Get
            Return Me._PrecioMaximo_NO_PROMO
        End Get
        Set(ByVal value As Decimal)
            Me._PrecioMaximo_NO_PROMO = value
        End Set
    End Property

    Public Property PrecioMinimoConImpuestos_NO_PROMO() As Decimal
        Get
            Return Me._PrecioMinimoConImpuestos_NO_PROMO
        End Get
        Set(ByVal value As Decimal)
            Me._PrecioMinimoConImpuestos_NO_PROMO = value
        End Set
    End Property

    Public Property PrecioMedioConImpuestos_NO_PROMO() As Decimal
        Get
            Return Me._PrecioMedioConImpuestos_NO_PROMO
        End Get
        Set(ByVal value As Decimal)
            Me._PrecioMedioConImpuestos_NO_PROMO = value
        End Set
    End Property

    Public Property PrecioMaximoConImpuestos_NO_PROMO() As Decimal
        Get
            Return Me._PrecioMaximoConImpuestos_NO_PROMO
        End Get
        Set(ByVal value As Decimal)
            Me._PrecioMaximoConImpuestos_NO_PROMO = value
        End Set
    End Property

    ''' <summary>
    ''' ValorUnidad and CantPres are stored side by side with no computed link between them or to
    ''' the prices.
    ''' </summary>
    Public Property ValorUnidad() As Decimal
        Get
            Return Me._ValorUnidad
        End Get
        Set(ByVal value As Decimal)
            Me._ValorUnidad = value
        End Set
    End Property

    Public Property CantPres() As Decimal
        Get
            Return Me._CantPres
        End Get
        Set(ByVal value As Decimal)
            Me._CantPres = value
        End Set
    End Property
    Public Property Descuento() As Decimal
        Get
            Return Me._Descuento
        End Get
        Set(ByVal value As Decimal)
            Me._Descuento = value
        End Set
    End Property
    Public Property PorcDescuento() As Decimal
        Get
            Return Me._PorcDescuento
        End Get
        Set(ByVal value As Decimal)
            Me._PorcDescuento = value
        End Set
    End Property

    Public Property SubtotalSinImpuestos() As Decimal
        Get
            Return Me._SubtotalSinImpuestos
        End Get
        Set(ByVal value As Decimal)
            Me._SubtotalSinImpuestos = value
        End Set
    End Property

    Public Property SubtotalConImpuestos() As Decimal
        Get
            Return Me._SubtotalConImpuestos
        End Get
        Set(ByVal value As Decimal)
            Me._SubtotalConImpuestos = value
        End Set
    End Property

    Public Property ValorImpuestos() As Decimal
        Get
            Return Me._ValorImpuestos
        End Get
        Set(ByVal value As Decimal)
            Me._ValorImpuestos = value
        End Set
    End Property

    Public Property ImpuestosConfig() As PerfilImpuesto
        Get
            Return Me._ImpuestosConfig
        End Get
        Set(ByVal value As PerfilImpuesto)
            Me._ImpuestosConfig = value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the given list reference itself, so later changes made through that list
    ''' show up here. Assigning Nothing replaces the constructor's empty list, after which Add
    ''' throws NullReferenceException.
    ''' </summary>
    Public Property Impuestos() As List(Of ImpuestoMovimiento)
        Get
            Return Me._Impuestos
        End Get
        Set(ByVal value As List(Of ImpuestoMovimiento))
            Me._Impuestos = value
        End Set
    End Property

    ''' <summary>
    ''' Same as Impuestos: the caller's list is kept by reference and may be replaced with Nothing.
    ''' </summary>
    Public Property PreciosOtrasListas() As List(Of PrecioCalculado)
        Get
            Return Me._PreciosOtrasListas
        End Get
        Set(ByVal value As List(Of PrecioCalculado))
            Me._PreciosOtrasListas = value
        End Set
    End Property
End Class
