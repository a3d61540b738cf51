''' <summary>
''' The number a document is to be saved under: its sequence, voucher and prefix, as the screen
''' holds them, and the login it is checked for.
''' </summary>
Public Class DatosNumeroComprobante
    Public Property Secuencial As String
    Public Property Comprobante As String
    Public Property Prefijo As String
    Public Property Sesion As SesionFacturacion

    Public Sub New(secuencial As String, comprobante As String, prefijo As String, sesion As SesionFacturacion)
        Me.Secuencial = secuencial
        Me.Comprobante = comprobante
        Me.Prefijo = prefijo
        Me.Sesion = sesion
    End Sub
End Class

''' <summary>
''' The login a document number is checked for: cKeyEmpresa is the key (Guid) of its company.
''' </summary>
Public Class SesionFacturacion
    Public Property cKeyEmpresa As String
End Class
