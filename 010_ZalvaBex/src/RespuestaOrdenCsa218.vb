' Holds an order API response and interprets it. Success comes from a SUCCESS code or a true
' status. Error text is gathered from the errors list and the loosely typed error field.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class RespuestaOrdenCsa218
    Public Property status As Boolean?
    Public Property message As String
    Public Property code As String
    Public Property data As Object
    Public Property errors As List(Of String) = New List(Of String)
    Public Property [error] As Object


    ''' <summary>
    ''' A SUCCESS code counts as success even when status is false; without it, a missing status
    ''' means failure.
    ''' </summary>
    Public Function EsExitosa() As Boolean
        If code IsNot Nothing AndAlso code = "SUCCESS" Then
            Return True
        ElseIf status.HasValue AndAlso status.Value Then
            Return True
        End If
        Return False
    End Function


    Public Function DetalleErrores() As String
        Dim listaErrores As New List(Of String)

        If errors IsNot Nothing Then
            listaErrores.AddRange(errors)
        End If


        ' The error field may deserialize as a string or a JArray; any other shape, such as a
        ' JObject, is ignored.
        If [error] IsNot Nothing Then
            If TypeOf [error] Is String Then
                listaErrores.Add([error].ToString())
            ElseIf TypeOf [error] Is JArray Then
                For Each errorItem In CType([error], JArray)
                    listaErrores.Add(errorItem.ToString())
                Next
            End If
        End If

        If listaErrores.Count = 0 Then
            Return String.Empty
        End If

        Return String.Join(" - ", listaErrores)
    End Function
End Class
