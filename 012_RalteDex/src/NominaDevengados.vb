''' <summary>
''' Holds a payroll settlement's accrued amounts as separate decimal fields per category, plus a
''' list of custom accrual concepts; Total is a plain property with no calculation here, so callers
''' must keep it consistent.
''' </summary>
Public Class NominaDevengados

    Public Property AuxilioTransporte As Decimal

    Public Property HorasExtras As Decimal

    Public Property Cesantias As Decimal

    Public Property CesantiasIntereses As Decimal

    Public Property Prima As Decimal

    Public Property Bonificaciones As Decimal

    Public Property BonificacionesNS As Decimal

    Public Property Incapacidades As Decimal

    Public Property Vacaciones As Decimal

    Public Property Licencias As Decimal

    ''' <summary>
    ''' Conceptos personalizados de tipo Devengado asociados a la liquidación.
    ''' </summary>
    Public Property ConceptosPersonalizados As List(Of NominaConceptoPersonalizadoValor)

    Public Property Total As Decimal

End Class
