''' <summary>
''' A data-only record storing an image as a raw byte array with its SecImagen number, owning
''' CodAct, description and upload user, terminal and date.
''' </summary>
Public Class ActivoRegFot
    Public Property SecImagen As Int16
    Public Property CodAct As String
    Public Property Foto As Byte()
    Public Property FechaImagen As Date
    Public Property Descripcion As String
    Public Property UsrCarga As String
    Public Property Terminal As String
    Public Property FechaCarga As Date
End Class
