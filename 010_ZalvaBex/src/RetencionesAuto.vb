''' <summary>
''' One withholding line: number, concept, amount, byte type, and withholding and counterpart names.
''' </summary>
Public Class RetencionesAuto
    Public Property ReteNum As Integer
    Public Property Concepto As Integer
    Public Property Valor As Decimal
    Public Property Tipo As Byte
    Public Property NombreRetencion As String
    Public Property NombreContrapartida As String
End Class
