''' <summary>
''' Product identification standards, numbered explicitly from 1 to 4.
''' </summary>
Public Enum EstandaresIdentificacionProductos As Integer
    UNSPSC = 1
    GTIN = 2
    PartidaArancelaria = 3
    EstandarAdopciónContribuyente = 4
End Enum
