''' <summary>
''' Pairs a list of documents with one Traslados value.
''' </summary>
Public Class RequestTraslado
    Public Property ListaDocumentos As List(Of Documento)
    Public Property Traslado As Traslados

End Class
