''' <summary>
''' Two-value status where OK is 0, the default value, and ERROR is 1.
''' </summary>
Public Enum ApiEstado
    OK = 0
    [ERROR] = 1
End Enum
