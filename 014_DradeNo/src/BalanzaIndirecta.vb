''' <summary>
''' Layout of the barcode a label scale prints (indirect weighing): total width, the flag that marks
''' a weighed item, and the start and width of the product code and of the weight inside it.
''' </summary>
Public Class BalanzaIndirecta
    Public Property Sec As Integer
    Public Property Descripcion As String
    Public Property AnchoTotal As Byte
    Public Property Bandera As String
    Public Property AnchoBandera As Byte
    Public Property AnchoProducto As Byte
    Public Property InicioProducto As Byte
    Public Property AnchoPeso As Byte
    Public Property InicioPeso As Byte
End Class
