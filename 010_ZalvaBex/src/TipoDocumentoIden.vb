''' <summary>
''' Identity document kinds with explicit codes 2, 3, 5 and 6, leaving gaps; zero matches no member.
''' </summary>
Public Enum TipoDocumentoIden
    Tarjeta = 2
    Cedula = 3
    CedulaExtranjera = 5
    NIT = 6
End Enum
