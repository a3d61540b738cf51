Imports Newtonsoft.Json

Public Class JsonResponse
    Public Property ParametroFacturacion As String

    ''' <summary>
    ''' Unwraps a double-encoded reply: the outer JSON carries ParametroFacturacion as a string, and
    ''' that string is parsed again as the JSON of a ConfiguracionElectronica.
    ''' </summary>
    Public Shared Function ParseJson(jsonString As String) As ConfiguracionElectronica
        Dim [single] As JsonResponse = JsonConvert.DeserializeObject(Of JsonResponse)(jsonString)
        ' If the outer document is the literal null, [single] is Nothing and reading
        ' ParametroFacturacion throws before the second parse.
        Dim listaparams As ConfiguracionElectronica = JsonConvert.DeserializeObject(Of ConfiguracionElectronica)([single].ParametroFacturacion)
        Return listaparams
    End Function

End Class

Public Class ConfiguracionElectronica
    Public Property ClienteEmpresa As Integer
    Public Property NumeroEmpresa As Integer
    Public Property EmpresaNombre As String
    Public Property DatosFacturador As String
    Public Property Tipo As Integer
    ''' <summary>
    ''' Starts as an empty list, so it is not Nothing when the JSON omits the key.
    ''' </summary>
    Public Property ParametrosFacturacion As List(Of TiposFacturadoresElectronicos) = New List(Of TiposFacturadoresElectronicos)
End Class

Public Class TiposFacturadoresElectronicos
    Public Property UtilizaFacturador As Boolean
    Public Property NombreFacturador As String
    Public Property NombreMostrarFacturador As String
    Public Property FormularioAsignado As String
    Public Property DataFormularios As String
    Public Property DocumentosAsignados As List(Of String) = New List(Of String)
End Class
