''' <summary>
''' Plain data classes describe subscriptions and their billing, with no behaviour beyond formatting
''' dates. A Suscripcion links a template to a client establishment and owns its detail lines and
''' inventory movements, while SuscripcionLiquidacion records one generation run with its user,
''' terminal and periods. Billable amounts form a three-level tree of client, template and period,
''' and each level carries its own Valor, ValorIva and ValorTotal. Nothing here adds child values
''' into their parents, so callers must keep those totals consistent.
''' </summary>
Public Class Suscripcion

    Public Property Id As Integer
    Public Property Plantilla As Integer
    Public Property Cliente As Long
    Public Property ClienteEstab As Integer

    Public Property FechaInicio As Date

    Public Property UltimaFacturacion As Date
    ''' <summary>
    ''' The list is created with the object, so a new instance starts with an empty list rather than
    ''' Nothing and callers can add items straight away.
    ''' </summary>
    Public Property Movimientos As New List(Of MovimientoInventario)

    Public Property Detalles As New List(Of SuscripcionDetalle)

    Public Property NombrePlantilla As String

    Public Property NombreCliente As String


End Class

Public Class SuscripcionDetalle


    Public Property Id As Integer
    Public Property Suscripcion As Integer
    Public Property Item As Integer
    Public Property Producto As String
    Public Property Presenta As Integer
    Public Property CantPresenta As Decimal
    Public Property UnidPresenta As Decimal
    Public Property ValUnitario As Decimal
    Public Property Descripcion As String

    Public Property SoloLectura As Boolean


End Class

Public Class SuscripcionLiquidacion

    Public Property Id As Integer

    Public Property FechaGenera As Date
    Public Property UsuarioGenera As String
    Public Property TerminalGenera As String

    Public Property CantPeriodos As Integer

    Public Property ListaPeriodos As New List(Of SuscripcionPeriodo)

    ''' <summary>
    ''' Although typed Object, it returns the string from ToLongDateString, which follows the
    ''' current culture, so the text changes with the machine's regional settings.
    ''' </summary>
    ReadOnly Property FechaTexto As Object
        Get
            Return FechaGenera.ToLongDateString
        End Get
    End Property
End Class

Public Class ClienteFacturable

    Public Property Cliente As Long
    Public Property ClienteEstab As Integer
    Public Property ClienteNombre As String
    Public Property Valor As Decimal
    Public Property ValorIva As Decimal
    Public Property ValorTotal As Decimal
    Public Property Plantillas As New List(Of PlantillaFacturable)

    ''' <summary>
    ''' Clients start selected by default, whereas PeriodoFacturable.Seleccionado starts as False,
    ''' so a new period begins unselected.
    ''' </summary>
    Public Property Seleccionado As Boolean = True
End Class

Public Class PlantillaFacturable
    Public Property Plantilla As Integer
    Public Property PlantillaNombre As String
    Public Property Cliente As Long
    Public Property ClienteEstab As Integer
    Public Property ClienteNombre As String
    Public Property Valor As Decimal
    Public Property ValorIva As Decimal
    Public Property ValorTotal As Decimal

    Public Property Periodos As New List(Of PeriodoFacturable)
End Class

Public Class PeriodoFacturable
    Public Property Suscripcion As Integer
    Public Property FechaDesde As Date
    Public Property FechaHasta As Date

    Public Property DiasFacturables As Integer
    Public Property Cliente As Long
    Public Property ClienteEstab As Integer
    Public Property ClienteNombre As String
    Public Property Plantilla As Integer
    Public Property PlantillaNombre As String
    Public Property Valor As Decimal
    Public Property ValorIva As Decimal
    Public Property ValorTotal As Decimal

    ''' <summary>
    ''' This count is stored separately and is not derived from Periodos.Count, so the two can
    ''' disagree unless the caller sets both.
    ''' </summary>
    Public Property PeriodosAgrupados As Integer

    Public Property Seleccionado As Boolean

    Public Property Movimientos As New List(Of MovimientoInventario)

    Public Property Periodos As New List(Of PeriodoFacturable)

    ''' <summary>
    ''' Builds a display label from the two long-date strings and the stored day count. With
    ''' DiasFacturables = 30 the text ends in " - (30 Días)", and the count is not recomputed from
    ''' the dates.
    ''' </summary>
    ReadOnly Property PeriodoNombre As Object
        Get

            Return $"{FechaDesdeNombre} - {FechaHastaNombre} - ({DiasFacturables} Días)"
        End Get
    End Property

    ReadOnly Property FechaDesdeNombre As Object
        Get
            Return $"{FechaDesde.ToLongDateString}"
        End Get
    End Property
    ReadOnly Property FechaHastaNombre As Object
        Get
            Return $"{FechaHasta.ToLongDateString}"
        End Get
    End Property

End Class
