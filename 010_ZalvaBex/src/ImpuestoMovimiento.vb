''' <summary>
''' Carries one tax entry as six independent read/write values: a text Tipo, an integer Codigo,
''' decimal Base, Valor and Factor, and the EsPorcentual flag. No property computes or checks
''' anything, so any relation among Base, Factor and Valor has to be kept by the code that fills the
''' object.
''' </summary>
Public Class ImpuestoMovimiento
    ''' <summary>
    ''' Each field holds its type default until assigned: Nothing for Tipo, zero for the numbers and
    ''' False for EsPorcentual.
    ''' </summary>
    Private _Tipo As String

    Private _Codigo As Integer
    Private _Base As Decimal

    Private _Valor As Decimal

    Private _Factor As Decimal
    Private _EsPorcentual As Boolean

    Public Property Tipo() As String
        Get
            Return Me._Tipo
        End Get
        Set(ByVal value As String)
            Me._Tipo = value
        End Set
    End Property

    Public Property Codigo() As Integer
        Get
            Return Me._Codigo
        End Get
        Set(ByVal value As Integer)
            Me._Codigo = value
        End Set
    End Property

    Public Property Base() As Decimal
        Get
            Return Me._Base
        End Get
        Set(ByVal value As Decimal)
            Me._Base = value
        End Set
    End Property

    Public Property Valor() As Decimal
        Get
            Return Me._Valor
        End Get
        Set(ByVal value As Decimal)
            Me._Valor = value
        End Set
    End Property

    Public Property Factor() As Decimal
        Get
            Return Me._Factor
        End Get
        Set(ByVal value As Decimal)
            Me._Factor = value
        End Set
    End Property

    Public Property EsPorcentual() As Boolean
        Get
            Return Me._EsPorcentual
        End Get
        Set(ByVal value As Boolean)
            Me._EsPorcentual = value
        End Set
    End Property
End Class
