''' <summary>
''' Grupo del catálogo de clasificación, con sus subgrupos.
''' </summary>
Public Class GrupoClasificacion
    Public Property Id As String
    Public Property Codigo As String
    Public Property Nombre As String
    Public Property Descripcion As String
    Public Property Activo As Boolean
    Public Property Subgrupos As List(Of SubgrupoClasificacion)

    Public ReadOnly Property NombreEstado As String
        Get
            Return If(Activo, "Activo", "Inactivo")
        End Get
    End Property

    ''' <summary>
    ''' Counted from Subgrupos; a group whose list is Nothing shows 0.
    ''' </summary>
    Public ReadOnly Property CantidadSubgrupos As Integer
        Get
            Return If(Subgrupos Is Nothing, 0, Subgrupos.Count)
        End Get
    End Property
End Class

''' <summary>
''' Subgrupo del catálogo de clasificación.
''' </summary>
Public Class SubgrupoClasificacion
    Public Property Id As String
    Public Property Codigo As String
    Public Property Nombre As String
    Public Property Descripcion As String
    Public Property Activo As Boolean

    Public ReadOnly Property NombreEstado As String
        Get
            Return If(Activo, "Activo", "Inactivo")
        End Get
    End Property
End Class
