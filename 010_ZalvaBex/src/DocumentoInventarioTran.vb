''' <summary>
''' Holds one log entry for an action taken on an inventory document: which document and voucher it
''' concerns, the document and system dates, the user, terminal and session, and the action code in
''' Transaccion.
''' </summary>
Public Class DocumentoInventarioTran

    Public Property Secuencial As Integer
    Public Property SecDocumento As Integer
    Public Property TipoComp As String
    Public Property IdComp As Byte
    Public Property NumComp As Integer
    Public Property FechaDoc As Date
    Public Property FechaSys As Date
    Public Property Usuario As String
    Public Property Terminal As String
    Public Property Transaccion As Byte
    Public Property Sesion As Long
    Public Property Version As String
    Public Property Descripcion As String
    Public Property Motivo As String

    ''' <summary>
    ''' Every value, from 1 to 15, fits in the Byte Transaccion property, so a code is converted to
    ''' Byte when it is assigned.
    ''' </summary>
    Public Enum CodTransaccion As Integer
        CreaDocumento = 1
        ModificaDocumento = 2
        AnularDocumento = 3
        RecuperarDocumento = 4
        ImprimeDocumento = 5
        CambiaFechaDocumento = 6
        CambiaTerceroDocumento = 7
        ImprimeFacturaOriginal = 8
        ImprimeFacturaCopia1 = 9
        ImprimeFacturaCopia2 = 10
        ImprimeFacturaPOS = 11
        EliminaDocumento = 12
        CambiaConsecutivoFactura = 13
        ApruebaDocumento = 14
        RechazaDocumento = 15
    End Enum

End Class
