''' <summary>
''' Numbered 0 to 6 by position; Reserva is the default value.
''' </summary>
Public Enum TipoMovimientoPresupuestal
    Reserva
    Asignacion
    Liberacion_Reserva
    Liberacion_Asignacion
    Anulacion
    Ajuste
    CuentasPresupuestales
End Enum
