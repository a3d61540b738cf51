''' <summary>
''' Audit entry for one action on an accounting document: who did it, from which terminal and
''' session, when, and why, plus the document's office, voucher type and number.
''' </summary>
Public Class DocumentoContabilidadTran
    Public Property Secuencial As Integer
    Public Property SecDocumento As Integer
    Public Property Oficina As Byte
    Public Property TipoComp As String
    Public Property IdComp As Byte
    Public Property NumComp As Integer
    Public Property FechaDoc As DateTime
    Public Property FechaSys As DateTime
    Public Property Usuario As String
    Public Property Terminal As String
    ''' <summary>
    ''' Holds a CodTransaccion value narrowed to Byte; every defined code, 1 through 10, fits.
    ''' </summary>
    Public Property Transaccion As Byte
    Public Property Sesion As Long
    Public Property Descripcion As String
    Public Property Motivo As String
    ''' <summary>
    ''' Each member's number is the value placed in Transaccion, starting at 1, so 0 matches no
    ''' member.
    ''' </summary>
    Public Enum CodTransaccion
        CreaDocumento = 1
        ModificaDocumento = 2
        AnulaDocumento = 3
        RecuperaDocumento = 4
        CambiaFechaDocumento = 5
        CambiaTerceroDocumento = 6
        CambiaOficinaDocumento = 7
        CambiaNumeroCheque = 8
        CambiaNumeroComprobante = 9
        GeneraCierreAño = 10

    End Enum

End Class
