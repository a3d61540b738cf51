' Data models for the Almacen entities, serialized with Newtonsoft.Json. Members marked
' JsonIgnore, such as IdVisual, MunicipioNombre and CantidadZonas, are left out of JSON in both
' directions, so other code must fill them after loading. Getter-only properties without
' JsonIgnore are written on output and skipped on input because they have no setter. The
' ConsultaData classes pair a list of items with a total count and a state filter. The Frontend
' request classes keep unmatched JSON fields and can force a field to be sent as null.
Imports System
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class SedeAlmacen
    Public Property Id As Guid
    ''' <summary>
    ''' Formats Id with the default Guid format each time it is read, so it always matches Id.
    ''' </summary>
    <JsonIgnore> Public ReadOnly Property IdVisual As String
        Get
            Return Id.ToString()
        End Get
    End Property
    Public Property Codigo As String
    Public Property Nombre As String
    Public Property Descripcion As String
    Public Property MunicipioId As String
    Public Property Direccion As String
    Public Property CodigoGA As String
    Public Property CodigoExterno1 As String
    Public Property CodigoExterno2 As String
    Public Property Activo As Boolean
    Public Property UsuarioCrea As String
    Public Property FechaCrea As Date
    Public Property ModificadoPor As String
    Public Property FechaCambio As Nullable(Of Date)

    ''' <summary>
    ''' These are never read from or written to JSON, so they stay Nothing until code sets them
    ''' after deserialization.
    ''' </summary>
    <JsonIgnore> Public Property MunicipioNombre As String
    <JsonIgnore> Public Property CantidadZonas As Nullable(Of Integer)
    <JsonIgnore>
    Public ReadOnly Property NombreDireccion As String
        Get
            ' Returns whichever part is present, or both joined by a middle dot. Nombre "A" with a
            ' blank Direccion gives "A". A blank Nombre with Direccion "B" gives "B". Both present
            ' give "A · B".
            If String.IsNullOrWhiteSpace(Direccion) Then
                Return Nombre
            End If

            If String.IsNullOrWhiteSpace(Nombre) Then
                Return Direccion
            End If

            Return $"{Nombre} · {Direccion}"
        End Get
    End Property

    ''' <summary>
    ''' It has no JsonIgnore, so the text is serialized alongside Activo.
    ''' </summary>
    Public ReadOnly Property NombreEstado As String
        Get
            If Activo = False Then
                Return "Inactivo"
            End If

            Return "Activo"
        End Get
    End Property

    Public ReadOnly Property CodigoNombre As String
        Get
            ' Interpolation renders a Nothing Codigo as empty, which gives " - Nombre".
            Return $"{Codigo} - {Nombre}"
        End Get
    End Property

End Class

''' <summary>
''' Adds an extension-data dictionary to the inherited save request so the sender can write extra
''' fields or explicit nulls.
''' </summary>
Public Class SedeGuardarFrontendRequest
    Inherits SedeGuardarRequest

    ''' <summary>
    ''' On deserialization, JSON properties that match no member land here. On serialization, every
    ''' entry is written as a top-level property.
    ''' </summary>
    <JsonExtensionData>
    Public Property CamposExplicitos As IDictionary(Of String, JToken) = New Dictionary(Of String, JToken)()

    Public Sub LimpiarCampo(ByVal nombre As String)
        ' Adding or overwriting the entry makes the output carry "nombre": null. With the default
        ' Dictionary, a Nothing name throws, and a repeated name just replaces the earlier value.
        CamposExplicitos(nombre) = JValue.CreateNull()
    End Sub
End Class

