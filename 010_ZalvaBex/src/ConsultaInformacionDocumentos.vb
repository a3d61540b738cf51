''' <summary>
''' Summary row of document count and value per month, year and type.
''' </summary>
Public Class ConsultaInformacionDocumentos
    Property Mes As String
    Property Año As Integer
    Property TipoDoc As String
    Property Anulado As Boolean
    Property Cantidad As Integer
    Property Valor As Decimal
    Property Electronico As Boolean
End Class
