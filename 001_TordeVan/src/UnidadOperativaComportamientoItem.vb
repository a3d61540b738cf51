' Pairs a ComportamientoUnidadOperativaId with an optional Activo flag; Json.NET omits either one
' when it is Nothing.
Imports Newtonsoft.Json

Public Class UnidadOperativaComportamientoItem
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property ComportamientoUnidadOperativaId As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Activo As Boolean?
End Class
