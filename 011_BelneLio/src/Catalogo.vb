''' <summary>
''' Holds one catalog entry identified by table number and code. TextoEstado shows "Vigente" only
''' when Estado is exactly "V", otherwise "Inactivo". Id joins both keys, so table 3 with code "A1"
''' gives "3-A1".
''' </summary>
Public Class Catalogo
    Public Property Tabla As Short

    Public Property Codigo As String

    Public Property Valor As String

    Public Property Estado As String

    Public Property NombreTabla As String

    Public Property Seleccionar As Boolean

    Public ReadOnly Property TextoEstado As String
        Get
            Return If(Estado = "V", "Vigente", "Inactivo")
        End Get
    End Property

    Public ReadOnly Property Id As String
        Get
            Return String.Format("{0}-{1}", Tabla, Codigo)
        End Get
    End Property

End Class
