''' <summary>
''' Holds five auto-implemented string properties with no validation, each Nothing until set.
''' </summary>
Public Class MovimientoPtoImportacion

    Property CtaPto As String
    Property FuentePto As String
    Property Area As String
    Property ValorD As String
    Property ValorC As String

End Class
