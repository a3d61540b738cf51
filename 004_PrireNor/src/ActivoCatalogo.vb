''' <summary>
''' Holds one fixed-asset record as auto-implemented properties with no logic of its own. It carries
''' identifying and physical details, location, cost center and responsible party as numeric keys,
''' acquisition, service and warranty dates, creation and modification audit fields, and valuation
''' and depreciation inputs. A second group, under the description comment, adds text fields and a
''' validation message. CalculaActivoFijo inherits every property.
''' </summary>
Public Class ActivoCatalogo

    Public Property Tipo As Integer
    Public Property Codigo As String
    Public Property NumeroPlaca As String
    Public Property Nombre As String
    Public Property Descripcion As String
    Public Property Marca As String
    Public Property Modelo As String
    Public Property NumSerie As String
    Public Property Referencia As String
    Public Property Capacidad As String
    Public Property Observaciones As String
    Public Property Centrocosto As Integer
    Public Property UbicacionActual As Integer
    Public Property CondicionFisica As Short
    ''' <summary>
    ''' Declared as Long, unlike the Integer cost center and location keys, so it accepts values
    ''' beyond the Integer range.
    ''' </summary>
    Public Property responsable As Long
    Public Property FormaAdquisicion As Integer 'Compra-Donación-Leasing
    Public Property DocAdquisicion As Integer 'Numero de Factura #999000
    Public Property FechaIngreso As Date
    Public Property FechaEntServicio As Date
    Public Property TieneGarantia As Boolean
    ''' <summary>
    ''' Date is a value type, so this holds Date.MinValue unless assigned, even when TieneGarantia
    ''' is False. Check the flag first.
    ''' </summary>
    Public Property FecVenGar As Date
    Public Property DocIngreso As String
    Public Property UsrCrea As String
    Public Property Terminal As String
    Public Property FechaCrea As Date
    Public Property UsrMod As String
    Public Property TerminalMod As String
    Public Property FechaMod As Date
    Public Property MatInmobiliaria As String
    Public Property CodigoCatastro As String
    Public Property Estado As Short
    Public Property Devaluar As Boolean
    Public Property VidaUtilAC As Integer
    Public Property TiempoUso As Integer 'meses de uso del activo (desde fecha de ingreso)
    ''' <summary>
    ''' Decimal keeps currency amounts free of binary floating-point rounding.
    ''' </summary>
    Public Property VrAvaluo As Decimal
    Public Property FechaAvaluo As Date
    Public Property VrResidual As Decimal
    Public Property DepreciaMismoAño As Boolean

    'Datos descipción
    Public Property NombreTipo As String
    Public Property DesUbic As String
    Public Property DesResponsable As String
    Public Property DesFormAdq As String
    Public Property DocAdq As String
    Public Property DesCCosto As String
    Public Property DesEstado As String
    Public Property MarcaMod As String
    Public Property ErrorValidacion As String
    ''' <summary>
    ''' CalculaActivoFijo declares a separate VrHistorico. Setting one does not update the other.
    ''' </summary>
    Public Property ValorHistorico As Decimal
    Public Property VrDepreciacionAcumulada As Decimal
End Class
