''' <summary>
''' Holds one department by country code, department code and name.
''' </summary>
Public Class Departamentos
    Public Property CodigoPais As String
    Public Property CodigoDepartamento As String
    Public Property NombreDepartamento As String

    ''' <summary>
    ''' Composite key joining country and department codes with a hyphen, for example "CO" and "05"
    ''' give "CO-05".
    ''' </summary>
    Public ReadOnly Property Id() As String
        Get
            Return String.Format("{0}-{1}", Me.CodigoPais, Me.CodigoDepartamento)
        End Get
    End Property
End Class
