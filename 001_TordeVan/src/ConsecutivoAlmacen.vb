''' <summary>
''' Representación de un consecutivo de Almacen.
''' </summary>
Public Class ConsecutivoAlmacen

    ''' <summary>Identificador único del consecutivo.</summary>
    Public Property Id As String

    ''' <summary>Identificador del tipo de movimiento.</summary>
    Public Property TipoMovimientoId As String

    ''' <summary>Código del tipo de movimiento.</summary>
    Public Property TipoCodigo As String

    ''' <summary>Nombre del tipo de movimiento.</summary>
    Public Property TipoNombre As String

    ''' <summary>Indica si el tipo de movimiento está activo.</summary>
    Public Property TipoActivo As Boolean

    ''' <summary>Identificador del consecutivo.</summary>
    Public Property ConsecutivoId As String

    ''' <summary>Código del consecutivo.</summary>
    Public Property Codigo As String

    ''' <summary>Nombre del consecutivo.</summary>
    Public Property Nombre As String

    ''' <summary>Periodicidad de reinicio del consecutivo.</summary>
    Public Property Periodicidad As String

    ''' <summary>Periodo en el que se está usando el consecutivo.</summary>
    Public Property PeriodoControl As String

    ''' <summary>Valor inicial del consecutivo.</summary>
    Public Property ValorDesde As Long

    ''' <summary>Valor máximo del consecutivo. Si es nulo, el consecutivo es ilimitado.</summary>
    Public Property ValorHasta As Long?

    ''' <summary>Valor actual del consecutivo.</summary>
    Public Property ValorActual As Long

    ''' <summary>Incremento aplicado al consecutivo.</summary>
    Public Property Incremento As Integer

    ''' <summary>Prefijo del consecutivo.</summary>
    Public Property Prefijo As String

    ''' <summary>Sufijo del consecutivo.</summary>
    Public Property Sufijo As String

    ''' <summary>Longitud numérica del consecutivo.</summary>
    Public Property LongitudNumerica As Integer?

    ''' <summary>Separador del consecutivo.</summary>
    Public Property Separador As String

    ''' <summary>Indica si el consecutivo está activo.</summary>
    Public Property Activo As Boolean

    ''' <summary>Indica si el consecutivo está activo en el motor de consecutivos.</summary>
    Public Property ActivoMotor As Boolean

    ''' <summary>Fecha del último uso del consecutivo.</summary>
    Public Property FechaUltimoUso As DateTime?

    ''' <summary>Usuario que hizo el último uso del consecutivo.</summary>
    Public Property UsuarioUltimoUso As String

    ''' <summary>Fecha de creación del consecutivo.</summary>
    Public Property FechaCreacion As DateTime

    ''' <summary>Usuario que creó el consecutivo.</summary>
    Public Property UsuarioCreacion As String

    ''' <summary>Fecha de la última modificación del consecutivo.</summary>
    Public Property FechaUltimaModificacion As DateTime?

    ''' <summary>Usuario que hizo la última modificación del consecutivo.</summary>
    Public Property UsuarioUltimaModificacion As String

    ''' <summary>Nombre legible del estado del consecutivo.</summary>
    Public ReadOnly Property NombreEstado As String
        Get
            ' Only Activo is read here, so a sequence shown as "Activo" can still have
            ' ActivoMotor or TipoActivo false.
            Return If(Activo, "Activo", "Inactivo")
        End Get
    End Property

    ''' <summary>Indica si el consecutivo ya ha sido usado.</summary>
    Public ReadOnly Property YaUsado As Boolean
        Get
            ' Use is judged only by FechaUltimoUso. A sequence with no last-use date counts as
            ' unused whatever ValorActual holds.
            Return FechaUltimoUso IsNot Nothing
        End Get
    End Property

    ''' <summary>Descripción legible de la periodicidad.</summary>
    Public ReadOnly Property PeriodicidadTexto As String
        Get
            ' Only the exact codes ANUAL, MENSUAL and DIARIO get their own text.
            Select Case Periodicidad
                Case "ANUAL"
                    Return "Anual"
                Case "MENSUAL"
                    Return "Mensual"
                Case "DIARIO"
                    Return "Diario"
                ' Every other value gets "Sin reinicio", including SIN_REINICIO, null, empty
                ' or an unknown code.
                Case Else
                    Return "Sin reinicio"
            End Select
        End Get
    End Property

    ''' <summary>Descripción legible del valor hasta.</summary>
    Public ReadOnly Property ValorHastaTexto As String
        Get
            ' A null upper limit means the sequence has no maximum, as ValorHasta states.
            If ValorHasta Is Nothing Then
                Return "Ilimitado"
            End If
            ' The number is shown as plain digits with no group separators, so 99999 becomes
            ' "99999".
            Return ValorHasta.Value.ToString()
        End Get
    End Property

    ''' <summary>Código y nombre combinados para mostrarlos en un control de búsqueda.</summary>
    Public ReadOnly Property CodigoNombre As String
        Get
            ' A null part becomes empty text, so Codigo "01" with Nombre Nothing gives "01 -
            ' ".
            Return $"{Codigo} - {Nombre}"
        End Get
    End Property

End Class
