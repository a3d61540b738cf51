Imports Newtonsoft.Json

''' <summary>
''' Classification search filters. Each one left as Nothing is omitted from the JSON.
''' </summary>
Public Class ClasificacionConsultaRequest
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property TextoBusqueda As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Estado As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property GrupoClasificacionId As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property IncluirSubgrupos As Boolean?
End Class

''' <summary>
''' Save request for a group; without Id it creates one.
''' </summary>
Public Class GrupoClasificacionGuardarRequest
    Inherits CambioRequestBase
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Id As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Codigo As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Nombre As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Descripcion As String
End Class

''' <summary>
''' Save request for a subgroup; GrupoClasificacionId is its parent group.
''' </summary>
Public Class SubgrupoClasificacionGuardarRequest
    Inherits GrupoClasificacionGuardarRequest
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property GrupoClasificacionId As String
End Class

''' <summary>
''' Activates or inactivates a group or subgroup. TipoClasificacion: GRUPO or SUBGRUPO.
''' </summary>
Public Class ClasificacionCambiarEstadoRequest
    Inherits CambioRequestBase
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property TipoClasificacion As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Id As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Activo As Boolean?
End Class

''' <summary>
''' Asks the server whether an action (INACTIVAR, CAMBIAR_GRUPO_PADRE) may go on; the answer carries
''' PuedeContinuar and Mensajes.
''' </summary>
Public Class ClasificacionValidarUsoRequest
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property TipoClasificacion As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Id As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Accion As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property NuevoGrupoClasificacionId As String
End Class
