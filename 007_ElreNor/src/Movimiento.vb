' Holds one accounting entry line and derives its debit, credit and tax-base amounts from its D/C
' nature and its concept codes.
Imports GarroRa
Imports BelneLio

Public Class Movimiento

    Property Secuencial As Integer
    Property Documento As Integer
    Property Item As Integer
    Property Cuenta As String
    Property Tercero As Long
    Property CentroCosto As Integer
    Property Detalle As String
    Property NaturalezaDC As String
    Property Valor As Decimal
    Property Base As Decimal
    Property ConceptoRetencion As Short
    Property ConceptoTipo As Integer
    Property NumeroFactura As String
    Property FechaVencimiento As Date
    Property CodigoActivoFijo As String
    Property Anulado As Boolean
    Property ConceptoIva As Short
    Property TerceroEstablecimiento As Short
    Property Cuota As Short
    Property IvaCuota As Decimal
    Property ControlPerzonalizado As String
    Property CuentaNombre As String
    Property TerceroEstablecimientoNombre As String
    Property TerceroNombreCompleto As String
    Property CodigoConceptoRetencion As Integer
    Property EsAbonoCancela As Boolean

    ReadOnly Property Debitos As Decimal
        Get
            ' Valor counts as a debit only when NaturalezaDC is exactly "D". Valor 500 with "C"
            ' gives Debitos 0 and Creditos 500, and any other letter or Nothing gives 0 on both
            ' sides.
            Return IIf(NaturalezaDC = "D", Valor, 0)
        End Get
    End Property

    ReadOnly Property Creditos As Decimal
        Get
            Return IIf(NaturalezaDC = "C", Valor, 0)
        End Get
    End Property

    ReadOnly Property BaseRetencion As Decimal
        Get
            ' Base is reported as a retention base when a retention concept is set and as an IVA
            ' base when an IVA concept is set. A line with both codes returns Base from both
            ' properties.
            Return IIf(ConceptoRetencion > 0, Base, 0)
        End Get
    End Property

    ReadOnly Property BaseIva As Decimal
        Get
            Return IIf(ConceptoIva > 0, Base, 0)
        End Get
    End Property

    ''' <summary>
    ''' Retention takes precedence: with ConceptoRetencion 2 and ConceptoIva 5 the result is
    ''' CodigoConceptoRetencion, not 5. The IVA code is returned only when no retention concept is
    ''' set.
    ''' </summary>
    ReadOnly Property ConceptoGeneral As Decimal
        Get
            If ConceptoRetencion > 0 Then
                Return CodigoConceptoRetencion
            ElseIf ConceptoIva > 0 Then
                Return ConceptoIva
            End If
            Return 0
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' The format shows whole units with the current culture's group separator, so Valor
        ' 1234567.8 displays as $1,234,568.
        Return $"Cuenta: {Cuenta}{vbCrLf}Valor: {Valor.ToString("$#,##0")}{vbCrLf}Detalle: {Detalle}"
    End Function

    ReadOnly Property CentroCostoString As String
        Get
            ' Zero means no cost center and renders as empty text.
            If Me.CentroCosto = 0 Then Return ""
            Return Me.CentroCosto.ToString
        End Get
    End Property

End Class
