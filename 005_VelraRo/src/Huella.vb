''' <summary>
''' Pairs a Long Tercero value with a string Huella value; both properties only store and return
''' their private fields, with no checks.
''' </summary>
Public Class Huella
    Private _Tercero As Long
    Public Property Tercero As Long
        Get
            Return _Tercero
        End Get
        Set(ByVal Value As Long)
            _Tercero = Value
        End Set
    End Property

    Private _Huella As String
    Public Property Huella As String
        Get
            Return _Huella
        End Get
        Set(ByVal Value As String)
            _Huella = Value
        End Set
    End Property
End Class
