''' <summary>
''' Holds a configuration's code, type, name and state, and turns the integer TipoConfiguracion into
''' a display label with a Select Case. 0 gives the product label and 1 to 4 give the four service
''' labels. Any other value, such as 5 or -1, returns an empty string rather than Nothing.
''' </summary>
Public Class ProductoConfiguracionIND
    Public Property CodigoConfiguracion As Short
    Public Property TipoConfiguracion As Integer
    Public Property NombreConfiguracion As String
    Public Property Estado As String


    Public ReadOnly Property TipoConfiguracionTexto() As String
        Get
            Dim texto As String = ""
            Select Case TipoConfiguracion

                Case 0
                    texto = "Para Productos"
                Case 1
                    texto = "Para Servicios (Estandar)"
                Case 2
                    texto = "Servicio AIU"
                Case 3
                    texto = "Servicio de Transporte"
                Case 4
                    texto = "Servicio de mandato"


            End Select
            Return texto
        End Get
    End Property

End Class
