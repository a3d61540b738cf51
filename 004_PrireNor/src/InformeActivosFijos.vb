''' <summary>
''' Flat report row with no logic of its own. Clase, TipoActivo, GrupoCon, UbActual and responsable
''' each carry a numeric code beside a matching name property. The five Decimal amounts are
''' independent setters: nothing here derives VrLibros from VrHistorico, Devaluacion, Deterioro or
''' Valorizacion.
''' </summary>
Public Class InformeActivosFijos

    Public Property Clase As Integer
    Public Property NombreClase As String
    Public Property TipoActivo As Integer
    Public Property NombreTipo As String
    Public Property GrupoCon As Integer
    Public Property NombreGrupo As String
    Public Property CodACT As String
    Public Property NumPlaca As String
    Public Property Nombre As String
    Public Property NumSerie As String
    Public Property Referencia As String
    Public Property Oficina As Integer
    Public Property UbActual As Integer
    Public Property NombreUbicacion As String
    Public Property responsable As Integer
    Public Property NombreResponsable As String
    Public Property FormaPierdeValor As String
    Public Property VrHistorico As Decimal
    Public Property Devaluacion As Decimal
    Public Property Deterioro As Decimal
    Public Property Valorizacion As Decimal
    Public Property VrLibros As Decimal

End Class
