' Adds view-only data to the base storage record: a responsible person's name, chip items, a
' status label and a tooltip. Every member is JsonIgnore, so none of it reaches the service.
Imports TordeVan
Imports Newtonsoft.Json

Public Class UnidadOperativaAlmacenAdapter
    Inherits UnidadOperativaAlmacen

    ''' <summary>
    ''' Settable rather than derived, so calling code must fill it in after loading.
    ''' </summary>
    <JsonIgnore>
    Public Property ResponsableNombre As String

    <JsonIgnore>
    Public Property ComportamientosVisuales As List(Of UnidadOperativaComportamientoChip)

    <JsonIgnore>
    Public ReadOnly Property NombreEstado As String
        Get
            Return If(Activo, "Activo", "Inactivo")
        End Get
    End Property

    <JsonIgnore>
    Public ReadOnly Property ComportamientosTooltip As String
        Get
            ' A null Comportamientos list is treated as empty, so the tooltip falls back to the
            ' placeholder text.
            Dim lista As List(Of UnidadOperativaComportamientoAlmacen) = Comportamientos
            If lista Is Nothing Then
                lista = New List(Of UnidadOperativaComportamientoAlmacen)
            End If
            Dim nombres As List(Of String) = lista.
                Where(Function(x) x.ActivoCatalogo AndAlso x.ActivoAsociacion).
                Select(Function(x) x.Nombre).
                Where(Function(x) Not String.IsNullOrWhiteSpace(x)).
                ToList()
            If Not nombres.Any Then
                Return "Sin comportamientos vigentes."
            End If
            Return String.Join(Environment.NewLine, nombres)
        End Get
    End Property

End Class
