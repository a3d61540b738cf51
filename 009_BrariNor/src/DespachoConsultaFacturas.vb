''' <summary>
''' Holds one invoice with its product lines. The constructor gives every new instance an empty
''' Items list, so callers can add to it or loop over it without a Nothing check.
''' </summary>
Public Class DespachoConsultaFacturas
    Public Property NDoc As String
    Public Property SecComp As Integer
    Public Property Secuencial As Integer
    Public Property FechaFact As DateTime
    Public Property valor As Decimal
    Public Property Tercero As Long
    Public Property Items As List(Of ProductoConsultarFacturas)

    Public Sub New()
        Items = New List(Of ProductoConsultarFacturas)()
    End Sub

End Class

''' <summary>
''' One product line, as kept in DespachoConsultaFacturas.Items. All quantities are Decimal.
''' </summary>
Public Class ProductoConsultarFacturas
    Public Property Producto As String
    Public Property Documento As Integer
    Public Property pronombre As String
    Public Property Cantidad As Decimal
    Public Property cantdis As Decimal
    Public Property Item As Integer
    Public Property Bodega As Integer
    Public Property Res As Decimal
End Class
