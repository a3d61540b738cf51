''' <summary>
''' Carries one budget-execution document line for a detail listing: document, third party,
''' contract, account, source and area, plus debit, credit and stage amounts.
''' </summary>
Public Class EjecucionPresupuestalDetalle

    Public Property IdDocumento As Long

    Public Property NumDocumento As Integer

    Public Property FechaDoc As DateTime

    ''' <summary>
    ''' Has the same Short type as the movement codes that EtapaEjecucionHelper maps to a stage and
    ''' sign.
    ''' </summary>
    Public Property IDSysTipo As Short

    Public Property SituacionFondos As String

    Public Property Tercero As Long

    Public Property NombreTercero As String

    Public Property Detalle As String

    Public Property NumContrato As String

    Public Property CtaPto As String

    Public Property NombreCuenta As String

    Public Property FuentePto As String

    Public Property NombreFuente As String

    Public Property Area As Integer

    Public Property NombreArea As String

    Public Property ValorD As Decimal

    Public Property ValorC As Decimal

    'Valor de la etapa de ejecución que se está consultando
    Public Property Valor As Decimal

    Public Property NombreTipoDoc As String

    Public Property NumeroDocumentoVigencia As String
End Class
