Imports Newtonsoft.Json

''' <summary>
''' Base of the save and change-state requests. Motivo is the reason the server logs with the change;
''' left as Nothing it is omitted from the JSON.
''' </summary>
Public MustInherit Class CambioRequestBase

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Motivo As String

End Class
