' Holds optional string filters; Newtonsoft.Json omits any property left as Nothing, so a caller
' sets only the criteria it wants and the rest never appear as JSON nulls.
Imports Newtonsoft.Json

Public Class SubtipoMovimientoConsultaRequest

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Id As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property TipoMovimientoId As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property TextoBusqueda As String

    ''' <summary>
    ''' Estado is text here, not a Boolean like Activo in the state-change requests.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Estado As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Codigo As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Nombre As String

End Class
