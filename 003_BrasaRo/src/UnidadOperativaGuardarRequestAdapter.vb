' Save request where fields marked through LimpiarCampo are serialized as explicit JSON nulls.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports TordeVan

Public Class UnidadOperativaGuardarRequestAdapter
    Inherits UnidadOperativaGuardarRequest

    <JsonExtensionData>
    Public Property CamposExplicitos As IDictionary(Of String, JToken) = New Dictionary(Of String, JToken)()

    Public Sub LimpiarCampo(nombre As String)
        ' Repeated calls with the same name keep a single entry.
        CamposExplicitos(nombre) = JValue.CreateNull()
    End Sub

End Class
