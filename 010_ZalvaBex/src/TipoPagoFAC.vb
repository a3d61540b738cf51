''' <summary>
''' Payment terms coded 1 for Contado and 2 for Credito; zero matches no member.
''' </summary>
Public Enum TipoPagoFAC
    Contado = 1
    Credito = 2
End Enum
