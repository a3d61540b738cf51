''' <summary>
''' Holds one imported accounting row as raw text: document header fields repeated on the row, plus
''' the movement's account, third party, value and tax fields. Debitos and Creditos convert Valor to
''' Decimal on the side that Naturaleza names, so a row adds to at most one of the two totals.
''' </summary>
Public Class MovimientoImportar
    Public Property DocOficina As String
    Public Property DocTipoComp As String
    Public Property DocIdComp As String
    Public Property DocNumero As String
    Public Property DocFecha As String
    Public Property DocTercero As String
    Public Property DocDetalle As String
    Public Property DocCheque As String
    Public Property DocComentario As String
    Public Property Item As String
    Public Property Cuenta As String
    Public Property Tercero As String
    Public Property Estab As String
    Public Property CentroCosto As String
    Public Property Detalle As String
    Public Property Naturaleza As String
    Public Property Valor As String
    Public Property Factura As String
    Public Property Cuota As String
    Public Property FechaVence As String
    Public Property BaseRet As String
    Public Property ConceptoRet As String
    Public Property BaseIva As String
    Public Property CodigoIva As String
    Public Property Activo As String
    Public Property Vehiculo As String
    Public Property CodigoCP As String

    Public ReadOnly Property Debitos As Decimal
        Get
            ' Only an exact uppercase "D" counts, and any other Naturaleza gives 0. CDec parses
            ' Valor with the current culture and throws on text that isn't numeric. For example,
            ' Naturaleza "C" with Valor "150" gives Debitos 0 and Creditos 150.
            If Naturaleza = "D" Then
                Return CDec(Valor)
            End If

            Return 0
        End Get

    End Property

    Public ReadOnly Property Creditos As Decimal
        Get
            If Naturaleza = "C" Then
                Return CDec(Valor)
            End If

            Return 0
        End Get

    End Property

End Class
