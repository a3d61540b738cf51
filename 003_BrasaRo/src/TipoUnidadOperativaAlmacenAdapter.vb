' Adds read-only, display-only text to the base type record for showing in lists or grids. The
' JsonIgnore attribute keeps each property out of serialized JSON. Each property formats a base
' value into text, such as the Id as a string, a code-name pair, or a Sí/No label.
Imports TordeVan
Imports Newtonsoft.Json

Public Class TipoUnidadOperativaAlmacenAdapter
    Inherits TipoUnidadOperativaAlmacen

    <JsonIgnore>
    Public ReadOnly Property IdVisual As String
        Get
            Return Id.ToString
        End Get
    End Property

    <JsonIgnore>
    Public ReadOnly Property CodigoNombre As String
        Get
            Return $"{Codigo} - {Nombre}"
        End Get
    End Property

    <JsonIgnore>
    Public ReadOnly Property PermiteResponsableExternoTexto As String
        Get
            ' Turns the boolean flag into a yes or no label, because a bare boolean is not fit to
            ' show.
            Return If(PermiteResponsableExterno, "Sí", "No")
        End Get
    End Property

    <JsonIgnore>
    Public ReadOnly Property NombreEstado As String
        Get
            Return If(Activo, "Activo", "Inactivo")
        End Get
    End Property

    <JsonIgnore>
    Public ReadOnly Property OrigenRegistro As String
        Get
            Return If(EsSistema, "Sistema", "Usuario")
        End Get
    End Property

End Class
