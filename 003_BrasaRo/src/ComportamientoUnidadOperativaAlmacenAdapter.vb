' Adds read-only display text to the base storage record. The JsonIgnore attribute keeps this text
' out of the serialized JSON. For example, Codigo "A1" and Nombre "Caja" give "A1 - Caja".
Imports TordeVan
Imports Newtonsoft.Json

Public Class ComportamientoUnidadOperativaAlmacenAdapter
    Inherits ComportamientoUnidadOperativaAlmacen

    <JsonIgnore>
    Public ReadOnly Property CodigoNombre As String
        Get
            Return $"{Codigo} - {Nombre}"
        End Get
    End Property

    <JsonIgnore>
    Public ReadOnly Property NombreEstado As String
        Get
            ' Maps the Activo flag to a status label.
            Return If(Activo, "Activo", "Inactivo")
        End Get
    End Property

    <JsonIgnore>
    Public ReadOnly Property OrigenRegistro As String
        Get
            ' Maps EsSistema to the record's origin label, either "Sistema" or "Usuario".
            Return If(EsSistema, "Sistema", "Usuario")
        End Get
    End Property

End Class
