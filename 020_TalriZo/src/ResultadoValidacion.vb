''' <summary>
''' Outcome of a form section's Validar: whether it passed and the messages for the user (shown
''' with Helpers.MostrarListaErrores).
''' </summary>
Public Class ResultadoValidacion
    Public Property EsValido As Boolean
    Public Property Mensajes As New List(Of String)
End Class
