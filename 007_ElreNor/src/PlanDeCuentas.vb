''' <summary>
''' Clase para modelar el plan de cuentas
''' </summary>
Public Class PlanDeCuentas
    Public Property Codigo As String
    Public Property NombreCuenta As String
    ''' <summary>
    ''' True is read as a debit-nature account and False as credit. NaturalezaTexto and
    ''' NaturalezaExportar both rely on this mapping, so flipping it changes both the display text
    ''' and the exported letter.
    ''' </summary>
    Public Property NaturalezaCuenta As Boolean
    Public Property TerCuenta As String
    Public Property TipoRetefuente As Integer
    ''' <summary>
    ''' Expected to be "C" or "P". Any other value makes DetallaTexto return an empty string rather
    ''' than a marker word.
    ''' </summary>
    Public Property Detalla As String
    Public Property ManejaCentroCostos As Boolean
    Public Property SeAjusta As String
    Public Property AjLlevaCuenta As String
    Public Property AjContraCuenta As String
    Public Property LlevaAOrden As Boolean
    Public Property AjLlevaOrden As String
    Public Property AjContraOrden As String
    ''' <summary>
    ''' Only "V" and "I" are translated by EstadoTexto; anything else displays as NODEFINIDO.
    ''' </summary>
    Public Property Estado As String
    Public Property EsdeAjustes As Boolean
    Public Property EsdeMovimiento As Boolean
    Public Property PermiteSaldoCNat As Boolean
    Public Property PermiteMovtoCNat As Boolean
    ''' <summary>
    ''' Declared as Byte, so the level must fit in the range 0 to 255; a larger value fails on
    ''' assignment.
    ''' </summary>
    Public Property Nivel As Byte
    Public Property Corriente As Boolean
    Public Property Disponible As Boolean
    Public Property FechaModifica As Date
    Public Property UsuarioModifica As String
    Public Property FechaGenera As Date
    Public Property UsuarioGenera As String
    Public Property SecuencialCuenta As Integer
    Public Property EsdeAportes As Boolean
    Public Property EsdeBancos As Boolean
    Public Property EsdeAnticipos As Boolean
    Public Property TerceroCierre As Long
    Public Property CierraTer As Boolean
    Public Property CtrVehi As Boolean
    Public Property ManejoNIIF As Byte
    Public Property CodigoCuentaNIIF As String
    Public Property UtilizaCP As Boolean
    Public Property TipoCP As Integer
    Public Property CodPlan As Integer
    Public Property Comprobante As Integer
    Public Property CodFEDB As Integer
    Public Property CodFECR As Integer
    Public Property TieneMovimientos As Boolean
    Public Property SaldoCuenta As Decimal
    ''' <summary>
    ''' Has no initializer, so it stays Nothing until assigned. Callers must check for Nothing
    ''' before iterating, unlike RetencionesCuenta below.
    ''' </summary>
    Public Property ConceptosRetencion As List(Of CuentaRetencion)
    ''' <summary>
    ''' Starts as an empty list on every new instance, so items can be added without creating the
    ''' list first.
    ''' </summary>
    Public Property RetencionesCuenta As New List(Of CuentaRetencion)

    ' Campos para cargar datos relacionados.
    Public Property TerceroCierreNombre As String
    Public Property NomConDB As String
    Public Property NomConCR As String
    ''' <summary>
    ''' Nothing in this class sets or reads this text; it is only carried along with the account.
    ''' </summary>
    Public Property ErrorValidacion As String

    ''' <summary>
    ''' A fresh statistics object is created per account, so counts and balances start at zero
    ''' rather than Nothing.
    ''' </summary>
    Public Property CuentaEstadisticas As New PlanDeCuentasEstadisticas()

    ''' <summary>
    ''' Display form of NaturalezaCuenta; for example, NaturalezaCuenta = True gives "DEBITO".
    ''' </summary>
    Public ReadOnly Property NaturalezaTexto As String
        Get
            If Me.NaturalezaCuenta = True Then
                Return "DEBITO"
            Else
                Return "CREDITO"
            End If
        End Get
    End Property
    ''' <summary>
    ''' Reads the same flag as EsdeMovimientoTexto, but returns "Si" without the accent, while that
    ''' property returns "Sí".
    ''' </summary>
    Public ReadOnly Property MovimientosTexto As String
        Get
            If Me.EsdeMovimiento = True Then
                Return "Si"
            Else
                Return "No"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns Codigo directly, so the account code serves as the identifier and is Nothing when
    ''' Codigo is unset.
    ''' </summary>
    Public ReadOnly Property ID As String
        Get
            Return Codigo
        End Get
    End Property

    Public ReadOnly Property TerCuentaTexto As String
        Get
            ' Matching uses exact string cases, so under the default binary comparison a lowercase
            ' "s" falls to NODEFINIDO.
            Select Case Me.TerCuenta
                Case "S"
                    Return "SI"
                Case "N"
                    Return "NO"
                Case "R"
                    Return "RETENCION"
                Case "I"
                    Return "IVA"
                Case "C"
                    Return "IMPOCONSUMO"
                Case Else
                    Return "NODEFINIDO"
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Returns "" instead of NODEFINIDO for unknown codes, unlike TerCuentaTexto and EstadoTexto.
    ''' </summary>
    Public ReadOnly Property DetallaTexto As String
        Get
            Select Case Me.Detalla
                Case "C"
                    Return "COBRAR"
                Case "P"
                    Return "PAGAR"
                Case Else
                    Return ""
            End Select
        End Get
    End Property
    Public ReadOnly Property EstadoTexto As String
        Get
            Select Case Me.Estado
                Case "V"
                    Return "VIGENTE"
                Case "I"
                    Return "INACTIVO"
                Case Else
                    Return "NODEFINIDO"
            End Select
        End Get
    End Property
    Public ReadOnly Property EsdeMovimientoTexto As String
        Get
            If Me.EsdeMovimiento = False Then
                Return "No"
            Else
                Return "Sí"
            End If
        End Get
    End Property
    Public ReadOnly Property CorrienteTexto As String
        Get
            If Me.Corriente = False Then
                Return "No"
            Else
                Return "Sí"
            End If
        End Get
    End Property
    Public ReadOnly Property DisponibleTexto As String
        Get
            If Me.Disponible = False Then
                Return "No"
            Else
                Return "Sí"
            End If
        End Get
    End Property
    Public ReadOnly Property EsdeBancosTexto As String
        Get
            If Me.EsdeBancos = False Then
                Return "No"
            Else
                Return "Sí"
            End If
        End Get
    End Property
    Public ReadOnly Property ManejaCentroCostosTexto As String
        Get
            If Me.ManejaCentroCostos = False Then
                Return "No"
            Else
                Return "Sí"
            End If
        End Get
    End Property
    Public ReadOnly Property PermiteSaldoCNatTexto As String
        Get
            If Me.PermiteSaldoCNat = False Then
                Return "No"
            Else
                Return "Sí"
            End If
        End Get
    End Property
    Public ReadOnly Property PermiteMovtoCNatTexto As String
        Get
            If Me.PermiteMovtoCNat = False Then
                Return "No"
            Else
                Return "Sí"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Export form uses single letters; for example, NaturalezaCuenta = False gives "C" and True
    ''' gives "D".
    ''' </summary>
    Public ReadOnly Property NaturalezaExportar As String
        Get
            If Me.NaturalezaCuenta = False Then
                Return "C"
            Else
                Return "D"
            End If
        End Get
    End Property
    ''' <summary>
    ''' The boolean-to-letter export properties all follow the same pattern: False becomes "N" and
    ''' True becomes "S".
    ''' </summary>
    Public ReadOnly Property CorrienteExportar As String
        Get
            If Me.Corriente = False Then
                Return "N"
            Else
                Return "S"
            End If
        End Get
    End Property
    Public ReadOnly Property DisponibleExportar As String
        Get
            If Me.Disponible = False Then
                Return "N"
            Else
                Return "S"
            End If
        End Get
    End Property
    Public ReadOnly Property EsdeBancosExportar As String
        Get
            If Me.EsdeBancos = False Then
                Return "N"
            Else
                Return "S"
            End If
        End Get
    End Property
    Public ReadOnly Property ManejaCentroCostosExportar As String
        Get
            If Me.ManejaCentroCostos = False Then
                Return "N"
            Else
                Return "S"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Passes the raw code through with no translation or validation, so an unknown or Nothing
    ''' value is exported as is.
    ''' </summary>
    Public ReadOnly Property TerCuentaExportar As String
        Get
            Return Me.TerCuenta
        End Get
    End Property
    ''' <summary>
    ''' Like TerCuentaExportar, returns the stored code unchanged, including Nothing.
    ''' </summary>
    Public ReadOnly Property DetallaExportar As String
        Get
            Return Me.Detalla
        End Get
    End Property

End Class
''' <summary>
''' Holds per-account movement counts and opening and closing balances. Nothing here ties
''' CantMovimientos to the sum of the valid and invalid counts or derives SaldoFinal from
''' SaldoInicial; whoever fills this object sets each value separately.
''' </summary>
Public Class PlanDeCuentasEstadisticas
    Public Property CantMovimientos As Integer
    Public Property CantMovimientosValidos As Integer
    Public Property CantMovimientosInvalidos As Integer
    Public Property SaldoInicial As Decimal
    Public Property SaldoFinal As Decimal
End Class
