''' <summary>
''' Holds one product line with its customer, document, warehouse and three quantities side by side.
''' </summary>
Public Class DespachoConsultaPendientes
    'Consutal pendientes
    Public Property Secuencial As Integer
    Public Property Producto As String
    Public Property Nombre As String
    Public Property Tercero As Long
    Public Property NomTercero As String
    Public Property FechaFact As DateTime
    Public Property Documento As String
    Public Property Cantidad As Decimal
    Public Property CantDesp As Decimal
    ''' <summary>
    ''' Nothing here derives CantPend from Cantidad and CantDesp; whoever fills the object sets all
    ''' three independently.
    ''' </summary>
    Public Property CantPend As Decimal
    Public Property Bodega As Integer
    Public Property Item As Integer
End Class
