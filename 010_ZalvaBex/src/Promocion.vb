Public Class Promocion
    Public Property CodigoPromocion As String
    Public Property CodigoProducto As String
    ''' <summary>
    ''' Cantidad is Decimal, so a promotion can carry fractional quantities.
    ''' </summary>
    Public Property Cantidad As Decimal
    Public Property Nombre As String
    Public Property Costo As Decimal
    Public Property Presentacion As Presentacion
    ''' <summary>The warehouse a component is taken from, as frmPopUpCapturaComponentesItem sets and shows it; not sent to the API.</summary>
    <Newtonsoft.Json.JsonIgnore> Public Property Bodega As Integer
End Class
