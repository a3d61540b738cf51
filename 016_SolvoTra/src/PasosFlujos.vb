''' <summary>
''' Models a flow step with its position flags and links, its actions and its permissions; Acciones
''' starts as an empty list, but Permisos starts as Nothing.
''' </summary>
Public Class PasosFlujos
    Public Property Id As String
    Public Property NombrePaso As String
    Public Property OrdenPaso As Integer
    Public Property EsInicio As Boolean
    Public Property EsFinal As Boolean
    Public Property IdRecursoPeldenix As String
    Public Property IdDefinicionFlujo As String
    Public Property IdProximoPaso As String

    Public Property Acciones As New List(Of PasosFlujosAcciones)
    Public Property Permisos As List(Of PasosFlujosPermisos)
    Public Property NombreRecurso As String
End Class
