''' <summary>
''' One employee's settlement for a period, with the period bounds, worked days, contract flags and
''' tax-authority status.
''' </summary>
Public Class NominaLiquidacion
    '[Id] [int] IDENTITY(1,1) NOT NULL,
    '[Empleado] [bigint] NOT NULL,
    '[FechaIngreso] [datetime] NOT NULL,
    '[FechaRetiro] [datetime] NOT NULL,
    '[FechaGenerado] [datetime] NOT NULL,
    '[Liquidada] [bit] NOT NULL,

    '[FechaDesdeLaboro] [date] NULL,
    '[FechaHastaLaboro] [date] NULL,
    '[DiasLaborados] [int] NULL,

    '[PeriodoAño] [int] NULL,
    '[PeriodoMes] [int] NULL,
    '[PeriodoIntervalo] [int] NULL,
    '[PeriodoFechaDesde] [datetime] NOT NULL,
    '[PeriodoFechaHasta] [datetime] NOT NULL,

    Public Property Id() As Integer
    Public Property Periodo() As Integer
    Public Property Empleado() As Int64
    Public Property FechaIngreso() As Date
    Public Property FechaRetiro() As Date
    Public Property FechaGenerado() As Date
    Public Property Liquidada() As Boolean

    ''' <summary>
    ''' Nullable like their NULL columns above, while the period bounds always hold a date.
    ''' </summary>
    Public Property FechaDesdeLaboro() As Nullable(Of Date)
    Public Property FechaHastaLaboro() As Nullable(Of Date)
    ''' <summary>
    ''' These are plain integers although their columns allow NULL, so a NULL has to become a number
    ''' when loading.
    ''' </summary>
    Public Property DiasLaborados() As Integer

    Public Property PeriodoAño() As Integer
    Public Property PeriodoMes() As Integer
    Public Property PeriodoIntervalo() As Integer
    Public Property PeriodoFechaDesde() As Date
    Public Property PeriodoFechaHasta() As Date
    Public Property CuneDian() As String
    ''' <summary>
    ''' The tax-authority identifier and status are kept as plain strings.
    ''' </summary>
    Public Property EstadoDian() As String

    Public Property Documento As Integer
    ''' <summary>
    ''' Documento holds the number. This object stays Nothing until it is assigned.
    ''' </summary>
    Public Property ObjetoDocumento() As ElreNor.Documento

    Public Property DiasLaboraPeriodo As Integer
    Public Property FechaEnvioNomina() As Nullable(Of Date)
    Public Property ContratoPropio() As Boolean
    Public Property TipoTrabajador() As String
    Public Property TipoTermino() As String
    ''' <summary>
    ''' Nullable, so "no assigned value" stays distinct from zero.
    ''' </summary>
    Public Property ValorAsignado() As Nullable(Of Decimal)
    Public Property AuxilioTransporte() As Boolean
    Public Property CuentaAuxilioTransporte() As String
    Public Property DiasAuxTransporte As Integer
    Public Property SalarioIntegral() As Boolean
    Public Property AltoRiesgoPensio() As Boolean
    Public Property FondoSolidaridad() As Boolean
    Public Property EsPensionado() As Boolean

    Public Property RiesgoTipo() As String
    Public Property EsRetirado() As Boolean
    ReadOnly Property PeriodoFechaDesdeTexto As String
        Get
            ' The text follows the current thread culture, so it changes with the server's
            ' regional settings.
            Return PeriodoFechaDesde.ToLongDateString
        End Get
    End Property

    ReadOnly Property PeriodoFechaHastaTexto As String
        Get
            Return PeriodoFechaHasta.ToLongDateString
        End Get
    End Property

    ReadOnly Property LiquidadoLetras() As String
        Get
            If (Liquidada) Then
                ' Yes or no text for display.
                Return "SI"
            Else
                Return "NO"
            End If
        End Get

    End Property

End Class
