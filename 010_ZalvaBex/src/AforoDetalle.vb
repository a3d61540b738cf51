' Holds one detail line of an Aforo record: an item number, quantity, product code, description,
' presentation, weight, value and packing count, plus two lists of MovimientosTercero.
' ListaProductos and ProductosQuitados are separate lists, and nothing in this class moves entries
' between them. Callers set the scalar fields and add to the lists directly.
Imports ElreNor
Public Class AforoDetalle
    Private _Aforo As Integer
    Public Property Aforo() As Integer
        Get
            Return Me._Aforo
        End Get
        Set(ByVal value As Integer)
            Me._Aforo = value
        End Set
    End Property

    ''' <summary>
    ''' Item is a Short, so item numbers above 32767 overflow when assigned.
    ''' </summary>
    Private _Item As Short
    Public Property Item() As Short
        Get
            Return Me._Item
        End Get
        Set(ByVal value As Short)
            Me._Item = value
        End Set
    End Property

    Private _Cantidad As Integer
    Public Property Cantidad() As Integer
        Get
            Return Me._Cantidad
        End Get
        Set(ByVal value As Integer)
            Me._Cantidad = value
        End Set
    End Property

    Private _CodProducto As String
    Public Property CodProducto() As String
        Get
            Return Me._CodProducto
        End Get
        Set(ByVal value As String)
            Me._CodProducto = value
        End Set
    End Property

    Private _Descripcion As String
    Public Property Descripcion() As String
        Get
            Return Me._Descripcion
        End Get
        Set(ByVal value As String)
            Me._Descripcion = value
        End Set
    End Property

    Private _Presentacion As String
    Public Property Presentacion() As String
        Get
            Return Me._Presentacion
        End Get
        Set(ByVal value As String)
            Me._Presentacion = value
        End Set
    End Property

    ''' <summary>
    ''' Peso and Valor are Decimal and start at 0 until set.
    ''' </summary>
    Private _Peso As Decimal
    Public Property Peso() As Decimal
        Get
            Return Me._Peso
        End Get
        Set(ByVal value As Decimal)
            Me._Peso = value
        End Set
    End Property
    Private _Valor As Decimal
    Public Property Valor() As Decimal
        Get
            Return Me._Valor
        End Get
        Set(ByVal value As Decimal)
            Me._Valor = value
        End Set
    End Property

    Private _Empaque As Integer
    Public Property Empaque() As Integer
        Get
            Return Me._Empaque
        End Get
        Set(ByVal value As Integer)
            Me._Empaque = value
        End Set
    End Property

    ''' <summary>
    ''' The setter accepts any list, including Nothing, and replaces the one built by the
    ''' constructor.
    ''' </summary>
    Private _ListaProductos As List(Of MovimientosTercero)
    Public Property ListaProductos() As List(Of MovimientosTercero)
        Get
            Return Me._ListaProductos
        End Get
        Set(ByVal value As List(Of MovimientosTercero))
            Me._ListaProductos = value
        End Set
    End Property

    Private _ProductosQuitados As List(Of MovimientosTercero)
    Public Property ProductosQuitados() As List(Of MovimientosTercero)
        Get
            Return Me._ProductosQuitados
        End Get
        Set(ByVal value As List(Of MovimientosTercero))
            Me._ProductosQuitados = value
        End Set
    End Property

    ''' <summary>
    ''' Creating both lists here means a new instance can take Add calls on either list at once,
    ''' with no null check.
    ''' </summary>
    Public Sub New()
        Me.ListaProductos = New List(Of MovimientosTercero)()
        Me.ProductosQuitados = New List(Of MovimientosTercero)()
    End Sub

End Class
