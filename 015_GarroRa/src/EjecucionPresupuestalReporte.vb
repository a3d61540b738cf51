''' <summary>
''' Holds one row of the budget-execution report, keyed by account and area, with the stored amount
''' for each stage. All balances and the execution percentage are computed on each read, so nothing
''' derived goes out of date. Orden also sets whether the row is treated as income.
''' </summary>
Public Class EjecucionPresupuestalReporte

    Public Property Orden As Integer

    Public Property TipoPresupuesto As String

    Public Property CtaPto As String

    Public Property NombreCuenta As String

    Public Property CodigoArea As String

    Public Property NombreArea As String

    Public Property Inicial As Decimal

    Public Property Adiciones As Decimal

    Public Property Reducciones As Decimal

    Public Property Creditos As Decimal

    Public Property Contracreditos As Decimal

    Public Property Disponibilidades As Decimal

    Public Property Compromisos As Decimal

    Public Property Obligaciones As Decimal

    Public Property Pagos As Decimal

    Public Property Recaudo As Decimal

    Public Property Devoluciones As Decimal

    Public ReadOnly Property EsIngreso As Boolean
        Get
            ' Only Orden 1 counts as income, which decides whether PorcentajeEjecucion uses net
            ' collections or commitments.
            Return Orden = 1
        End Get
    End Property

    Public ReadOnly Property ApropiacionDefinitiva As Decimal
        Get
            ' Example: Inicial 1000, Adiciones 200, Reducciones 50, Creditos 100, Contracreditos
            ' 30 gives 1220.
            Return Inicial + Adiciones - Reducciones + Creditos - Contracreditos
        End Get
    End Property

    Public ReadOnly Property SaldoApropiacion As Decimal
        Get
            ' Appropriation still free for new availabilities; it can go negative if
            ' availabilities exceed the definitive amount.
            Return ApropiacionDefinitiva - Disponibilidades
        End Get
    End Property

    Public ReadOnly Property SaldoPorComprometer As Decimal
        Get
            Return Disponibilidades - Compromisos
        End Get
    End Property

    Public ReadOnly Property SaldoPorObligar As Decimal
        Get
            Return Compromisos - Obligaciones
        End Get
    End Property

    Public ReadOnly Property SaldoPorPagar As Decimal
        Get
            Return Obligaciones - Pagos
        End Get
    End Property

    Public ReadOnly Property RecaudoNeto As Decimal
        Get
            Return Recaudo - Devoluciones
        End Get
    End Property

    Public ReadOnly Property PorRecaudar As Decimal
        Get
            Return ApropiacionDefinitiva - RecaudoNeto
        End Get
    End Property

    Public ReadOnly Property PorcentajeEjecucion As Decimal
        Get
            ' A zero appropriation returns 0 to avoid a Decimal division by zero. Example with
            ' appropriation 1220: an expense row with Compromisos 610, or an income row with
            ' Recaudo 700 and Devoluciones 90, gives 50.00. Math.Round on Decimal rounds midpoints
            ' to even.
            Return If(ApropiacionDefinitiva = 0, 0, Math.Round((If(EsIngreso, RecaudoNeto, Compromisos) / ApropiacionDefinitiva) * 100, 2))
        End Get
    End Property
End Class
