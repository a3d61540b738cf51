' Holds one open document balance for a third party: account, document number, installment,
' establishment, dates, final balance and days overdue, plus selection, payment amount and
' attached payment forms. TerceroNombreCompleto joins four name parts only when NumDoc is a
' positive number. ValorFormasPago sums the attached payment forms on every read.
Imports VelraRo
Imports BelneLio.BelneLio
Imports BelneLio
Public Class CuentasCP  'TORC
    Public Property Cuenta As String
    Public Property CuentaNombre As String
    Public Property Tercero As Long
    Public Property NumDoc As String
    Public Property Cuota As Integer
    Public Property Estab As Integer
    Public Property NombreEstab As String
    Public Property Sucursal As Integer
    Public Property FechaDoc As Date
    Public Property FechaVence As Date
    Public Property SaldoFinal As Decimal
    Public Property Detalla As String
    Public Property Observaciones As String
    Public Property Monto As Decimal
    Public Property Abono As Decimal
    Public Property Seleccionada As Boolean
    Public Property DiasMora As Integer
    Public Property CentroCosto As Integer

    Public Property TerceroPrimerApellido As String
    Public Property TerceroSegundoApellido As String
    Public Property TerceroPrimerNombre As String
    Public Property TerceroSegundoNombre As String

    ReadOnly Property TerceroNombreCompleto As String
        Get
            ' AndAlso short-circuits, so a non-numeric NumDoc never reaches the implicit
            ' string-to-number comparison; "0" or "ABC" both yield Nothing.
            If IsNumeric(Me.NumDoc) AndAlso Me.NumDoc > 0 Then
                Try
                    ' Trim strips edge spaces from absent parts and Replace collapses one doubled
                    ' gap, e.g. no second name gives "Ana  Gomez Ruiz" then "Ana Gomez Ruiz".
                    Return String.Format("{0} {1} {2} {3}", Me.TerceroPrimerNombre, Me.TerceroSegundoNombre,
                                     Me.TerceroPrimerApellido, Me.TerceroSegundoApellido).Trim.Replace("  ", " ")
                Catch ex As Exception
                    Return Nothing
                End Try
            Else
                Return Nothing
            End If
        End Get
    End Property


    Property FormasPago As New List(Of FormasPagoTesoreria)

    ''' <summary>
    ''' Stored independently and not recalculated from FormasPago, unlike ValorFormasPago.
    ''' </summary>
    Property TotalFormasPago As Decimal

    ReadOnly Property ValorFormasPago As Decimal
        Get
            ' The list starts as an empty instance but the setter accepts Nothing, so both Nothing
            ' and empty give 0.
            If Not IsNothing(FormasPago) AndAlso FormasPago.Count > 0 Then
                Return Me.FormasPago.Sum(Function(x) x.Valor)
            Else
                Return 0
            End If
        End Get
    End Property

    Property Concepto As ConceptoTesoreria


End Class
