''' <summary>
''' Clase ConteoMovimientos Propiedades:Int16 (CodigoConteo, Bodega, Zona, NumeroConteo) Propiedades:Decimal (Cantidad) Propiedades:String (Producto, Usuario, Terminal) Propiedades:DateTime (FechaSistema)
''' </summary>
Public Class ConteoMovimientos
    ''' <summary>
    ''' CodigoConteo, Bodega, Zona and NumeroConteo are Int16, so they hold -32768 to 32767.
    ''' Converting a larger value to Int16 throws OverflowException before the setter runs.
    ''' </summary>
    Dim _CodigoConteo As Int16
    Dim _Bodega As Int16
    Dim _Zona As Int16
    Dim _NumeroConteo As Int16
    ''' <summary>
    ''' Producto, Usuario and Terminal stay Nothing until set.
    ''' </summary>
    Dim _Producto As String
    ''' <summary>
    ''' Cantidad may be fractional or negative, and this class does not validate it.
    ''' </summary>
    Dim _Cantidad As Decimal
    Dim _Usuario As String
    ''' <summary>
    ''' FechaSistema is a value type and defaults to Date.MinValue until set, so test for that
    ''' rather than expecting a null.
    ''' </summary>
    Dim _FechaSistema As Date
    Dim _Terminal As String

    ''' <summary>
    ''' (Int16), Representa el CodigoConteo
    ''' </summary>
    ''' <value>Valor Int16 del CodigoConteo</value>
    ''' <returns>Valor Int16 del CodigoConteo</returns>
    Public Property CodigoConteo() As Int16
        Get
            Return _CodigoConteo
        End Get
        Set(ByVal Value As Int16)
            _CodigoConteo = Value
        End Set
    End Property

    ''' <summary>
    ''' (Int16), Representa el Bodega
    ''' </summary>
    ''' <value>Valor Int16 del Bodega</value>
    ''' <returns>Valor Int16 del Bodega</returns>
    Public Property Bodega() As Int16
        Get
            Return _Bodega
        End Get
        Set(ByVal Value As Int16)
            _Bodega = Value
        End Set
    End Property

    ''' <summary>
    ''' (Int16), Representa el Zona
    ''' </summary>
    ''' <value>Valor Int16 del Zona</value>
    ''' <returns>Valor Int16 del Zona</returns>
    Public Property Zona() As Int16
        Get
            Return _Zona
        End Get
        Set(ByVal Value As Int16)
            _Zona = Value
        End Set
    End Property

    ''' <summary>
    ''' (Int16), Representa el NumeroConteo
    ''' </summary>
    ''' <value>Valor Int16 del NumeroConteo</value>
    ''' <returns>Valor Int16 del NumeroConteo</returns>
    Public Property NumeroConteo() As Int16
        Get
            Return _NumeroConteo
        End Get
        Set(ByVal Value As Int16)
            _NumeroConteo = Value
        End Set
    End Property


    ''' <summary>
    ''' (String), Representa el Producto
    ''' </summary>
    ''' <value>Valor String del Producto</value>
    ''' <returns>Valor String del Producto</returns>
    Public Property Producto() As String
        Get
            Return _Producto
        End Get
        Set(ByVal Value As String)
            _Producto = Value
        End Set
    End Property

    ''' <summary>
    ''' (Decimal), Representa el Cantidad
    ''' </summary>
    ''' <value>Valor Decimal del Cantidad</value>
    ''' <returns>Valor Decimal del Cantidad</returns>
    Public Property Cantidad() As Decimal
        Get
            Return _Cantidad
        End Get
        Set(ByVal Value As Decimal)
            _Cantidad = Value
        End Set
    End Property

    ''' <summary>
    ''' (String), Representa el Usuario
    ''' </summary>
    ''' <value>Valor String del Usuario</value>
    ''' <returns>Valor String del Usuario</returns>
    Public Property Usuario() As String
        Get
            Return _Usuario
        End Get
        Set(ByVal Value As String)
            _Usuario = Value
        End Set
    End Property

    ''' <summary>
    ''' (DateTime), Representa el FechaSistema
    ''' </summary>
    ''' <value>Valor DateTime del FechaSistema</value>
    ''' <returns>Valor DateTime del FechaSistema</returns>
    Public Property FechaSistema() As Date
        Get
            Return _FechaSistema
        End Get
        Set(ByVal Value As Date)
            _FechaSistema = Value
        End Set
    End Property

    ''' <summary>
    ''' (String), Representa el Terminal
    ''' </summary>
    ''' <value>Valor String del Terminal</value>
    ''' <returns>Valor String del Terminal</returns>
    Public Property Terminal() As String
        Get
            Return _Terminal
        End Get
        Set(ByVal Value As String)
            _Terminal = Value
        End Set
    End Property

End Class
