''' <summary>
''' Result of one API call (the server envelope, see Api.vb). Resultado and Estado are one value in
''' two forms: Estado is the name of Resultado ("OK"/"ERROR"), and setting either sets both. A new
''' instance reads OK with an empty Detalle list.
''' </summary>
Public Class ApiResponse

    Public Property Resultado As ApiEstado = ApiEstado.OK

    ''' <summary>
    ''' A name or number of ApiEstado, without case ("OK", "ERROR", "0"); any other text is ERROR.
    ''' </summary>
    Public Property Estado As String
        Get
            Return Resultado.ToString()
        End Get
        Set(value As String)
            Dim leido As ApiEstado
            If [Enum].TryParse(If(value, "").Trim(), True, leido) AndAlso [Enum].IsDefined(GetType(ApiEstado), leido) Then
                Resultado = leido
            Else
                Resultado = ApiEstado.ERROR
            End If
        End Set
    End Property

    Public Property Detalle As New List(Of String)

    ''' <summary>
    ''' The Detalle lines joined by line breaks, for message boxes. A Function, since some callers
    ''' call it as a statement.
    ''' </summary>
    Public Function DetalleTexto() As String
        Return If(Detalle Is Nothing, "", String.Join(Environment.NewLine, Detalle))
    End Function

    Public Property ObjetoRes As Object

    ''' <summary>
    ''' True when Resultado is OK.
    ''' </summary>
    Public ReadOnly Property Ok As Boolean
        Get
            Return Resultado = ApiEstado.OK
        End Get
    End Property

    ''' <summary>
    ''' ObjetoRes read as a list of T; an empty list when ObjetoRes is Nothing.
    ''' </summary>
    Public Function ObtenerLista(Of T)() As List(Of T)
        If ObjetoRes Is Nothing Then Return New List(Of T)
        Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of T))(ObjetoRes.ToString())
    End Function

    Public Property ObjetoValidacion As Object

    Public Shared Function CreateErrorResponse(mensaje As String) As ApiResponse
        Dim res As New ApiResponse With {.Resultado = ApiEstado.ERROR}
        res.Detalle.Add(mensaje)
        Return res
    End Function

    Public Shared Function CreateOkResponse() As ApiResponse
        Return New ApiResponse
    End Function

    ''' <summary>
    ''' Rows for the error report: one per Detalle line, with Objeto "Error".
    ''' </summary>
    Public Function GetReporteError() As List(Of ReporteError)
        Return If(Detalle, New List(Of String)).Select(Function(linea) New ReporteError With {.Objeto = "Error", .TextoError = linea}).ToList()
    End Function

End Class

''' <summary>
''' One error row: the object it concerns and the message.
''' </summary>
Public Class ReporteError
    Public Property Objeto As String
    Public Property TextoError As String
End Class
