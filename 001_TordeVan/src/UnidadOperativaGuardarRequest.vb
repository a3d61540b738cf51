' Gathers the data for storing one record, on top of whatever CambioRequestBase declares; every
' property here ignores nulls, so Newtonsoft.Json writes only the values set and leaves unset any
' property whose JSON value is null.
Imports Newtonsoft.Json

Public Class UnidadOperativaGuardarRequest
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
    Public Property ZonaId As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property TipoUnidadOperativaId As String

    ''' <summary>
    ''' The numeric fields are Nullable so that Nothing means not sent, while a real zero is still
    ''' written.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property ResponsableId As Nullable(Of Long)

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Oficina As Nullable(Of Integer)

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property CentroCosto As Nullable(Of Integer)

    ''' <summary>
    ''' Decimal keeps the coordinates exact rather than binary floating point; Nothing omits them.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Latitud As Nullable(Of Decimal)

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Longitud As Nullable(Of Decimal)

    ''' <summary>
    ''' The codes stay strings, so values are sent exactly as given.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property CodigoGA As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property CodigoExterno1 As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property CodigoExterno2 As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Prefijo As String

    ''' <summary>
    ''' A Nothing list is omitted entirely, whereas an empty list is written as an empty JSON array.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Comportamientos As List(Of UnidadOperativaComportamientoItem)

End Class
