''' <summary>
''' Holds only a paper type name, with no behavior of its own.
''' </summary>
Public Class TipoPapel
    Property Nombre As String
End Class
