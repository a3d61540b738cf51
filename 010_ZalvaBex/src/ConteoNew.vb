''' <summary>
''' Holds the header of a count: IdConteo and NombreConteo, FechaConteo and FechaCorteINV, the
''' Terminado and Contabilizado flags, the document numbers DocContab and DocInv, a Categorias
''' string, and the Oficina and Bodega with NombreBodega. Every property is plain storage with no
''' validation and no link between members. ConteoDatosNew rows use the same Int16 type for
''' CodConteo, Oficina and Bodega.
''' </summary>
Public Class ConteoNew
    ''' <summary>
    ''' Int16 holds at most 32767, and assigning a larger value raises an overflow exception.
    ''' </summary>
    Dim _IdConteo As Int16
    Dim _NombreConteo As String
    Dim _FechaConteo As Date
    Dim _FechaCorteINV As Date
    ''' <summary>
    ''' Both flags start False on a new instance, and this class keeps no relation between them.
    ''' </summary>
    Dim _Terminado As Boolean
    Dim _Contabilizado As Boolean
    ''' <summary>
    ''' DocContab and DocInv are Int32 and read 0 until assigned.
    ''' </summary>
    Dim _DocContab As Int32
    Dim _DocInv As Int32
    ''' <summary>
    ''' Kept as one String and not parsed anywhere in this class.
    ''' </summary>
    Dim _Categorias As String
    Dim _Oficina As Int16
    Dim _Bodega As Int16
    Dim _NombreBodega As String


    Public Property IdConteo() As Int16
        Get
            Return _IdConteo
        End Get
        Set(ByVal Value As Int16)
            _IdConteo = Value
        End Set
    End Property

    Public Property NombreConteo() As String
        Get
            Return _NombreConteo
        End Get
        Set(ByVal Value As String)
            _NombreConteo = Value
        End Set
    End Property

    Public Property FechaConteo() As Date
        Get
            Return _FechaConteo
        End Get
        Set(ByVal Value As Date)
            _FechaConteo = Value
        End Set
    End Property

    Public Property FechaCorteINV() As Date
        Get
            Return _FechaCorteINV
        End Get
        Set(ByVal Value As Date)
            _FechaCorteINV = Value
        End Set
    End Property

    Public Property Terminado() As Boolean
        Get
            Return _Terminado
        End Get
        Set(ByVal value As Boolean)
            _Terminado = value
        End Set
    End Property

    Public Property Contabilizado() As Boolean
        Get
            Return _Contabilizado
        End Get
        Set(ByVal value As Boolean)
            _Contabilizado = value
        End Set
    End Property

    Public Property DocContab() As Int32
        Get
            Return _DocContab
        End Get
        Set(ByVal Value As Int32)
            _DocContab = Value
        End Set
    End Property

    Public Property DocInv() As Int32
        Get
            Return _DocInv
        End Get
        Set(ByVal Value As Int32)
            _DocInv = Value
        End Set
    End Property

    Public Property Categorias() As String
        Get
            Return _Categorias
        End Get
        Set(ByVal value As String)
            _Categorias = value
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

    Public Property NombreBodega() As String
        Get
            Return _NombreBodega
        End Get
        Set(ByVal value As String)
            _NombreBodega = value
        End Set
    End Property


End Class
