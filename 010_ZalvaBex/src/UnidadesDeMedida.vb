''' <summary>
''' Units with explicit, unordered codes; Yarda = 10 is the lowest despite being listed last.
''' </summary>
Public Enum UnidadesDeMedida
    Unidad = 70
    Kilogramo = 767
    libra = 802
    galon = 813
    Metro = 865
    Yarda = 10
End Enum
