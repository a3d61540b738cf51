Imports ElreNor

''' <summary>
''' Keeps in memory the document attached to an extrajudicial obligation that is not saved yet,
''' under the obligation's temporary id, until the obligation is saved or discarded. One store for
''' the whole program run.
''' </summary>
Public Class AdjuntosManager
    Public Shared ReadOnly Property Instance As New AdjuntosManager

    Private ReadOnly Adjuntos As New Dictionary(Of String, DocumentoAdjunto)

    ''' <summary>
    ''' Nothing when no document is kept under the id.
    ''' </summary>
    Public Function ObtenerAdjunto(id As String) As DocumentoAdjunto
        Dim documento As DocumentoAdjunto = Nothing
        Adjuntos.TryGetValue(id, documento)
        Return documento
    End Function

    ''' <summary>
    ''' A second document for the same id replaces the first.
    ''' </summary>
    Public Sub AgregarAdjunto(id As String, documento As DocumentoAdjunto)
        Adjuntos(id) = documento
    End Sub

    Public Sub Eliminar(id As String)
        Adjuntos.Remove(id)
    End Sub
End Class