''' <summary>
''' A result holder: TotalRegistros and EstadoFiltro travel with the list but are not computed here.
''' </summary>
Public Class ZonaAlmacenConsultaData
    Public Property TotalRegistros As Integer
    Public Property EstadoFiltro As String
    Public Property Items As List(Of ZonaAlmacen)
End Class

Public Class ZonaAlmacen
    Public Property Id As Guid
    <JsonIgnore> Public ReadOnly Property IdVisual As String
        Get
            Return Id.ToString()
        End Get
    End Property
    Public Property SedeId As Guid
    Public Property SedeCodigo As String
    Public Property SedeNombre As String
    Public Property Codigo As String
    Public Property Nombre As String
    Public Property Descripcion As String
    Public Property CodigoGA As String
    Public Property CodigoExterno1 As String
    Public Property CodigoExterno2 As String
    Public Property Activo As Boolean
    Public Property UsuarioCrea As String
    Public Property FechaCrea As Date
    Public Property ModificadoPor As String
    Public Property FechaCambio As Nullable(Of Date)
    Public ReadOnly Property NombreEstado As String
        Get
            If Activo = False Then
                Return "Inactivo"
            End If

            Return "Activo"
        End Get
    End Property
End Class

''' <summary>
''' Mirrors SedeGuardarFrontendRequest for zones, with the same extension-data and null-clearing
''' behavior.
''' </summary>
Public Class ZonaGuardarFrontendRequest
    Inherits ZonaGuardarRequest

    <JsonExtensionData>
    Public Property CamposExplicitos As IDictionary(Of String, JToken) = New Dictionary(Of String, JToken)()

    Public Sub LimpiarCampo(ByVal nombre As String)
        CamposExplicitos(nombre) = JValue.CreateNull()
    End Sub
End Class

Public Class TipoMovimientoAlmacen
    Public Property Id As String
    Public Property Codigo As String
    Public Property Nombre As String
    Public Property Descripcion As String
    Public Property Activo As Boolean
    ''' <summary>
    ''' Starts at 0, so the text shows "0" until a count is assigned.
    ''' </summary>
    Public Property CantidadSubtipos As Integer = 0
    Public ReadOnly Property CantidadSubtiposTexto As String
        Get
            ' A negative count renders as empty text. For example, -1 gives "" and 3 gives "3".
            Return If(CantidadSubtipos < 0, "", CantidadSubtipos.ToString())
        End Get
    End Property
    Public Property CantidadConsecutivos As Integer = 0
    Public ReadOnly Property CantidadConsecutivosTexto As String
        Get
            ' Uses the same rule as CantidadSubtiposTexto: a negative value shows as empty.
            Return If(CantidadConsecutivos < 0, "", CantidadConsecutivos.ToString())
        End Get
    End Property

    Public ReadOnly Property NombreEstado As String
        Get
            Return If(Activo, "Activo", "Inactivo")
        End Get
    End Property

    Public ReadOnly Property CodigoNombre As String
        Get
            Return $"{Codigo} - {Nombre}"
        End Get
    End Property
End Class

Public Class SubtipoMovimientoAlmacen
    Public Property Id As String
    Public Property TipoMovimientoId As String
    Public Property TipoMovimientoCodigo As String
    Public Property TipoMovimientoNombre As String
    Public Property Codigo As String
    Public Property Nombre As String
    Public Property Descripcion As String
    Public Property Activo As Boolean

    Public ReadOnly Property NombreEstado As String
        Get
            ' Uses the same Activo-to-text mapping as the other entities, and it is serialized
            ' because it has no JsonIgnore.
            Return If(Activo, "Activo", "Inactivo")
        End Get
    End Property

    Public ReadOnly Property CodigoNombre As String
        Get
            Return $"{Codigo} - {Nombre}"
        End Get
    End Property
End Class

''' <summary>
''' Has the same shape as ZonaAlmacenConsultaData, holding TipoUnidadOperativaAlmacen items.
''' </summary>
Public Class TipoUnidadOperativaAlmacenConsultaData
    Public Property TotalRegistros As Integer
    Public Property EstadoFiltro As String
    Public Property Items As List(Of TipoUnidadOperativaAlmacen)
End Class

Public Class TipoUnidadOperativaAlmacen
    Public Property Id As Guid
    Public Property Codigo As String
    Public Property Nombre As String
    Public Property Descripcion As String
    Public Property PermiteResponsableExterno As Boolean
    Public Property EsSistema As Boolean
    Public Property Activo As Boolean
    Public Property UsuarioCrea As String
    Public Property FechaCrea As Date
    Public Property ModificadoPor As String
    Public Property FechaCambio As Nullable(Of Date)

End Class

''' <summary>
''' Has the same shape again, holding ComportamientoUnidadOperativaAlmacen items.
''' </summary>
Public Class ComportamientoUnidadOperativaAlmacenConsultaData
    Public Property TotalRegistros As Integer
    Public Property EstadoFiltro As String
    Public Property Items As List(Of ComportamientoUnidadOperativaAlmacen)
End Class

Public Class ComportamientoUnidadOperativaAlmacen
    Public Property Id As Guid
    Public Property Codigo As String
    Public Property Nombre As String
    Public Property Descripcion As String
    Public Property EsSistema As Boolean
    Public Property Activo As Boolean
    Public Property UsuarioCrea As String
    Public Property FechaCrea As Date
    Public Property ModificadoPor As String
    Public Property FechaCambio As Nullable(Of Date)

End Class
