Public Class CodigoNombreTipo
    ''' <summary>
    ''' Codigo is typed Object, so callers must cast it to the expected key type.
    ''' </summary>
    Public Property Codigo As Object
    Public Property Nombre As String
End Class
