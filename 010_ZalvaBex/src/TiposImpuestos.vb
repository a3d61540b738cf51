''' <summary>
''' Tax kinds with explicit consecutive codes 1 through 6; zero matches no member.
''' </summary>
Public Enum TiposImpuestos
    IVA = 1
    IC = 2
    ICA = 3
    INC = 4
    ReteIVA = 5
    ReteRenta = 6
End Enum
