''' <summary>
''' Holds a list of NotaVersionItem entries, which starts empty, together with a Boolean HayMas
''' flag.
''' </summary>
Public Class NotasVersionPagina
    Public Property Notas As New List(Of NotaVersionItem)
    Public Property HayMas As Boolean
End Class
