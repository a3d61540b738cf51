''' <summary>
''' Holds one contract record. It carries Oficina and Cliente, NumContrato and Descripcion, the
''' dates FechaInicia and FechaFin, the Vendedor, a Monto with the flags LimitaMonto and Vigente,
''' and audit fields for creation and modification. Properties are plain get/set storage with no
''' checks. FechaFin is never compared with FechaInicia, and Vigente is stored as given rather than
''' derived from the dates. Nothing here applies Monto as a limit when LimitaMonto is True.
''' </summary>
Public Class Contratos
    ''' <summary>
    ''' Oficina is Int16, with a maximum of 32767, while Cliente is Int64 and Vendedor Int32.
    ''' </summary>
    Dim _Oficina As Int16
    Dim _Cliente As Int64
    ''' <summary>
    ''' As a String, NumContrato can keep leading zeros or letters, and it reads Nothing until set.
    ''' </summary>
    Dim _NumContrato As String
    Dim _Descripcion As String
    ''' <summary>
    ''' DateTime fields read DateTime.MinValue until assigned, so an unset FechaFin or FechaMod is
    ''' that value rather than Nothing.
    ''' </summary>
    Dim _FechaInicia As DateTime
    Dim _FechaFin As DateTime
    Dim _Vendedor As Int32
    ''' <summary>
    ''' Monto reads 0 on a new instance, and LimitaMonto and Vigente read False.
    ''' </summary>
    Dim _Monto As Decimal
    Dim _LimitaMonto As Boolean
    Dim _Vigente As Boolean
    ''' <summary>
    ''' UsrCrea with FechaCrea and UsrMod with FechaMod are set separately by callers, and no
    ''' property fills in the user or date automatically.
    ''' </summary>
    Dim _UsrCrea As String
    Dim _FechaCrea As DateTime
    Dim _UsrMod As String
    Dim _FechaMod As DateTime

    Public Property Oficina() As Int16
        Get
            Return _Oficina
        End Get
        Set(ByVal Value As Int16)
            _Oficina = Value
        End Set
    End Property

    Public Property Cliente() As Int64
        Get
            Return _Cliente
        End Get
        Set(ByVal Value As Int64)
            _Cliente = Value
        End Set
    End Property

    Public Property NumContrato() As String
        Get
            Return _NumContrato
        End Get
        Set(ByVal Value As String)
            _NumContrato = Value
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            Return _Descripcion
        End Get
        Set(ByVal Value As String)
            _Descripcion = Value
        End Set
    End Property

    Public Property FechaInicia() As DateTime
        Get
            Return _FechaInicia
        End Get
        Set(ByVal Value As DateTime)
            _FechaInicia = Value
        End Set
    End Property

    Public Property FechaFin() As DateTime
        Get
            Return _FechaFin
        End Get
        Set(ByVal Value As DateTime)
            _FechaFin = Value
        End Set
    End Property

    Public Property Vendedor() As Int32
        Get
            Return _Vendedor
        End Get
        Set(ByVal Value As Int32)
            _Vendedor = Value
        End Set
    End Property

    Public Property Monto() As Decimal
        Get
            Return _Monto
        End Get
        Set(ByVal Value As Decimal)
            _Monto = Value
        End Set
    End Property

    Public Property LimitaMonto() As Boolean
        Get
            Return _LimitaMonto
        End Get
        Set(ByVal Value As Boolean)
            _LimitaMonto = Value
        End Set
    End Property

    Public Property Vigente() As Boolean
        Get
            Return _Vigente
        End Get
        Set(ByVal Value As Boolean)
            _Vigente = Value
        End Set
    End Property

    Public Property UsrCrea() As String
        Get
            Return _UsrCrea
        End Get
        Set(ByVal Value As String)
            _UsrCrea = Value
        End Set
    End Property

    Public Property FechaCrea() As DateTime
        Get
            Return _FechaCrea
        End Get
        Set(ByVal Value As DateTime)
            _FechaCrea = Value
        End Set
    End Property

    Public Property UsrMod() As String
        Get
            Return _UsrMod
        End Get
        Set(ByVal Value As String)
            _UsrMod = Value
        End Set
    End Property

    Public Property FechaMod() As DateTime
        Get
            Return _FechaMod
        End Get
        Set(ByVal Value As DateTime)
            _FechaMod = Value
        End Set
    End Property

End Class
