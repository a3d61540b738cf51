''' <summary>
''' Groups document requests with a SoloValidar flag. Documentos starts as an empty list.
''' </summary>
Public Class RequestMultiDocumento
    Public Property SoloValidar As Boolean
    Public Property Documentos As List(Of RequestDocumento)

    Public Sub New()
        Documentos = New List(Of RequestDocumento)()
    End Sub
End Class
