''' <summary>
''' Enumerates two sticker design options numbered from one, so zero matches neither.
''' </summary>
Public Enum DisenoSticker
    ConCodigoBarras = 1
    SinCodigoBarras = 2
End Enum
