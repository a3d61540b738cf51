''' <summary>
''' Maps short document codes to TipoDocumentoInventario and answers two questions about a document
''' type: whether it belongs to the sales group, and whether a tax type's AplicaDocumentos letter
''' allows it. The sales group (Venta, DevolucionVenta, Cotizacion) is the same set that the letter
''' C excludes, so the two functions must change together.
''' </summary>
Public Module TipoDocHelper
    '----------------------------------------------------------------------
    ' Funciones para convertir otra información base a TipoDocumentoInventario
    '----------------------------------------------------------------------
    Public Function CastStringToTipoDocumentoInventario(tipoDocString As String) As TipoDocumentoInventario
        ' Each code must match exactly; any other string, including an empty one or Nothing,
        ' yields Ninguno rather than an error.
        If tipoDocString = "VE" Then
            Return TipoDocumentoInventario.Venta
        ElseIf tipoDocString = "DV" Then
            Return TipoDocumentoInventario.DevolucionVenta
        ElseIf tipoDocString = "CO" Then
            Return TipoDocumentoInventario.Compra
        ElseIf tipoDocString = "DC" Then
            Return TipoDocumentoInventario.DevolucionCompra
        ElseIf tipoDocString = "NA" Then
            Return TipoDocumentoInventario.NotaAjuste
        ElseIf tipoDocString = "NP" Then
            Return TipoDocumentoInventario.NotaProduccion
        ElseIf tipoDocString = "TB" Then
            Return TipoDocumentoInventario.Traslado
        ElseIf tipoDocString = "COTIZA" Then
            Return TipoDocumentoInventario.Cotizacion
        Else
            Return TipoDocumentoInventario.Ninguno
        End If
    End Function

    '----------------------------------------------------------------------
    ' Función para validar si un tipo de documento de DOCINV corresponde a
    ' ventas o a un tipo de equivalente
    '----------------------------------------------------------------------
    Public Function EsTipoDocumentoVentaOEquivalente(tipo As TipoDocumentoInventario) As Boolean
        ' Cotizacion counts as sales, so DefinirTipoValor prices quotes at ValorVenta.
        If tipo = TipoDocumentoInventario.Venta Then
            Return True
        ElseIf tipo = TipoDocumentoInventario.DevolucionVenta Then
            Return True
        ElseIf tipo = TipoDocumentoInventario.Cotizacion Then
            Return True
        Else
            Return False
        End If
    End Function


    '----------------------------------------------------------------------
    ' Funciones para determinar si aplica iva o retencion según iva de
    ' aplicación por documento
    '----------------------------------------------------------------------
    Public Function DefineAplicaDocumentoTipoIva(
        tipoIvaActual As IvaTipo,
        tipo As TipoDocumentoInventario) As Boolean

        ' C blocks the sales group, and V blocks purchases and purchase returns; every other
        ' letter and every other document falls through to True. For example, V with NotaAjuste
        ' returns True, while V with Compra returns False.
        Select Case tipoIvaActual.AplicaDocumentos
            Case "C"
                If tipo = TipoDocumentoInventario.Venta Then
                    Return False
                ElseIf tipo = TipoDocumentoInventario.DevolucionVenta Then
                    Return False
                ElseIf tipo = TipoDocumentoInventario.Cotizacion Then
                    Return False
                End If
            Case "V"
                If tipo = TipoDocumentoInventario.Compra Then
                    Return False
                ElseIf tipo = TipoDocumentoInventario.DevolucionCompra Then
                    Return False
                End If
        End Select

        Return True
    End Function
End Module
