''' <summary>
''' Declares the UCAdjuntos class, which adds no members of its own.
''' </summary>
Public Class UCAdjuntos

End Class
