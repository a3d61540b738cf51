Imports ElreNor

Public Class NominaEmpleado

    Public Property Identificacion As Long
    ''' <summary>
    ''' Every new instance starts with type 13. Any later assignment or object initializer overrides
    ''' it.
    ''' </summary>
    Public Sub New()
        'Tipo de identificacion por defecto
        Me.TipoIdentificacion = 13
    End Sub

    Public Property TipoIdentificacion As Long


    Public Property PrimerApellido As String
    Public Property SegundoApellido As String
    Public Property PrimerNombre As String
    Public Property SegundoNombre As String
    Public Property ValorAsignado As Decimal
    Public Property TipoTermino As String
    ''' <summary>
    ''' These dates are nullable. Nothing means the date is not recorded.
    ''' </summary>
    Public Property FechaContrato As Date?
    Public Property FechaContratoFinaliza As Date?
    Public Property FechaRetiro As Date?
    Public Property Genero As String
    Public Property BancoCodigo As String
    Public Property BancoNumeroCuenta As String
    Public Property BancoTipoCuenta As String
    Public Property AuxilioTransporte As Boolean
    Public Property TipoTrabajador As String
    Public Property Email As String
    Public Property Telefono As String
    ''' <summary>
    ''' Vigente drives both EstadoLetras and PuedeOperar.
    ''' </summary>
    Public Property Vigente As Boolean
    Public Property Nomina As Integer
    Public Property SalarioIntegral As Boolean
    Public Property AltoRiesgoPensio As Boolean
    Public Property CuneDian As String
    Public Property EstadoDian As String
    ''' <summary>
    ''' Días totales laborados en el período actual de la nómina.
    ''' Campo NE_dias_laborados_periodo del catálogo de empleados.
    ''' </summary>
    Public Property DiasLaboraPeriodo As Integer
    ''' <summary>
    ''' Días que cuentan para el auxilio de transporte en el período.
    ''' Campo NE_Dias_Aux_Trans del catálogo de empleados.
    ''' </summary>
    Public Property DiasAuxTransporte As Integer
    ''' <summary>
    ''' Indica si el empleado está afiliado al fondo de solidaridad pensional.
    ''' Reemplaza la variable $_SESSION['aplica_fondo_solidaridad'] de la versión original.
    ''' </summary>
    Public Property FondoSolidaridad As Boolean

    ''' <summary>Indica si el empleado está pensionado. Se deriva de TipoTrabajador.</summary>
    Public Property EsPensionado As Boolean

    ''' <summary>Indica si el empleado fue retirado. Se deriva de TipoTrabajador.</summary>
    Public Property EsRetirado As Boolean


    Public Property RiesgoTipo As String
    Public Property Pais As String
    Public Property Departamento As String
    Public Property Municipio As String

    ''' <summary>Liquidacion vigente (recuperada o recien creada) para el empleado en el período de la nomina.</summary>
    Public Property LiquidacionActual As NominaLiquidacion

    ''' <summary>Todas las liquidaciones del empleado en el período de la nómina (puede ser más de una cuando hay traslado).</summary>
    Public Property ListaLiquidaciones As List(Of NominaLiquidacion)

    Public Property FondosEmpleado As List(Of NominaFondoEmpleado)

    Public Property NominaEmpleado As NominaNomina

    Public Property CuentaAuxilioTransporte As String

    'Propiedadades de solo lectura
    Public ReadOnly Property NombreCompleto As String
        Get
            ' Nothing parts render as empty text. One pass of Replace collapses a double space:
            ' "Ana", Nothing, "Diaz", Nothing gives "Ana  Diaz " and then "Ana Diaz".
            Return $"{Me.PrimerNombre} {Me.SegundoNombre} {Me.PrimerApellido} {Me.SegundoApellido}".Trim().Replace("  ", " ")
        End Get
    End Property

    Public ReadOnly Property AuxTransporteLetras As String
        Get
            If Me.AuxilioTransporte Then
                Return "SI"
            Else
                Return "NO"
            End If
        End Get
    End Property

    Public ReadOnly Property RiesgoTipoLetras As String
        Get
            Dim texto As String
            ' Only these exact codes map to a level. Any other value, Nothing included, shows
            ' "Ninguno".
            Select Case Me.RiesgoTipo
                Case "RIESGO1"
                    texto = "Riesgo I"
                Case "RIESGO2"
                    texto = "Riesgo II"
                Case "RIESGO3"
                    texto = "Riesgo III"
                Case "RIESGO4"
                    texto = "Riesgo IV"
                Case "RIESGO5"
                    texto = "Riesgo V"
                Case Else
                    texto = "Ninguno"
            End Select
            Return texto
        End Get
    End Property

    Public ReadOnly Property EstadoLetras As String
        Get
            If Me.Vigente Then
                Return "ACTIVO"
            Else
                Return "INACTIVO"
            End If

        End Get
    End Property

    ''' <summary>
    ''' Empleado que el manager puede proponer liquidar.
    ''' Reglas:
    ''' 1. Si ya tiene liquidacion en el período, se puede EDITAR aun cuando
    '''    el empleado corresponda a un periodo anterior (caso tramo previo).
    ''' 2. Si aun no tiene liquidacion, exige empleado Vigente (regla original).
    ''' </summary>
    Public ReadOnly Property PuedeOperar As Boolean
        Get
            ' An existing liquidation is enough to allow editing, even when the employee is no
            ' longer Vigente.
            Return Me.Vigente OrElse (Me.LiquidacionActual IsNot Nothing)
        End Get
    End Property

    ''' <summary>
    ''' True si el empleado fue traslado dentro del mismo periodo y tiene multiples liquidaciones.
    ''' La vista puede mostrar una marca visual ("Tramo") para distinguirlo en los totales.
    ''' </summary>
    Public ReadOnly Property EsTramo As Boolean
        Get
            ' A Nothing list and a single liquidation both count as not a tramo.
            Return Me.ListaLiquidaciones IsNot Nothing AndAlso Me.ListaLiquidaciones.Count > 1
        End Get
    End Property

    ''' <summary>
    ''' Duracion efectiva (dias) de la liquidacion para prorrateo de auxilio de transporte.
    ''' Un mismo empleado puede aparecer repetido por cada tramo. Esta propiedad resuelve
    ''' la cantidad de dias que DEBE considerar cada tramo (no el total del periodo).
    ''' </summary>
    Public ReadOnly Property DiasTramo As Integer
        Get
            ' Liquidation days are used only when they are above zero. Otherwise the employee's
            ' period days apply. Example: a period of 30 days with a tramo liquidation of 12 gives
            ' 12.
            If Me.LiquidacionActual IsNot Nothing AndAlso Me.LiquidacionActual.DiasLaboraPeriodo > 0 Then Return Me.LiquidacionActual.DiasLaboraPeriodo
            Return Me.DiasLaboraPeriodo
        End Get
    End Property

    Public ReadOnly Property NominaContabilizada As Boolean
        Get
            ' This returns True only when there is a liquidation whose document exists and is not
            ' annulled. Every other path reaches End Get and returns the Boolean default, False.
            If Not IsNothing(LiquidacionActual) Then
                Dim Documento As ElreNor.Documento
                Documento = LiquidacionActual.ObjetoDocumento
                If Not IsNothing(Documento) Then
                    If Not Documento.Anulado Then Return True
                End If
            End If
        End Get
    End Property

End Class
