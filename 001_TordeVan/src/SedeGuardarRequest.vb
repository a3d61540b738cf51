' Save request carrying an Id, Codigo, Nombre, Descripcion, a MunicipioId reference, an address
' and three further codes, on top of CambioRequestBase. Every property is a String that Json.NET
' omits when it is Nothing, so a partly filled request serializes only the fields that were
' assigned. An empty string still counts as set and is written.
Imports Newtonsoft.Json

Public Class SedeGuardarRequest
    Inherits CambioRequestBase
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Id As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Codigo As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Nombre As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Descripcion As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property MunicipioId As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Direccion As String

    ''' <summary>
    ''' CodigoGA and the two CodigoExterno values are free-form strings; nothing here checks their
    ''' format or length.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property CodigoGA As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property CodigoExterno1 As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property CodigoExterno2 As String

End Class
