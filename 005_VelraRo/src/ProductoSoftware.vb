''' <summary>
''' Plain data holder with a number, description, creation date and two Short counts for a software
''' product. Each property only stores and returns its own private field, so Short limits the counts
''' to at most 32767.
''' </summary>
Public Class ProductoSoftware

    Private _NumProducto As Short
    Public Property NumProducto() As Short
        Get
            Return _NumProducto
        End Get
        Set(ByVal Value As Short)
            _NumProducto = Value
        End Set
    End Property

    Private _Descripcion As String
    Public Property Descripcion() As String
        Get
            Return _Descripcion
        End Get
        Set(ByVal Value As String)
            _Descripcion = Value
        End Set
    End Property

    Private _FechaCreacion As Date
    Public Property FechaCreacion() As Date
        Get
            Return _FechaCreacion
        End Get
        Set(ByVal Value As Date)
            _FechaCreacion = Value
        End Set
    End Property

    Private _NumUsuarios As Short
    Public Property NumUsuarios() As Short
        Get
            Return _NumUsuarios
        End Get
        Set(ByVal Value As Short)
            _NumUsuarios = Value
        End Set
    End Property

    ''' <summary>
    ''' Nothing here compares this count with NumUsuarios; any limit on connections has to be
    ''' checked by the calling code.
    ''' </summary>
    Private _UsuariosConectados As Short
    Public Property UsuariosConectados() As Short
        Get
            Return _UsuariosConectados
        End Get
        Set(ByVal Value As Short)
            _UsuariosConectados = Value
        End Set
    End Property

End Class
