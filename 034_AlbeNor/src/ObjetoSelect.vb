''' <summary>
''' Item for a selectable list: value, display text, comment, selection flag, source object.
''' </summary>
Public Class ObjetoSelect
    Public Property Valor As String
    Public Property Texto As String
    Public Property Comentario As String
    Public Property Seleccionado As Boolean
    Public Property ObjetoCompleto As Object
End Class
