''' <summary>
''' Describes a payment method's configuration and, for a single use, the value, account, reference
''' and cheque number entered for it. Boolean flags mark which extra data the method asks for and
''' whether several entries are allowed. ActivoTexto turns Activo into display text: "Inactivo" when
''' false, "Activo" otherwise.
''' </summary>
Public Class FormasPagoTesoreria
    Public Property Id As String
    Public Property IdFormaPago As String
    Public Property NombreFormaPago As String
    Public Property Activo As Boolean
    Public Property FechaCrea As DateTime
    Public Property FechaModifica As DateTime
    Public Property UsuarioCrea As String
    Public Property ModificadoPor As String
    Public Property TipoAplicacion As String
    Public Property TipoAplicacionDescripcion As String
    Public Property RequiereReferencia As Boolean
    Public Property RequiereBanco As Boolean
    Public Property RequiereNumeroCheque As Boolean
    Public Property RequiereFechaVencimiento As Boolean
    Public Property PermiteMultiplesRegistros As Boolean
    Public Property NumCuenta As String
    Public Property Valor As Decimal

    Public ReadOnly Property ActivoTexto As String
        Get
            Return If(Activo = False, "Inactivo", "Activo")
        End Get
    End Property
    Public Property NumReferencia As String
    Public Property NumCheque As String
End Class
