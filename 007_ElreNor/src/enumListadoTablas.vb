''' <summary>
''' Ids of the voucher tables in the local "Tablas" sync-date store; the same numbers the shell
''' (PeldenixModulo) uses for these tables.
''' </summary>
Public Enum enumListadoTablas
    DatosComprobantes = 11
    DatosComprobantesResDian = 12
End Enum
