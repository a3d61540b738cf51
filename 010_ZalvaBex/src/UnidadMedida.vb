''' <summary>
''' A unit of measure of the product master. A CodigoUnidadMedida of 0 saves a new unit.
''' </summary>
Public Class UnidadMedida
    Public Property CodigoUnidadMedida As Integer
    Public Property NombreUnidadMedida As String
    Public Property SiglaUnidadMedida As String
    Public Property EstadoUnidadMedida As String
End Class
