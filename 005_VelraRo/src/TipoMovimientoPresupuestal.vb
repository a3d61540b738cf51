''' <summary>
''' Numbered 0 to 5 by position; Reserva is the default value.
''' </summary>
Public Enum TipoMovimientoPresupuestal
    Reserva
    Asignacion
    Liberacion_Reserva
    Liberacion_Asignacion
    Anulacion
    Ajuste
End Enum
