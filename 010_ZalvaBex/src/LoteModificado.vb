''' <summary>
''' Bundles a MovimientoInventario and a ProductoBodegaLote with two text fields, TipoDocumento and
''' EntraSale.
''' </summary>
Public Class LoteModificado
    Public Property TipoDocumento As String
    Public Property EntraSale As String
    Public Property Movimiento As MovimientoInventario
    Public Property Lote As ProductoBodegaLote
End Class
