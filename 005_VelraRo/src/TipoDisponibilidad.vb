Public Enum TipoDisponibilidad
    Todos = 0
    ConSaldoDisponible
    SinSaldoDisponible
    ConAsignacion
End Enum
