' Holds one inventory document (a sale, return, purchase, adjustment, transfer or other stock
' note) as header fields plus lists of movement lines, extra entries and attachments. The
' constructor and the list initializers give every new instance a MaquinaFactura and three empty
' lists, so none of these starts as Nothing. Read-only properties derive display text from the
' approval state byte and from the two-letter TipoDocumento code. CodVenta and NumeroInterno are
' not stored on their own; they read through to IdTipoComprobante and SecComprobante, so they
' follow those values whenever they change.
Imports VelraRo.Logica.Reportes
Imports ElreNor.ReportesDefinidos
Imports BelneLio.Logica.Conexion
Imports BelneLio.Logica.SysInfo

Public Class DocumentoInventario

    Public Sub New()
        ' Created here so code using a new document can reach MaquinaFacturadora without a null
        ' check; assigning the property later replaces this instance.
        MaquinaFacturadora = New MaquinaFactura
    End Sub

    ''' <summary>
    ''' No values are set, so SP_IN_ContabilizaDocCloud is 0 and SP_IN_ContabilizaDocOtraVez is 1,
    ''' and ToString yields each member's name as text.
    ''' </summary>
    Enum RecontabilizaDocTipo
        SP_IN_ContabilizaDocCloud
        SP_IN_ContabilizaDocOtraVez
    End Enum

    Public Property Secuencial As Integer
    Public Property Oficina As Byte
    Public Property SecComprobante As Integer
    Public Property IdDocVenta As Integer
    ''' <summary>
    ''' The sale's voucher code and internal number, by which the offline upload finds its voucher: the
    ''' sales form sets them as IdTipoComprobante and SecComprobante.
    ''' </summary>
    Public ReadOnly Property CodVenta As Integer
        Get
            ' Widens a Short to an Integer, so every IdTipoComprobante value fits unchanged; for
            ' example, 12 returns 12.
            Return IdTipoComprobante
        End Get
    End Property
    Public ReadOnly Property NumeroInterno As Integer
        Get
            Return SecComprobante
        End Get
    End Property
    Public Property TipoDocumento As String
    Public Property Prefijo As String
    Public Property NumComprobante As String
    Public Property FechaDocumento As Date
    Public Property FechaFactura As Date
    Public Property Bodega As Integer
    Public Property Anulado As Boolean
    Public Property Inactivo As Integer
    Public Property Actualizado As Boolean
    Public Property Contabilizado As Boolean
    Public Property DocContable As Integer
    Public Property Tercero As Long
    ''' <summary>
    ''' Kept apart from Movimientos.Count and not synchronized with it by this class, so whoever
    ''' fills the list must also set this count.
    ''' </summary>
    Public Property TotalMovimientos As Short
    Public Property Valor As Decimal
    Public Property ValorIva As Decimal
    Public Property FormaPago As String
    Public Property FechaVencimiento As Date
    Public Property Vendedor As Short
    Public Property Comentario As String
    Public Property Usuario As String
    Public Property Terminal As String
    Public Property FechaSistema As Date
    Public Property TipoComprobante As String
    Public Property IdTipoComprobante As Short
    Public Property BodegaOrigen As Short
    Public Property BodegaDestino As Short
    Public Property SecTrasladoOrigen As Integer
    Public Property SecTrasladoDestino As Integer
    Public Property BdDevolucion As String
    Public Property DocumentoDevolucion As Long
    Public Property CedRef As String
    Public Property NomRef As String
    Public Property TipoFacturaElectronica As Integer
    Public Property Programa As String
    Public Property Banco As String
    Public Property NumeroConsignacion As String
    Public Property VrEfectivo As Decimal
    Public Property ValorConsignacion As Decimal
    Public Property Cobrador As Integer
    Public Property TerceroEstablecimiento As Short
    Public Property CodTransaccionCajaPos As Integer
    Public Property ActPrecio As Boolean
    Public Property ResolucionSecuencial As Integer
    Public Property NumeroResolucion As String
    Public Property TerceroOtro As Decimal
    Public Property ValorEfectivo As Decimal
    Public Property ValorOtros As Decimal
    Public Property ValorCambio As Decimal
    Public Property CantidadBolsas As Integer
    Public Property ValorBolsas As Decimal
    Public Property ValorConsumo As Decimal
    Public Property EstDIAN As String
    Public Property MensajeDIAN As String
    Public Property CUFE As String
    Public Property CodigoQR As Byte()
    Public Property TufacturaID As String
    Public Property EstCliente As String
    Public Property MsjCliente As String
    Public Property CC As Integer
    Public Property GeneradoEn As Byte
    Public Property CodigoDescuento As Integer
    Public Property PorcentajeDescuento As Decimal
    Public Property ValorDescuento As Decimal
    Public Property ReferenciaDescuento As String
    Public Property Moneda As Integer
    Public Property TRM As Decimal
    Public Property OrdenDIAN As String
    Public Property Doc As String
    Public Property Nombre As String
    Public Property TerEstab As Integer
    Public Property Estado As String
    Public Property Factura As String
    Public Property ValorTotal As Decimal
    ''' <summary>
    ''' The As New initializers run for each instance, so documents never share a list and an empty
    ''' document has Count 0 rather than Nothing.
    ''' </summary>
    Public Property Movimientos As New List(Of MovimientoInventario)
    Public Property Otros As New List(Of DocumentoOtros)
    Public Property Adjuntos As New List(Of DocumentoInventarioAdjunto)
    Public Property ValoresEnNegativo As Boolean
    Public Property Terminado As Boolean
    Public Property EsOffline As Boolean
    Public Property TieneError As Boolean
    Public Property MensajeError As String
    Public Property MaquinaFacturadora As MaquinaFactura
    ''' <summary>
    ''' A plain number held alongside the MaquinaFacturadora object; nothing in this class links the
    ''' two.
    ''' </summary>
    Public Property MaquinaFact As Integer
    Public Property DocumentoEnviado As Boolean
    Public Property EstadoAprobacion As Byte
    Public Property UsuarioAprobacion As String
    Public Property FechaAprobacion As Date
    Public ReadOnly Property EstaPendientePorAprobar As Boolean
        Get
            ' Only state 1 counts as pending. The default of 0 on a new document, and the states 2
            ' and 3, all give False.
            Return EstadoAprobacion = 1
        End Get
    End Property
    Public ReadOnly Property EstadoAprobacionTexto As String
        Get
            ' States 1, 2 and 3 map to fixed texts. The byte 0, which a new document starts with,
            ' and any other value fall to Case Else and give an empty string, so no approval label
            ' is shown.
            Select Case EstadoAprobacion
                Case 1 : Return "Pendiente por Aprobar"
                Case 2 : Return "Aprobado"
                Case 3 : Return "Rechazado"
                Case Else : Return ""
            End Select
        End Get
    End Property
    Public ReadOnly Property TipoDocTexto As String
        Get
            ' Under the default binary comparison the match is case-sensitive. Lowercase "ve", a
            ' padded "VE " or Nothing all reach Case Else and return "NO DEFINIDO".
            Select Case TipoDocumento
                Case "VE" : Return "REGISTRO DE VENTA"
                Case "DV" : Return "DEVOLUCION EN VENTA"
                Case "CO" : Return "REGISTRO DE COMPRA"
                Case "DC" : Return "DEVOLUCION EN COMPRA"
                Case "NA" : Return "NOTA DE AJUSTE"
                Case "EN" : Return "NOTA DE INGRESO"
                Case "SA" : Return "NOTA DE SALIDA"
                Case "NC" : Return "NOTA DE CONSUMO"
                Case "TR" : Return "TRASLADO DE INVENTARIO"
                Case "NP" : Return "NOTA DE PRODUCCION"
                Case Else : Return "NO DEFINIDO"
            End Select
        End Get
    End Property

    ''' <summary>
    ''' A backing field with no checks in either accessor, so Id stores and returns any Integer
    ''' exactly as given.
    ''' </summary>
    Private _Id As Integer
    Public Property Id As Integer
        Get
            Return _Id
        End Get
        Set(value As Integer)
            _Id = value
        End Set
    End Property


End Class
