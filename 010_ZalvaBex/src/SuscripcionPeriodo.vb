''' <summary>
''' One billed period of a subscription; Estado is free text, not an enumeration.
''' </summary>
Public Class SuscripcionPeriodo

    Public Property Id As Integer

    ''' <summary>
    ''' ID de la sucripcion
    ''' </summary>
    Public Property Suscripcion As Integer
    Public Property Plantilla As Integer
    Public Property PlantillaNombre As String
    ''' <summary>The plan's name, as frmLiquidacionReporte's Plan column reads it: the template's name; not sent to the API.</summary>
    <Newtonsoft.Json.JsonIgnore> Public ReadOnly Property PlanNombre As String
        Get
            Return PlantillaNombre
        End Get
    End Property
    Public Property Cliente As Long
    Public Property ClienteEstab As Integer
    Public Property ClienteNombre As String

    Public Property FechaDesde As Date
    Public Property FechaHasta As Date
    Public Property FechaGenerado As Date

    ''' <summary>
    ''' Valor = Pendiente, Pagado, etc
    ''' </summary>
    Public Property Estado As String


    ''' <summary>
    ''' Valor base
    ''' </summary>
    Public Property Valor As Decimal

    ''' <summary>
    ''' Valor por impuestos
    ''' </summary>
    Public Property ValorImp As Decimal

    Public Property ClienteNotificado As Boolean

    Public Property TipoDocumentoFactura As String
    Public Property DocumentoFactura As String

    Public Property Liquidacion As Integer

    ''' <summary>
    ''' Valos total = Valor + ValorImp
    ''' </summary>
    Public ReadOnly Property ValorTotal As Decimal
        Get
            ' Computed on every read and never stored, so it always follows the current Valor and
            ' ValorImp; e.g. 100 + 19 gives 119, with no rounding.
            Return Valor + ValorImp
        End Get
    End Property


End Class
