' Gathers the fields for storing one record under a TipoMovimientoId; each property set to Nothing
' is left out of the serialized JSON, and JSON nulls are skipped when reading it back.
Imports Newtonsoft.Json

Public Class SubtipoMovimientoGuardarRequest

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Id As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property TipoMovimientoId As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Codigo As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Nombre As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Descripcion As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Motivo As String

End Class
