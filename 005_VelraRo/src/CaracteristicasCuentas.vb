''' <summary>
''' Values run from 1 to 14; zero is not a member.
''' CuentasAuxiliarBancos (15) was added after them.
''' </summary>
Public Enum CaracteristicasCuentas
    PorCobrar = 1
    PorPagar = 2
    DeRetencion = 3
    DeAjustesPorInflacion = 4
    TodasLasCaracteristicas = 5
    DeTerceros = 6
    DeCapital = 7
    DeDisponible = 8
    TodasExceptoAjustesXInflación = 9
    DeBancos = 10
    DeMovimiento = 11
    DeManejoCentroCOSTOS = 12
    DeIVA = 13
    DeManejoControlPersonalizado = 14
    CuentasAuxiliarBancos = 15
End Enum
