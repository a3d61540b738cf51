''' <summary>
''' Event data carrying a dictionary, a DataTable and a VelraRo.ApiResponse result.
''' </summary>
Public Class ImportacionEventArgs
    Inherits EventArgs

#Region "Propiedades"
    Public Property DatosControl As IDictionary
    Public Property ListaDatos As DataTable
    Public Property Resultado As VelraRo.ApiResponse
#End Region

End Class
