''' <summary>
''' Defines three plain data classes with no behaviour: a configuration record, range rows linked to
''' it through a shared CodConfig value, and a summary row per account and range. Nothing here keeps
''' ranges from overlapping or RangoDesde from exceeding RangoHasta.
''' </summary>
Public Class DeterioroConfig
    Public Property CodConfig As Integer
    Public Property CtaCartera As String
    Public Property CtaDeterioro As String
    Public Property CtaGasto As String
    Public Property Descripcion As String
    Public Property Estado As String
    Public Property FechaGen As DateTime
    Public Property UsrGen As String
End Class

Public Class DeterioroRangos
    Public Property Id As Integer
    ''' <summary>
    ''' Links to DeterioroConfig.CodConfig by value only; no object reference is held.
    ''' </summary>
    Public Property CodConfig As Integer
    Public Property RangoDesde As Integer
    Public Property RangoHasta As Integer
    Public Property Porcentaje As Decimal
    Public Property Descripcion As String
End Class

Public Class DeterioroCarteraResumen
    Public Property CtaCartera As String
    Public Property NomCtaCartera As String
    Public Property RangoAntiguedad As String
    Public Property PctDeterioro As Decimal
    Public Property CtaGasto As String
    Public Property CtaDeterioro As String
    Public Property NumDocumentos As Integer
    Public Property TotalCartera As Decimal
    ''' <summary>
    ''' Stored separately from TotalCartera and PctDeterioro; no calculation here keeps them
    ''' consistent.
    ''' </summary>
    Public Property TotalDeterioro As Decimal
End Class
