''' <summary>
''' Two string prefix constants, NI and NE, kept here so other code shares them.
''' </summary>
Public Module NominaHelper
    Public Const PrefijoNominaIngreso As String = "NI"
    Public Const PrefijoNominaElimina As String = "NE"
End Module
