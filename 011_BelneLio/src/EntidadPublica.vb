''' <summary>
''' Holds a public entity's id, tax number, code, name and whether it is current.
''' </summary>
Public Class EntidadPublica
    Public Property Id As Int32
    Public Property Nit As Int64
    Public Property CodigoEntidad As String
    Public Property NombreEntidad As String
    Public Property Vigente As Boolean
End Class
