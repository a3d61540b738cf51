' Collects the text fields for storing one record; a property left as Nothing is not written to
' JSON, and a JSON null leaves that property unset on reading.
Imports Newtonsoft.Json

Public Class TipoMovimientoGuardarRequest

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Id As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Codigo As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Nombre As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Descripcion As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Motivo As String

End Class
