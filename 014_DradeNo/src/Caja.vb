' Carries one record's settings and counters as auto-implemented properties with no logic, so
' callers must do any validation and persistence. Under Option Strict, assigning wider numeric
' values to the Byte and Short properties needs an explicit conversion.
Option Strict On
Option Explicit On




Public Class Caja

    Public Property SecCaja As Integer

    ''' <summary>
    ''' Byte limits this to 0 through 255, and an unset instance reads 0.
    ''' </summary>
    Public Property OficinaCaja As Byte

    Public Property CodCaja As Short

    Public Property NomCaja As String

    Public Property CajonMonedero As Boolean

    Public Property PuertoCajon As String

    Public Property ComandoApertura As String

    Public Property Activa As Boolean

    Public Property ImpresoraPos As Boolean

    Public Property PuertoPos As String

    Public Property ComandoCorte As String

    Public Property BasePred As Decimal

    Public Property ClientePred As Long

    Public Property TipoComp As String

    Public Property IdComp As Short

    Public Property Bodega As Short

    Public Property Balanza As Boolean

    Public Property CodBalanza As Short

    Public Property PuertoBalanza As String

    Public Property MontoMax As Decimal

    Public Property MsgAlerta As String

    Public Property EsFueradeLinea As Boolean

    Public Property TipoCompRC As String

    Public Property IdCompRC As Short

    Public Property TipoCompCP As String

    Public Property IdCompCP As Short

    Public Property EstadoSyncDeseado As String

    Public Property EstadoSyncActual As String

    ''' <summary>
    ''' An unassigned instance reads DateTime.MinValue rather than Nothing, so callers testing for
    ''' an unset value must compare against that.
    ''' </summary>
    Public Property FechaUltimoReporte As DateTime

    Public Property LogErrores As String

    Public Property CantDocumentosSinSincronizar As Integer

    Public Property CantDocumentosSinTerminar As Integer

    Public Property ContabilizaCaja As Boolean

End Class
