Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' Petición para crear o modificar un consecutivo desde el formulario del frontend.
''' </summary>
''' <remarks>Soporta actualización explícita por null para permitir borrado lógico de campos opcionales.</remarks>
Public Class ConsecutivoGuardarFrontendRequest
    Inherits ConsecutivoGuardarRequest

    ''' <summary>
    ''' Diccionario de campos explícitos del JSON original, utilizado para distinguir propiedad ausente de null.
    ''' </summary>
    <JsonExtensionData> _
    Public Property CamposExplicitos As IDictionary(Of String, JToken) = New Dictionary(Of String, JToken)()

    ''' <summary>
    ''' Marca un campo como explícitamente enviado con valor null.
    ''' </summary>
    ''' <param name="nombre">Nombre del campo que se desea enviar como null.</param>
    Public Sub LimpiarCampo(nombre As String)
        ' Base properties drop nulls when serialized. An entry in the extension data is
        ' written as an explicit JSON null, so the server can tell "clear this field" apart
        ' from "not sent". This replaces any earlier entry with the same name.
        CamposExplicitos(nombre) = JValue.CreateNull()
    End Sub

End Class
