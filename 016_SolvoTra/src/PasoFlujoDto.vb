''' <summary>
''' Describes one flow step: its order, start and final flags, linked Peldenix resource, next step,
''' owning flow and state. It also nests permission and action lists, which are not initialized here
''' and stay Nothing until a caller assigns them.
''' </summary>
Public Class PasoFlujoDto
    Public Property Id As String
    Public Property NombrePaso As String
    Public Property OrdenPaso As Integer
    Public Property EsInicio As Boolean
    Public Property EsFinal As Boolean

    Public Property IdRecursoPeldenix As String
    Public Property CodigoRecursoPeldenix As String
    Public Property NombreRecursoPeldenix As String

    Public Property IdDefinicionFlujo As String
    Public Property IdProximoPaso As String

    ' Nuevas propiedades
    Public Property NombreFlujo As String
    Public Property IdEstado As String
    Public Property NombreEstado As String

    ' Nuevas propiedades para permisos y acciones
    Public Property PermisosPasoFlujo As List(Of PermisoPasoFlujoDto)
    Public Property AccionesPasoFlujo As List(Of AccionPasoFlujoDto)
End Class
