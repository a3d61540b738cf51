''' <summary>
''' License states, in the order ACTIVO then INACTIVO. Validacion writes INACTIVO as plain text.
''' </summary>
Public Enum EstadosLicencia
    ACTIVO
    INACTIVO
End Enum
