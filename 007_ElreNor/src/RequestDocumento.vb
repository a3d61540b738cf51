''' <summary>
''' Wraps documents in requests that carry a flag for automatic document numbering.
''' </summary>
Public Class RequestDocumento
    Public Property NumeroDocumentoAutomatico As Boolean
    Public Property Documento As Documento = New Documento()

    Public Shared Function CreateRequestDocumento(ByVal documento As Documento, Optional ByVal numeroAutomatico As Boolean = False) As RequestDocumento
        Return New RequestDocumento With {.Documento = documento, .NumeroDocumentoAutomatico = numeroAutomatico}
    End Function

    ''' <summary>
    ''' Applies the same flag to every document and keeps the input order. An empty list gives an
    ''' empty result, and a Nothing list throws.
    ''' </summary>
    Public Shared Function CreateListRequestDocumentos(ByVal documentos As List(Of Documento), Optional ByVal numeroAutomatico As Boolean = False) As List(Of RequestDocumento)
        Dim listaRequest = New List(Of RequestDocumento)
        For Each documento As Documento In documentos
            listaRequest.Add(CreateRequestDocumento(documento, numeroAutomatico))
        Next

        Return listaRequest
    End Function

End Class
