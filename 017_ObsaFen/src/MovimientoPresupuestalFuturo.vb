' Records one budget movement inside a future budget document, which it points to through
' IdDocumentoPresupuestoFuturo. It also links to a reservation or assignment detail line through
' those Ids. It stores the amount moved with the balance before and after, and the movement type
' and nature come as enums that can also be read as upper-case text.
Imports VelraRo

Public Class MovimientoPresupuestalFuturo
    Public Property IdMovimientoPresupuestalFuturo As Guid
    Public Property IdDocumentoPresupuestoFuturo As Guid
    Public Property IdReservaPresupuestalFuturaDetalle As Guid
    Public Property IdAsignacionPresupuestalFuturaDetalle As Guid
    Public Property IdRubroPresupuestoActual As Guid
    Public Property CodigoRubroSnapshot As String
    Public Property NombreRubroSnapshot As String
    Public Property VigenciaBase As Int16
    Public Property VigenciaFutura As Int16

    Public Property TipoMovimientoEnum As TipoMovimientoPresupuestal
    Public Property NaturalezaEnum As TipoMovimientoSaldo

    Public Property ValorMovimiento As Decimal
    ''' <summary>
    ''' Both balances are stored as given; nothing here checks that their difference equals
    ''' ValorMovimiento.
    ''' </summary>
    Public Property SaldoAnterior As Decimal
    Public Property SaldoNuevo As Decimal
    Public Property Observacion As String
    Public Property UsuarioMovimiento As String
    Public Property FechaMovimiento As Date

    Public ReadOnly Property TipoMovimiento As String
        Get
            Return TipoMovimientoEnum.ToString.ToUpper
        End Get
    End Property

    ''' <summary>
    ''' Rebuilt on each read. An undefined enum value shows as its number rather than a name.
    ''' </summary>
    Public ReadOnly Property Naturaleza As String
        Get
            Return NaturalezaEnum.ToString.ToUpper
        End Get
    End Property
End Class
