''' <summary>
''' Pairs a base section's code and name with a target code and name, plus a Habilitar flag.
''' </summary>
Public Class SeccionPresupuestalImportar
    Public Property CodigoSeccionBase As String
    Public Property CodigoSeccion As String
    Public Property NombreSeccionBase As String
    Public Property NombreSeccion As String
    Public Property Habilitar As Boolean
End Class
