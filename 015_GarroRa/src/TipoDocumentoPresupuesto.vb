''' <summary>
''' Plain data holder for a document type: a short id, a code, a name, a sort order and a
''' next-number value, with no logic.
''' </summary>
Public Class TipoDocumentoPresupuesto
    Public Property IDTipoDoc As Short
    Public Property CodigoTipoMov As String
    Public Property NombreTipoMov As String
    Public Property OrdenTipoMov As Short
    Public Property NumSiguiente As Integer
End Class
