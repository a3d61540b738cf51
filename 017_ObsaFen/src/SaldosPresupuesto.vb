''' <summary>
''' Two balance shapes for a budget account, each with approved, reserved, assigned and released
''' amounts plus two available balances. This first one also carries the account's Id, codes, name
''' and type codes. No figure is computed in either class, so both available balances are only as
''' correct as whatever fills them.
''' </summary>
Public Class RubroSaldoAsignacion
    Public Property Id As String
    Public Property CodCtaPto As String
    Public Property NomCtaPto As String
    Public Property CodResPto As String
    Public Property CodTipoPT As Integer
    Public Property CodTipoCatPT As Integer
    Public Property DefinicionCtaPto As String
    Public Property PresupuestoAprobado As Decimal
    Public Property ValorReservado As Decimal
    Public Property ValorAsignado As Decimal
    Public Property ValorLiberadoReserva As Decimal
    Public Property ValorLiberadoAsignacion As Decimal
    Public Property SaldoDisponible As Decimal
    Public Property SaldoDisponibleParaReservar As Decimal
End Class

''' <summary>
''' Same amount fields as RubroSaldoAsignacion, but the account is identified only by
''' CuentaPresupuesto, with no Id, names or type codes.
''' </summary>
Public Class SaldoRubroPresupuestal
    Public Property CuentaPresupuesto As String
    Public Property PresupuestoAprobado As Decimal
    Public Property ValorReservado As Decimal
    Public Property ValorAsignado As Decimal
    Public Property ValorLiberadoReserva As Decimal
    Public Property ValorLiberadoAsignacion As Decimal
    Public Property SaldoDisponible As Decimal
    Public Property SaldoDisponibleParaReservar As Decimal
End Class
