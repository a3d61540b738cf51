''' <summary>
''' A report row: one delivery-note line plus its document header fields.
''' </summary>
Public Class RemisionesInforme
    Inherits RemisionDetalle
    Property Tercero As String
    Property NombreCliente As String
    Property NombreContrato As String
    Property NombreRemision As String
    Property FechaRemision As Date
    Property Factura As String
    Property Pendiente As Decimal
    Property DocAnulado As Boolean
    Property GeneradoEn As Byte
    ''' <summary>The line's total, as frmRemisionConsultar's Valor column reads it: ValorTotalFinal; not sent to the API.</summary>
    <Newtonsoft.Json.JsonIgnore> ReadOnly Property ValorTotal As Decimal
        Get
            Return ValorTotalFinal
        End Get
    End Property
End Class
