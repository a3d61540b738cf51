''' <summary>
''' Account plan header. CantCuentas is stored as given and is not computed from any accounts here.
''' </summary>
Public Class Plan

    ''' <summary>
    ''' Holds 0 until CodPlan is assigned, and the setter stores any Integer without checking it.
    ''' </summary>
    Private _CodPlan As Integer
    Public Property CodPlan() As Integer
        Get
            Return _CodPlan
        End Get
        Set(ByVal Value As Integer)
            _CodPlan = Value
        End Set
    End Property


    ''' <summary>
    ''' Stays Nothing until assigned, and the setter keeps whatever string it receives, including
    ''' Nothing or an empty string.
    ''' </summary>
    Private _NombrePlan As String
    Public Property NombrePlan() As String
        Get
            Return _NombrePlan
        End Get
        Set(ByVal Value As String)
            _NombrePlan = Value
        End Set
    End Property

    ''' <summary>
    ''' Like NombrePlan, Comentario is Nothing until set and is stored unchanged.
    ''' </summary>
    Private _Comentario As String
    Public Property Comentario() As String
        Get
            Return _Comentario
        End Get
        Set(ByVal Value As String)
            _Comentario = Value
        End Set
    End Property


    ''' <summary>
    ''' Starts at 0, and the setter accepts any Integer, including negatives.
    ''' </summary>
    Private _CantCuentas As Integer
    Public Property CantCuentas() As Integer
        Get
            Return _CantCuentas
        End Get
        Set(ByVal Value As Integer)
            _CantCuentas = Value
        End Set
    End Property

End Class
