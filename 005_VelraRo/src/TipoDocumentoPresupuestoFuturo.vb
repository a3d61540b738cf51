''' <summary>
''' Five document kinds numbered by position from 0, so Reserva_Presupuestal is the default value.
''' </summary>
Public Enum TipoDocumentoPresupuestoFuturo
    Reserva_Presupuestal
    Asignacion_Presupuestal
    Liberacion_Presupuestal
    Anulacion
    Ajuste
End Enum
