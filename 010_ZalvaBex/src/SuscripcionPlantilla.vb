''' <summary>
''' Describes a subscription template: billing periodicity, cut-off day, office, voucher type,
''' seller, payment form and billing type, with inventory movements and product detail lines. Both
''' lists start empty rather than Nothing. CodigoConTipo joins TipoComprobante and IdTipoComprobante
''' with a hyphen, so "FV" and 3 give "FV-3".
''' </summary>
Public Class SuscripcionPlantilla

    Public Property Id As Integer
    Public Property Nombre As String
    Public Property Periocidad As Integer
    Public Property TipoPeriocidad As String
    Public Property DiaCorte As Integer
    Public Property Oficina As Integer
    Public Property IdTipoComprobante As Integer
    Public Property TipoComprobante As String

    Public Property Vendedor As Short
    Public Property FormaPago As Short
    Public Property TipoFacturacion As String
    Public Property Movimientos As New List(Of MovimientoInventario)

    Public ReadOnly Property CodigoConTipo() As String
        Get
            Return Me.TipoComprobante & "-" & Me.IdTipoComprobante
        End Get
    End Property

    Public Property Detalles As New List(Of SuscripcionPlantillaDetalle)
End Class
