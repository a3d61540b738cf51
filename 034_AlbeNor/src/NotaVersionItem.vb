''' <summary>
''' Holds the release notes for one version: an id, the version text, an optional date, three string
''' arrays (Nuevo, Mejorado, Corregido) and an EsNotaGenerica flag.
''' </summary>
Public Class NotaVersionItem
    Public Property VersionId As Integer
    Public Property Version As String
    Public Property Fecha As DateTime?

    Public Property Nuevo() As String()
    Public Property Mejorado() As String()
    Public Property Corregido() As String()

    Public Property EsNotaGenerica As Boolean

    ''' <summary>
    ''' True when at least one array is non-null and non-empty; if all three are Nothing or empty,
    ''' the result is False.
    ''' </summary>
    Public ReadOnly Property TieneNotas As Boolean
        Get
            Return (Nuevo IsNot Nothing AndAlso Nuevo.Length > 0) OrElse
                   (Mejorado IsNot Nothing AndAlso Mejorado.Length > 0) OrElse
                   (Corregido IsNot Nothing AndAlso Corregido.Length > 0)
        End Get
    End Property
End Class
