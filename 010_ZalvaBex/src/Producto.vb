''' <summary>
''' Holds one product record as a flat set of settable properties covering identity, cost and price,
''' tax settings, stock limits, barcodes, audit fields and display text. Related child data
''' (presentations, sizes, prices, warehouse stock, promotions, extra barcodes and tax
''' configurations) hangs off list properties that start out empty. Those lists let callers add
''' items without a null check. The read-only properties near the end compute their values on every
''' read from the stored fields, so they track any later change to those fields. They turn flags
''' into "SI"/"NO" text, pick a reference code, join code with name and parse the code as a number.
''' </summary>
Public Class Producto
#Region "PRODUCTO"
    Public Property Secuencial As Integer
    Public Property Codigo As String
    Public Property Nombre As String
    Public Property NumeroNivel As Short
    Public Property Padre As String
    Public Property Estado As String
    Public Property Referencia As String
    Public Property ManejaSerie As Boolean

    Public Property CostoPromedio As Decimal
    Public Property PrecioCosto As Decimal
    Public Property PrecioVenta As Decimal
    Public Property PrecioAjuste As Decimal
    Public Property UnidadMedida As Short
    Public Property ManejaIva As Boolean
    Public Property TablaIva As Short
    Public Property TipoProducto As String
    Public Property UnidadesMinimas As Integer
    Public Property UnidadesMaximas As Integer
    Public Property CodigoBarras As String
    Public Property ManejaVencimiento As Boolean
    Public Property Existencia As Decimal
    Public Property UltimaCompra As Date
    Public Property UltimaVenta As Date
    Public Property UltimoValorCompra As Decimal
    Public Property Categoria As Integer
    Public Property ManejaSubgrupo As Boolean
    Public Property CostodeReferencia As Decimal
    Public Property Marca As String
    Public Property Puntos As Decimal
    Public Property TipodeIva As String
    Public Property UsuarioCrea As String
    Public Property FechaCrea As String
    Public Property UsuarioModifica As String
    Public Property FechaModifica As String
    Public Property PermiteCantDecimales As Boolean ' CANTIDADES DECIMALES 20180427
    Public Property Individualizado As Boolean
    Public Property CodConfigIND As Short
    Public Property ManejaTallas As Boolean
    Public Property ManejaUsos As Boolean
    Public Property UltimoValorVenta As Decimal
    Public Property PrecioIncluyeIva As Boolean
    Public Property RequiereBalanza As Boolean
    Public Property Imagen As Byte()
    Public Property CodigoBarras1 As String
    Public Property CodigoBarras2 As String
    Public Property CodigoBarras3 As String
    Public Property CodigoBarras4 As String
    Public Property CodigoBarras5 As String
    Public Property PedirPrecioPOS As Boolean
    Public Property TablaImp As Short
    Public Property Mensaje As String
    Public Property PrecioMinimo As Decimal
    Public Property PrecioMaximo As Decimal
    Public Property NombrePos As String
    Public Property CodigoAlterno As String
    Public Property RegSanitario As String
    Public Property URLImagenes As String
    Public Property DescripcionCorta As String
    Public Property DescripcionLarga As String
    Public Property PerfilImpuesto As Integer
    Public Property PerfilRetencion As Integer
    Public Property EsInteres As Boolean
    Public Property VrConsumo As Decimal

    Public Property NombreMarca As String
    Public Property NombreCategoria As String
    Public Property PorceIva As Decimal

#End Region


#Region "EXTENCIONES"
    ''' <summary>
    ''' Unlike the lists below, this has no initializer, so it stays Nothing until a caller assigns
    ''' it.
    ''' </summary>
    Public Property Impuesto As PerfilImpuesto

    ''' <summary>
    ''' Each list is created along with the instance by the auto-property initializer, so reading it
    ''' before any assignment gives an empty list rather than Nothing; the public setter can still
    ''' replace it, including with Nothing.
    ''' </summary>
    Public Property Presentaciones As New List(Of Presentacion)
    Public Property Tallas As New List(Of ProductoTalla)
    Public Property Precios As New List(Of PreciosPresentacion)
    Public Property ExistenciasBodegas As New List(Of ProductoBodega)
    Public Property Promociones As New List(Of Promocion)
    Public Property ListaCodigosBarras As New List(Of ProductoCodBarras)
    Public Property ConfigImpuestoProducto As New List(Of ProductoImpuestosConfig)


    Public Property CodBarras As String
    Public Property Actualizar As Boolean
    Public Property CantidadFinal As Decimal
    Public Property Parametrizado As Integer
    Public Property PorcImpuesto As Decimal
    Public Property EsProductoNuevo As Boolean
    Public Property ErrorValidacion As String

#End Region

#Region "LOCALES"
    Public Property CodigoActividad As String


#End Region

#Region "TEXTOS"
    ''' <summary>
    ''' Returns Codigo itself, so it changes whenever Codigo changes and is Nothing while Codigo is
    ''' unset.
    ''' </summary>
    Public ReadOnly Property ID As String
        Get
            Return Codigo
        End Get
    End Property

    ''' <summary>
    ''' The flag-to-text properties in this region all follow this pattern: True gives "SI" and
    ''' False gives "NO". A new instance, whose Boolean fields default to False, therefore shows
    ''' "NO" for each of them.
    ''' </summary>
    Public ReadOnly Property TextoManejaIva As String
        Get
            If ManejaIva Then
                Return "SI"
            Else
                Return "NO"
            End If
        End Get
    End Property

    Public ReadOnly Property TextoManejaSerie As String
        Get
            If ManejaSerie Then
                Return "SI"
            Else
                Return "NO"
            End If
        End Get
    End Property

    Public ReadOnly Property TextoManejaVencimiento As String
        Get
            If ManejaVencimiento Then
                Return "SI"
            Else
                Return "NO"
            End If
        End Get
    End Property


    Public ReadOnly Property TextoRequiereBalanza As String
        Get
            If RequiereBalanza Then
                Return "SI"
            Else
                Return "NO"
            End If
        End Get
    End Property

    Public ReadOnly Property TextoPedirPrecio As String
        Get
            If PedirPrecioPOS Then
                Return "SI"
            Else
                Return "NO"
            End If
        End Get
    End Property

    Public ReadOnly Property TextoIndividualizado As String
        Get
            If Individualizado Then
                Return "SI"
            Else
                Return "NO"
            End If
        End Get
    End Property


    Public ReadOnly Property TextoManejaPerfilImpuesto As String
        Get
            ' Reads the Integer PerfilImpuesto field, not the Impuesto object. Any nonzero value,
            ' negative ones included, gives "SI"; the default 0 gives "NO".
            If PerfilImpuesto <> 0 Then
                Return "SI"
            Else
                Return "NO"
            End If
        End Get
    End Property

    Public ReadOnly Property TextoReferencia As String
        Get
            ' Falls back to Codigo when Referencia is Nothing, empty or only whitespace; for
            ' example, Referencia "   " with Codigo "A100" returns "A100". A non-blank Referencia
            ' is returned as stored, without trimming.
            If String.IsNullOrWhiteSpace(Referencia) Then
                Return Codigo
            Else
                Return Referencia
            End If
        End Get
    End Property

    Public ReadOnly Property CodigoNombreProducto As String
        Get
            ' The & operator treats Nothing as an empty string, so Codigo "A100" with no Nombre
            ' yields "A100 - " instead of throwing.
            Return Codigo & " - " & Nombre
        End Get
    End Property

#End Region

#Region "Funciones"
    ''' <summary>
    ''' Obtiene el código Numerico del Producto
    ''' </summary>
    Public ReadOnly Property CodigoNumero As Long
        Get
            ' Parses Codigo with Convert.ToInt64 under the current culture, so "00123" gives 123.
            ' Nothing converts to 0. Non-numeric text such as "A100" raises a format error, and
            ' digits beyond the Long range raise an overflow error. Both are caught and turned
            ' into 0, so a result of 0 cannot tell a literal "0" apart from an unparsable code.
            Try
                Return Convert.ToInt64(Codigo)
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property

#End Region
End Class
