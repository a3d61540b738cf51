''' <summary>
''' Holds one product line of a subscription template, keyed by Plantilla and Item, with its product
''' code, presentation id, presentation quantities and display names.
''' </summary>
Public Class SuscripcionPlantillaDetalle

    Public Property Id As Integer
    Public Property Plantilla As Integer
    Public Property Item As Integer
    Public Property Producto As String
    Public Property Presenta As Integer
    Public Property CantPresenta As Decimal
    Public Property UnidPresenta As Decimal
    Public Property Descripcion As String
    Public Property NombrePresentacion As String

End Class
