' Client for the remote reports service: one call lists report categories, the other runs a stored
' procedure by schema and name. Both post through Api.ApiPOST and turn a null response or a non-OK
' Resultado into Nothing. On success they deserialize the JSON in ObjetoRes; a procedure run also
' reads its output parameters from ObjetoValidacion.
Imports Newtonsoft.Json

Namespace Reportes
Public Class ApiReportes

    ''' <summary>
    ''' Obtiene las categorías con sus reportes.
    ''' </summary>
    Public Shared Function GetCategoriasConReportes() As List(Of CategoriaReporteDto)

        Dim oRespuesta As ApiResponse = Api.ApiPOST("/Reportes/GetApiReportes.asmx/GetCategoriasConReportes", "{}", Nothing, False)
        ' A missing ObjetoRes is treated like a failure, so callers get Nothing rather than an
        ' empty list.
        If IsNothing(oRespuesta) OrElse Not oRespuesta.Resultado = ApiEstado.OK OrElse IsNothing(oRespuesta.ObjetoRes) Then
            Return Nothing
        End If
        Return JsonConvert.DeserializeObject(Of List(Of CategoriaReporteDto))(oRespuesta.ObjetoRes.ToString())
    End Function

    ''' <summary>
    ''' Ejecuta un stored procedure y retorna los datos como DataTable.
    ''' </summary>
    Public Shared Function EjecutarSp(request As ExecuteReportRequest) As ExecuteReportResult

        If IsNothing(request) Then Return Nothing

        ' The payload fields mirror the request; maxRows carries the default of 1000 unless the
        ' caller sets it.
        Dim obj = New With {
            .schema = request.SchemaName,
            .procedure = request.ProcedureName,
            .parameters = request.Parameters,
            .maxRows = request.MaxRows
        }

        Dim oRespuesta As ApiResponse = Api.ApiPOST("/Reportes/SetApiReportes.asmx/ExcuteAsync", obj, Nothing, False)
        If IsNothing(oRespuesta) OrElse Not oRespuesta.Resultado = ApiEstado.OK Then
            Return Nothing
        End If

        Dim objSalida As New ExecuteReportResult

        'Datos
        If Not IsNothing(oRespuesta.ObjetoRes) Then
            ' ObjetoRes carries the result rows; when it is absent, Data stays Nothing even though
            ' the call succeeded.
            objSalida.Data = JsonConvert.DeserializeObject(Of Data.DataTable)(oRespuesta.ObjetoRes.ToString())
        End If

        'Parámetros de salida
        If Not IsNothing(oRespuesta.ObjetoValidacion) Then
            ' When ObjetoValidacion is absent, OutputParameters keeps the empty dictionary that
            ' ExecuteReportResult creates.
            objSalida.OutputParameters = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(oRespuesta.ObjetoValidacion.ToString())
        End If

        Return objSalida
    End Function

End Class
End Namespace
