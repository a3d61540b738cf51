''' <summary>
''' Links a cost center code and name to a group code.
''' </summary>
Public Class CentrocoGrupoAsociado

    Public Property CodigoGrupoCc As String
    Public Property CentroCosto As Short
    Public Property Nombre As String

End Class
