''' <summary>
''' Four states numbered by position, 0 to 3, so COMPLETADA is the default value.
''' </summary>
Public Enum TipoEstado
    COMPLETADA
    EXPIRADA
    PENDIENTE
    NODEFINIDO
End Enum
