''' <summary>
''' Holds a position's name, cost centre, dependency id and selection flag; TextoVigencia shows
''' "Vigente" when Vigente is true and "Inactivo" otherwise.
''' </summary>
Public Class Cargo

    Public Property Id As Int32

    Public Property NombreCargo As String

    Public Property CentroCosto As Int32

    Public Property Dependencia As Int32

    Public Property Vigente As Boolean

    Public ReadOnly Property TextoVigencia As String
        Get
            If Vigente = False Then
                Return "Inactivo"
            Else
                Return "Vigente"
            End If
        End Get
    End Property

    Public Property Seleccionar As Boolean

End Class
