''' <summary>
''' Carries the fields for creating a flow step: name, order, start and end flags, resource id,
''' owning definition id and next step id.
''' </summary>
Public Class PasoFlujoCrear
    Public Property Id As String
    Public Property NombrePaso As String
    Public Property OrdenPaso As Integer
    Public Property EsInicio As Boolean
    Public Property EsFinal As Boolean
    Public Property IdRecursoPeldenix As String
    Public Property IdDefinicionFlujo As String
    Public Property IdProximoPaso As String
End Class
