''' <summary>
''' Three choices with explicit codes 0 to 2, each named with an SP_ prefix.
''' </summary>
Public Enum ContabilizaDocTipo
    SP_IN_ContabilizaDocCloud = 0
    SP_IN_ContabilizaDocOtraVez = 1
    SP_DeterminaProcAlmacenado = 2
End Enum
