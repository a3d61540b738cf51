''' <summary>
''' Validation messages travel with the row in ErrorValidacion; it stays Nothing until something
''' sets it.
''' </summary>
Public Class ProductoImpuestosConfig
    Public Property CodProducto As String
    Public Property SecuenciaTipoIva As Short
    Public Property CodTipoIva As Short
    Public Property ValorAplica As Decimal
    Public Property NombreImpuesto As String
    'Solo para informar, no es necesario al guardar
    Public Property TextoFomaAplica As String
    Public Property ClaseImpuesto As Short
    Public Property ErrorValidacion As String

End Class
