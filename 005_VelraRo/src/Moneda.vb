''' <summary>
''' Plain data holder with a numeric Numero, text fields such as Codigo, Nombre, Divisa, Simbolo and
''' two account strings, and the flags Vigente and CentavosLetras. Each property reads and writes
''' its own private field with no validation, formatting or derived values. Any rule about valid
''' codes, symbols or formats therefore has to be enforced by the code that fills or uses these
''' objects.
''' </summary>
Public Class Moneda
    ''' <summary>
    ''' Numero is 0 until set, while Codigo is a separate free-text value; nothing here keeps the
    ''' two consistent.
    ''' </summary>
    Private _Numero As Integer
    Public Property Numero() As Integer
        Get
            Return _Numero
        End Get
        Set(ByVal Value As Integer)
            _Numero = Value
        End Set
    End Property


    Private _Codigo As String
    Public Property Codigo() As String
        Get
            Return _Codigo
        End Get
        Set(ByVal Value As String)
            _Codigo = Value
        End Set
    End Property

    Private _Nombre As String
    Public Property Nombre() As String
        Get
            Return _Nombre
        End Get
        Set(ByVal Value As String)
            _Nombre = Value
        End Set
    End Property

    Private _Divisa As String
    Public Property Divisa() As String
        Get
            Return _Divisa
        End Get
        Set(ByVal Value As String)
            _Divisa = Value
        End Set
    End Property

    Private _Simbolo As String
    Public Property Simbolo() As String
        Get
            Return _Simbolo
        End Get
        Set(ByVal Value As String)
            _Simbolo = Value
        End Set
    End Property

    Private _Unidad As String
    Public Property Unidad() As String
        Get
            Return _Unidad
        End Get
        Set(ByVal Value As String)
            _Unidad = Value
        End Set
    End Property

    Private _NombreCentavo As String
    Public Property NombreCentavo() As String
        Get
            Return _NombreCentavo
        End Get
        Set(ByVal Value As String)
            _NombreCentavo = Value
        End Set
    End Property

    ''' <summary>
    ''' Both account values are kept as unchecked strings, so a missing account reads as Nothing,
    ''' not as an empty string.
    ''' </summary>
    Private _CuentaIngresos As String
    Public Property CuentaIngresos() As String
        Get
            Return _CuentaIngresos
        End Get
        Set(ByVal Value As String)
            _CuentaIngresos = Value
        End Set
    End Property

    Private _CuentaEgresos As String
    Public Property CuentaEgresos() As String
        Get
            Return _CuentaEgresos
        End Get
        Set(ByVal Value As String)
            _CuentaEgresos = Value
        End Set
    End Property

    ''' <summary>
    ''' A Boolean defaults to False, so a newly constructed instance reads as not Vigente until it
    ''' is set explicitly.
    ''' </summary>
    Private _Vigente As Boolean
    Public Property Vigente() As Boolean
        Get
            Return _Vigente
        End Get
        Set(ByVal Value As Boolean)
            _Vigente = Value
        End Set
    End Property

    Private _NombreLocal As String
    Public Property NombreLocal() As String
        Get
            Return _NombreLocal
        End Get
        Set(ByVal Value As String)
            _NombreLocal = Value
        End Set
    End Property

    ''' <summary>
    ''' Also False by default; this class only stores the flag and does not apply it anywhere.
    ''' </summary>
    Private _CentavosLetras As Boolean
    Public Property CentavosLetras() As Boolean
        Get
            Return _CentavosLetras
        End Get
        Set(ByVal Value As Boolean)
            _CentavosLetras = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored verbatim; nothing in this class formats a value with it.
    ''' </summary>
    Private _Formato As String
    Public Property Formato() As String
        Get
            Return _Formato
        End Get
        Set(ByVal Value As String)
            _Formato = Value
        End Set
    End Property

    Private _ComplementoMoneda As String
    Public Property ComplementoMoneda() As String
        Get
            Return _ComplementoMoneda
        End Get
        Set(ByVal value As String)
            _ComplementoMoneda = value
        End Set
    End Property

End Class
