' Extends Movimiento with the owning document's header and the third party's identity, giving
' auxiliary-ledger rows that carry an opening balance and a derived closing balance.
Imports GarroRa

Public Class MovimientoAuxiliar

    Inherits Movimiento

    Property SaldoAnterior As Decimal
    Property DocumentoOficina As Byte
    Property DocumentoTipoComprobante As String
    Property DocumentoTipoComprobanteNombre As String
    Property DocumentoIdComprobante As Integer
    Property DocumentoIdComprobanteNombre As String
    Property DocumentoNumeroDocumento As Integer
    Property DocumentoFechaDocumento As Date
    Property DocumentoDetalle As String
    Property DocumentoValor As Decimal
    Property DocumentoUsuario As String
    Property TerceroTipoIdentificacion As String
    Property TerceroIdentificacion As Long
    Property TerceroPrimerApellido As String
    Property TerceroSegundoApellido As String
    Property TerceroPrimerNombre As String
    Property TerceroSegundoNombre As String
    ''' <summary>
    ''' Declared again here, this hides the inherited property of the same name, so code typed as
    ''' Movimiento reads the base value instead.
    ''' </summary>
    Property TerceroEstablecimientoNombre As String
    Property TerceroTipoPersona As String

    ReadOnly Property SaldoFinal As Decimal
        Get
            ' Debits add and credits subtract: SaldoAnterior 1000 with a debit line of 300 gives
            ' 1300, and with a credit line of 300 gives 700.
            Return SaldoAnterior + Debitos - Creditos
        End Get
    End Property

    ''' <summary>
    ''' Stored as given; nothing here derives it from SaldoFinal.
    ''' </summary>
    Property SaldoFinalManual As Decimal
    ReadOnly Property DocumentoNombre As String
        Get
            ' A row without a document number gets no label. Type "CE", id 2 and number 15 give
            ' "CE-2-15".
            If DocumentoNumeroDocumento > 0 Then
                Return $"{DocumentoTipoComprobante}-{DocumentoIdComprobante}-{DocumentoNumeroDocumento}"
            Else
                Return Nothing
            End If
        End Get
    End Property

    ReadOnly Property TerceroNombreCompleto As String
        Get
            If DocumentoNumeroDocumento > 0 Then
                Try
                    ' Trim drops edge spaces and Replace collapses a double space left by one
                    ' empty middle part, so "Ana  Ruiz Gil" becomes "Ana Ruiz Gil". Replace makes
                    ' a single pass, so three spaces become two.
                    Return $"{TerceroPrimerNombre} {TerceroSegundoNombre} {TerceroPrimerApellido} {TerceroSegundoApellido}".Trim.Replace("  ", " ")
                Catch ex As Exception

                End Try

            Else
                Return Nothing
            End If
        End Get
    End Property

End Class
