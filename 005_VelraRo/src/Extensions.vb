''' <summary>
''' String-to-number helpers that never throw: each parses with TryParse and falls back to zero. A
''' further helper turns a DataTable into compact JSON.
''' </summary>
Public Module Extensions
    <Runtime.CompilerServices.Extension>
    Public Function ToByte(valor As String) As Byte
        ' TryParse sets v to 0 whenever parsing fails, including for Nothing, so "12a" and "300"
        ' (above Byte's 255) both give 0.
        Dim v As Byte = 0
        Byte.TryParse(valor, v)
        Return v
    End Function
    <Runtime.CompilerServices.Extension>
    Public Function ToShort(valor As String) As Int16
        Dim v As Int16 = 0
        Int16.TryParse(valor, v)
        Return v
    End Function
    <Runtime.CompilerServices.Extension>
    Public Function ToInteger(valor As String) As Int32
        Dim v As Int32 = 0
        Int32.TryParse(valor, v)
        Return v
    End Function
    <Runtime.CompilerServices.Extension>
    Public Function ToLong(valor As String) As Int64
        Dim v As Int64 = 0
        Int64.TryParse(valor, v)
        Return v
    End Function
    ''' <summary>
    ''' It carries no Extension attribute, so it is called as ToDecimal(texto). Decimal and group
    ''' separators follow the current culture.
    ''' </summary>
    Public Function ToDecimal(valor As String) As Decimal
        Dim v As Decimal = 0
        Decimal.TryParse(valor, v)
        Return v
    End Function

    Public Function ToJson(tabla As System.Data.DataTable) As String
        ' A missing table gives the same "[]" as an empty one, so callers always receive a JSON
        ' array.
        If tabla Is Nothing Then
            Return "[]"
        End If
        ' Each row becomes one JSON object keyed by column name, written on a single line. Null
        ' and DBNull cells are left out of their row's object rather than written as null.
        Dim jsonString As String = Newtonsoft.Json.JsonConvert.SerializeObject(tabla, Newtonsoft.Json.Formatting.None,
                                                                               New Newtonsoft.Json.JsonSerializerSettings With {
                                                                               .NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore
                                                                               }).ToString()

        Return jsonString
    End Function
End Module
