''' <summary>
''' Bank account record keyed by a string Secuencial and scoped to Empresa and Oficina; Banco here
''' is a string, unlike the integer in CuentaBancaria.
''' </summary>
Public Class CuentasBancarias
    Public Property Secuencial As String
    Public Property Empresa As Integer
    Public Property Oficina As Byte
    Public Property Nombre As String
    Public Property Banco As String
    Public Property TipoCuenta As String

    Public Property NumeroCuenta As String
    Public Property CtaContable As String
    Public Property Estado As String
    Public Property Responsable As String
    Public Property Observaciones As String
    Public Property FechaUltActualizacion As Date

End Class
