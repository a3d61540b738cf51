''' <summary>
''' Which areas GetAreas returns; it is passed as the area id, so Todos (0) asks for every area.
''' </summary>
Public Enum EstadoAreaEnum
    Todos = 0
End Enum
