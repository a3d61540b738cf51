''' <summary>
''' Holds one product's line in a count: recorded stock Existencia with its total cost
''' CostoExistencia, the counted quantity ConteoFisico, and adjustment tracking fields. Most
''' properties are plain get/set storage. The four read-only properties at the end recompute the
''' adjustment from those values on every read and cache nothing. CantidadEntra and CantidadSale
''' split the gap between ConteoFisico and Existencia into an incoming or an outgoing quantity.
''' ValorEntra and ValorSale then price that quantity at the average unit cost CostoExistencia /
''' Existencia, so those three values must be set before the derived ones are read.
''' </summary>
Public Class ConteoDatosNew
    Dim _CodConteo As Int16
    Dim _Oficina As Int16
    Dim _Bodega As Int16
    Dim _Producto As String
    Dim _NombreProducto As String
    Dim _CostoUnitario As Decimal
    Dim _Existencia As Decimal
    ''' <summary>
    ''' ValorEntra and ValorSale divide this total by Existencia to get the unit cost, so
    ''' CostoUnitario does not enter those values.
    ''' </summary>
    Dim _CostoExistencia As Decimal
    Dim _ConteoFisico As Decimal
    Dim _CostoConteoFisico As Decimal
    Dim _Usuario As String
    Dim _FechaSys As Date
    Dim _Ajustado As Boolean
    Dim _NumDocAjuste As Decimal
    Dim _FechaAjuste As Date
    Dim _Ubicacion As String
    Dim _UbicacionEsp As String

    Public Property CodConteo() As Int16
        Get
            Return _CodConteo
        End Get
        Set(ByVal Value As Int16)
            _CodConteo = Value
        End Set
    End Property

    Public Property Oficina() As Int16
        Get
            Return _Oficina
        End Get
        Set(ByVal Value As Int16)
            _Oficina = Value
        End Set
    End Property

    Public Property Bodega() As Int16
        Get
            Return _Bodega
        End Get
        Set(ByVal Value As Int16)
            _Bodega = Value
        End Set
    End Property

    Public Property Producto() As String
        Get
            Return _Producto
        End Get
        Set(ByVal value As String)
            _Producto = value
        End Set
    End Property

    Public Property NombreProducto() As String
        Get
            Return _NombreProducto
        End Get
        Set(ByVal value As String)
            _NombreProducto = value
        End Set
    End Property

    Public Property CostoUnitario() As Decimal
        Get
            Return _CostoUnitario
        End Get
        Set(ByVal Value As Decimal)
            _CostoUnitario = Value
        End Set
    End Property

    Public Property Existencia() As Decimal
        Get
            Return _Existencia
        End Get
        Set(ByVal Value As Decimal)
            _Existencia = Value
        End Set
    End Property

    Public Property CostoExistencia() As Decimal
        Get
            Return _CostoExistencia
        End Get
        Set(ByVal Value As Decimal)
            _CostoExistencia = Value
        End Set
    End Property

    Public Property ConteoFisico() As Decimal
        Get
            Return _ConteoFisico
        End Get
        Set(ByVal Value As Decimal)
            _ConteoFisico = Value
        End Set
    End Property

    Public Property CostoConteoFisico() As Decimal
        Get
            Return _CostoConteoFisico
        End Get
        Set(ByVal Value As Decimal)
            _CostoConteoFisico = Value
        End Set
    End Property

    Public Property Usuario() As String
        Get
            Return _Usuario
        End Get
        Set(ByVal Value As String)
            _Usuario = Value
        End Set
    End Property

    Public Property FechaSys() As Date
        Get
            Return _FechaSys
        End Get
        Set(ByVal Value As Date)
            _FechaSys = Value
        End Set
    End Property

    Public Property Ajustado() As Boolean
        Get
            Return _Ajustado
        End Get
        Set(ByVal value As Boolean)
            _Ajustado = value
        End Set
    End Property

    Public Property NumDocAjuste() As Decimal
        Get
            Return _NumDocAjuste
        End Get
        Set(ByVal Value As Decimal)
            _NumDocAjuste = Value
        End Set
    End Property

    Public Property FechaAjuste() As Date
        Get
            Return _FechaAjuste
        End Get
        Set(ByVal Value As Date)
            _FechaAjuste = Value
        End Set
    End Property

    Public Property Ubicacion() As String
        Get
            Return _Ubicacion
        End Get
        Set(ByVal value As String)
            _Ubicacion = value
        End Set
    End Property

    Public Property UbicacionEsp() As String
        Get
            Return _UbicacionEsp
        End Get
        Set(ByVal value As String)
            _UbicacionEsp = value
        End Set
    End Property

    ''' <summary>
    ''' Quantity to bring in when the count is above the recorded stock, otherwise 0. Existencia 10
    ''' with ConteoFisico 13 gives 3, and Existencia 13 with ConteoFisico 10 gives 0. A negative
    ''' stock also works: Existencia -4 with ConteoFisico 6 gives 10.
    ''' </summary>
    Public ReadOnly Property CantidadEntra() As Decimal
        Get
            Dim _Cantidad As Decimal = 0
            If Existencia < ConteoFisico Then
                _Cantidad = ConteoFisico - Existencia
            End If
            Return _Cantidad
        End Get
    End Property

    ''' <summary>
    ''' Mirror of CantidadEntra, positive only when the count is below the stock. At most one of the
    ''' two is non-zero, and both are 0 when the count matches. Existencia 13 with ConteoFisico 10
    ''' gives 3.
    ''' </summary>
    Public ReadOnly Property CantidadSale() As Decimal
        Get
            Dim _Cantidad As Decimal = 0
            If ConteoFisico < Existencia Then
                _Cantidad = Existencia - ConteoFisico
            End If
            Return _Cantidad
        End Get
    End Property

    ''' <summary>
    ''' Prices CantidadEntra at the average unit cost, not at CostoUnitario. CostoExistencia 250,
    ''' Existencia 10 and CantidadEntra 3 give 25 * 3 = 75.00.
    ''' </summary>
    Public ReadOnly Property ValorEntra() As Decimal
        Get
            Dim _Costo As Decimal
            ' With Existencia 0 the Decimal division would throw DivideByZeroException, so the
            ' result is 0 even when CantidadEntra is positive.
            If Existencia <> 0 Then
                _Costo = CostoExistencia / Existencia * CantidadEntra
                ' The ratio is negative when CostoExistencia and Existencia have opposite signs,
                ' and flipping it keeps the result from being negative. CostoExistencia 40,
                ' Existencia -4 and CantidadEntra 10 give -100, returned as 100.
                If _Costo < 0 Then
                    _Costo = _Costo * -1
                End If
                ' Math.Round on a Decimal with two digits rounds half to even by default, so
                ' 12.345 becomes 12.34.
                Return Math.Round(_Costo, 2)
            End If
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Same formula, zero guard and sign flip as ValorEntra, applied to CantidadSale.
    ''' CostoExistencia 130, Existencia 13 and CantidadSale 3 give 30.00.
    ''' </summary>
    Public ReadOnly Property ValorSale() As Decimal
        Get
            Dim _Costo As Decimal
            If Existencia <> 0 Then
                _Costo = CostoExistencia / Existencia * CantidadSale
                If _Costo < 0 Then
                    _Costo = _Costo * -1
                End If
                Return Math.Round(_Costo, 2)
            End If
            Return 0
        End Get
    End Property

End Class
