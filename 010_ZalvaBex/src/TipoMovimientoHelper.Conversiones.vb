''' <summary>
''' Converts movement direction between its one-letter form and TipoMovimientoInventario, and
''' derives the direction a document type implies. DefinirTipoMovimientoAsString chains the
''' derivation into the string form, so a document type becomes D, C or an empty string in one call.
''' </summary>
Public Module TipoMovimientoHelper

    '-------------------------------------------------------------------
    ' Funciones para convertir otra información base a TipoMovimiento
    '-------------------------------------------------------------------
    Public Function CastStringToTipoMovimiento(tipoMovimientoString As String) As TipoMovimientoInventario
        ' Unknown letters, an empty string or Nothing give Ninguno, which converts back to an
        ' empty string, so empty and Ninguno round-trip.
        If tipoMovimientoString = "D" Then
            Return TipoMovimientoInventario.Debito
        ElseIf tipoMovimientoString = "C" Then
            Return TipoMovimientoInventario.Credito
        Else
            Return TipoMovimientoInventario.Ninguno
        End If
    End Function

    Public Function CastTipoMovimientoToString(tipoMovimiento As TipoMovimientoInventario) As String
        If tipoMovimiento = TipoMovimientoInventario.Debito Then
            Return "D"
        ElseIf tipoMovimiento = TipoMovimientoInventario.Credito Then
            Return "C"
        Else
            Return ""
        End If
    End Function

    '---------------------------------------------------------------------
    ' Funciones generales para determinar un tipo de movimiento de DOCINV
    '---------------------------------------------------------------------
    Public Function DefinirTipoMovimiento(tipoDocumento As TipoDocumentoInventario) As TipoMovimientoInventario
        Dim debito = TipoMovimientoInventario.Debito
        Dim credito = TipoMovimientoInventario.Credito
        ' Sales, purchase returns, production notes and transfers are credits; sales returns and
        ' purchases are debits. NotaAjuste, Cotizacion and Ninguno give Ninguno, and
        ' DefinirTipoValor takes the movement of a NotaAjuste as a separate argument.
        Select Case tipoDocumento
            Case TipoDocumentoInventario.Venta
                Return credito
            Case TipoDocumentoInventario.DevolucionVenta
                Return debito
            Case TipoDocumentoInventario.Compra
                Return debito
            Case TipoDocumentoInventario.DevolucionCompra
                Return credito
            Case TipoDocumentoInventario.NotaProduccion
                Return credito
            Case TipoDocumentoInventario.Traslado
                Return credito
            Case Else
                Return TipoMovimientoInventario.Ninguno
        End Select
    End Function

    Public Function DefinirTipoMovimientoAsString(tipoDocumento As TipoDocumentoInventario) As String
        ' For example, Venta gives Credito, which becomes C.
        Return CastTipoMovimientoToString(DefinirTipoMovimiento(tipoDocumento))
    End Function

End Module
