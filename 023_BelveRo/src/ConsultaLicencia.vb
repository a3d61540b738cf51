''' <summary>
''' Holds one license record: its identifiers, state, plan limits, holder data and feature and
''' module lists. Dates are kept as plain strings, so nothing is parsed or checked on assignment.
''' </summary>
Public Class ConsultaLicencia
    Public Property IdLicencia As Integer
    Public Property Cliente As Integer
    Public Property Codigo As String
    Public Property FechaRegistro As String
    Public Property Guid As String
    Public Property Estado As String
    Public Property Periodo As Integer

    Public Property FechaInicio As String
    Public Property FechaFin As String
    Public Property ValorTotalPlan As Double

    Public Property NombrePlan As String
    Public Property CantidadEmpresas As Integer
    Public Property CantidadDocsElectronicos As Integer
    Public Property IngresosEmpresaMes As Decimal
    Public Property CantidadUsuarios As Integer

    Public Property Periodico As Boolean
    Public Property PeriodicoIntervalo As String
    Public Property Documento As String
    Public Property Nombres As String
    ''' <summary>
    ''' Unlike the lists in ConfiguracionElectronica, these two have no initializer and stay Nothing
    ''' unless assigned.
    ''' </summary>
    Public Property Caracteristicas As List(Of PlanConfiguracion)
    Public Property Modulos As List(Of Modulo)

End Class
