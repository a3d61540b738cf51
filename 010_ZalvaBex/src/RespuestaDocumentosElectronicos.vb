Public Class RespuestaObtenerAdquirienteDIAN
    ''' <summary>''' Nombre del Adquiriente''' </summary>
    Public Property Nombre As String
    ''' <summary>''' Correo del Adquiriente''' </summary>
    Public Property Correo As String
End Class
''' <summary>
''' Envelope around the buyer lookup reply; Data holds the buyer's name and email.
''' </summary>
Public Class ApiResponseWrapperOfRespuestaObtenerAdquirienteDIAN
    Public Property Status As String
    Public Property Message As String
    Public Property Data As RespuestaObtenerAdquirienteDIAN
    Public Property DateTime As DateTime
End Class
