' Links one UnidadOperativaId to one ComportamientoUnidadOperativaId with an optional Activo flag,
' on top of whatever CambioRequestBase declares; Nothing values are not serialized.
Imports Newtonsoft.Json

Public Class UnidadOperativaComportamientoConfigurarRequest
    Inherits CambioRequestBase

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property UnidadOperativaId As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property ComportamientoUnidadOperativaId As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Activo As Nullable(Of Boolean)

End Class
