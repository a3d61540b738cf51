''' <summary>
''' Payment methods with explicit, non-consecutive codes, so values must be stored and compared as
''' these numbers.
''' </summary>
Public Enum MetodoPagoFAC As Integer
    Efectivo = 10
    CreditoDemandaACH = 6
    DebitoDemandaACH = 7
    ChequeLocal = 26
    Cheque = 20
    TarjetaCredito = 48
    CreditoACH = 2
    CreditoAhorro = 13
    BookentryCredito = 15
    TransferenciaDebitoBancaria = 47
    TransferenciaCredito = 30
End Enum
