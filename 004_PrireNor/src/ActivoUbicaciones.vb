''' <summary>
''' Two data classes form a parent-child shape: each ActivoUbicaciones creates its own empty
''' UbicacionesEspecificas list, so adding children works without setup, while
''' ActivoUbicacionEspecifica stores principal and specific codes with no cross-checking.
''' </summary>
Public Class ActivoUbicaciones
    Public Property Sucursal As Byte
    Public Property CodUbicacion As Int16
    Public Property NomUbPrin As String
    Public Property UbicacionesEspecificas As List(Of ActivoUbicacionEspecifica) = New List(Of ActivoUbicacionEspecifica)
End Class

Public Class ActivoUbicacionEspecifica
    Public Property Ubicacion As Int16
    Public Property Ub_Principal As Int16
    Public Property Ub_Especifica As Int16
    Public Property NomUbEsp As String
    Public Property EsAlmacen As Boolean
End Class
