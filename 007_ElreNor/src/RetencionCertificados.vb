''' <summary>
''' Holds withholding totals for one third party together with its retention types. Unlike
''' Retencion, the identification and check digit here are strings, and Enviar defaults to True.
''' </summary>
Public Class RetencionCertificados
    Public Property Identificacion As String
    Public Property NombreTercero As String
    Public Property Dv As String
    Public Property Email As String
    Public Property ValRetenido As Decimal
    Public Property ValBase As Decimal
    Public Property Cantidad As Decimal
    Public Property Enviar As Boolean = True
    Public Property TipoRET As List(Of TipoDeRetencion)
End Class
