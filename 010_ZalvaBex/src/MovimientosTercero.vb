Public Class MovimientosTercero

    Public Property Codigo As String
    Public Property Nombre As String
    Public Property Cantidad As Decimal
    Public Property Cantpres As Decimal
    Public Property Presenta As String
    Public Property Peso As Decimal
    Public Property Item As Integer
    Public Property Valor As Decimal
    Public Property TipoDoc As String
    Public Property Prefijo As String
    Public Property TipoComp As String
    Public Property SecComp As Integer
    Public Property IdTipoComp As Integer
    Public Property NumComprobante As String
    Public Property FechaDoc As Date
    Public Property SecuencialMovimiento As Integer
    Public Property SecuencialDocumento As Integer 'Este secuencial es el del documento (Comprobante Contable) relacionado del movimiento. Buscarlo en la tabla detadoc cuando se haga Click derecho en el grid ventas.

    ''' <summary>
    ''' Display label for the grid, e.g. "VE" with Prefijo "FV" and NumComprobante "120" gives
    ''' "FV-120".
    ''' </summary>
    Public ReadOnly Property Documento() As String
        Get
            Dim texto As String = ""
            If TipoDoc = "VE" Then
                texto = texto & Prefijo
                texto = texto & "-" & NumComprobante
            Else
                ' Any other TipoDoc joins type, type id and sequence, e.g. "CE", 3, 45 gives
                ' "CE-3-45".
                texto = texto & TipoComp & "-" & IdTipoComp & "-" & SecComp
            End If

            Return texto
        End Get
    End Property


End Class
