''' <summary>
''' Document states where Borrador is 0, the default value, followed by Aprobado 1, Anulado 2 and
''' Cerrado 3.
''' </summary>
Public Enum EstadoDocumento
    Borrador = 0
    Aprobado
    Anulado
    Cerrado
End Enum
