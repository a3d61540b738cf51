' Request object with no logic: several reference ids, text and state values, and an option flag,
' each one left out of Json.NET output when Nothing. The property types differ: most ids are
' strings, but the responsible person is a Long? and the inventory code a Short?.
Imports Newtonsoft.Json

Public Class UnidadOperativaConsultaRequest
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Id As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property ZonaId As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property SedeId As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property TipoUnidadOperativaId As String

    ''' <summary>
    ''' Long? lets this numeric id be absent rather than default to 0, which would otherwise always
    ''' be serialized.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property ResponsableId As Long?

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property ComportamientoUnidadOperativaId As String

    ''' <summary>
    ''' Short? limits the value to -32768 through 32767; a larger number fails when the JSON is
    ''' deserialized into this type.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property CodigoBodegaInventario As Short?

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property TextoBusqueda As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Estado As String

    ''' <summary>
    ''' Three states: True, False, or Nothing, which leaves the key out of the payload.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property IncluirHistoricoComportamientos As Boolean?
End Class
