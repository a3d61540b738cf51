' Holds the configuration of one document type as plain settable properties: numbering range and
' next number, print layout and margins, image bytes for logos and watermark, resolution data, a
' one-letter state code and audit fields. A few read-only properties turn those stored values into
' display strings. Each derived property reads the current field values on every access, so no
' call order is required. Only the list of related resolution entries is created with the object;
' the byte arrays and strings start as Nothing until assigned.
Imports GarroRa

Public Class Comprobante
    Property Codigo As Short
    Property TipoComprobante As String
    Property IdComprobante As Byte
    Property Oficina As Byte
    Property DescripcionComprobante As String
    Property NumeroInicial As Integer
    Property NumeroSiguiente As Integer
    Property NumeroAutomatica As Boolean
    Property NumeroItems As Short
    Property NumeroCopias As Byte
    Property Titulo As String
    Property RequiereTercero As Boolean
    Property RequiereCheque As Boolean
    Property RequiereComentario As Boolean
    Property Estado As String
    Property Cuenta As String
    Property CambiaCuenta As Boolean
    Property CambiaTercero As Boolean
    Property AceptaOtrosTerceros As Boolean
    Property TamañoPagina As Byte
    Property MargenDerecho As Short
    Property MargenIzquierdo As Short
    Property MargenSuperior As Short
    Property MargenInferior As Short
    Property ImprimeLogo As Boolean
    Property FormatoCheque As Byte
    Property FormatoFechaCheque As Byte
    Property Resolucion As String
    Property FechaResolucion As DateTime
    Property Prefijo As String
    Property NumeroDesde As Integer
    Property NumeroHasta As Integer
    Property FacturaPos As Boolean
    Property ModeloFacturaPos As Byte
    Property Mensaje As String
    Property ImpRPX As Boolean
    Property ArcRPX As String
    Property FormaPagoPredeterminada As Short
    Property TerceroPredeterminado As Long
    Property UsuarioCrea As String
    Property FechaCrea As Date
    Property UsuarioModifica As String
    Property FechaModifica As Date
    Property TipoFactura As Byte
    Property SecComprobante As Integer
    Property RellenaZeros As Boolean
    Property RedondeaIVA As Boolean
    Property FormatoMensaje As String
    Property MensajeLegal As String
    Property FormatoMensajeLegal As String
    Property UsaMarcaAgua As Boolean
    Property ImageMarcaAgua As Byte()
    Property UsaLogoD As Boolean
    Property ImageLogoD As Byte()
    Property UsaLogoEncabezado As Boolean
    Property LogoEncabezado As Byte()
    Property AVTermRes As Boolean
    Property FacAV As Short
    Property DiasAV As Short
    Property NumImpresion As Byte
    Property TextoOrg As String
    Property TextoC1 As String
    Property TextoC2 As String
    Property ModeloFraStd As Byte
    Property ManejoNIIF As Byte
    Property Cantidad As Integer
    Property CantidadMovimientos As Integer
    Property FechaUltimo As Date
    ''' <summary>
    ''' Each instance gets its own empty list, so callers can Add entries without checking for
    ''' Nothing first.
    ''' </summary>
    Property ListaComprobanteResDian As New List(Of ComprobantesResDian)
    Property MostrarTotalItemsFactura As Boolean
    Property TipoFuenteReporte As String
    Property TamañoFuenteReporte As Decimal
    Property EsDevolucionElectronica As Boolean
    Property TipoManejaEn As Integer
    Property RequiereValidacion As Boolean
    Property CentroCosto As Integer
    Property TieneCaja As Boolean
    Public ReadOnly Property CodigoConTipo As String
        Get
            ' IdComprobante is not padded here. For example, "FV" with 3 gives "FV-3". If
            ' TipoComprobante is Nothing, the & operator treats it as empty, which gives "-3".
            Return TipoComprobante & "-" & IdComprobante
        End Get
    End Property

    Public ReadOnly Property CodigoConTipoConfigPosElectronico As String
        Get
            ' PadLeft only adds zeros up to two characters and never truncates. For example, 3
            ' gives "FV-03" and 12 gives "FV-12". A value of 150 stays three digits and gives
            ' "FV-150".
            Return TipoComprobante & "-" & IdComprobante.ToString.PadLeft(2, "0"c)
        End Get
    End Property

    Public ReadOnly Property EstadoTexto As String
        Get
            ' Only the exact codes "V", "I" and "B" map to a label. Any other value, including
            ' Nothing or an empty string, falls through to "Sin Estado".
            If Estado = "V" Then
                Return "Vigente"
            ElseIf Estado = "I" Then
                Return "Inactivo"
            ElseIf Estado = "B" Then
                Return "Bloqueado"
            Else
                Return "Sin Estado"
            End If
        End Get
    End Property
    Public ReadOnly Property ManejaNiffTexto As String
        Get
            ' Only the value 1 produces text. Zero and every other byte value return an empty
            ' string.
            If ManejoNIIF = 1 Then
                Return "Local y NIFF"
            Else
                Return ""
            End If
        End Get
    End Property

    ReadOnly Property Id As String
        Get
            ' Codigo is formatted with the current culture's defaults. For example, 15 becomes
            ' "15" and -15 becomes "-15".
            Return String.Format("{0}", Codigo)
        End Get

    End Property
    Public Property NumeroFormato As Integer
    Public Property NombreCuentaAsignada As String
End Class
