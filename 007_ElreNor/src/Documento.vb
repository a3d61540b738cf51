' Holds the header of an accounting voucher document, with its movement lines and a list of
' earlier snapshots, and builds display text from the voucher type, voucher id and document
' number. The derived properties are read-only and compute their text on every read, so they
' always reflect the current stored fields.
Imports VelraRo
Imports BelneLio
Public Class Documento
    Public Property Secuencial As Integer
    Public Property Oficina As Integer
    Public Property TipoComprobante As String
    Public Property IdComprobante As Integer
    Public Property NumeroDocumento As Integer
    Public Property FechaDocumento As Date
    Public Property Tercero As Long
    Public Property Detalle As String
    Public Property Valor As Decimal
    Public Property TotalMovimientos As Integer
    Public Property Comentario As String
    Public Property NumeroCheque As String
    Public Property Usuario As String
    Public Property Terminal As String
    Public Property FechaSistema As Date
    Public Property Actualizado As Boolean
    Public Property Anulado As Boolean
    Public Property GeneradoEnVehiculos As Boolean
    Public Property GeneradoEnInventario As Boolean
    Public Property SesionCrea As Integer
    Public Property SesionModifica As Integer
    Public Property Proceso As Integer
    Public Property NombreTerceroCheque As String
    Public Property UsuarioAnula As String
    Public Property FechaAnula As Date
    Public Property EsdeCierre As Boolean
    Public Property TerceroEstablecimiento As Short
    Public Property SecuencialTrasRel As Integer
    Public Property CentroCostoPredeterminado As Short
    Public Property Impuestos As Boolean
    Public Property ModoNIIF As Byte
    Public Property ActualizadoEnNIIF As Boolean
    Public Property Estado As String
    Public Property TipoComprobanteNombre As String
    ''' <summary>
    ''' Has no initializer, so it stays Nothing until assigned, unlike ListaDocumentosANT, which
    ''' starts as an empty list.
    ''' </summary>
    Public Property Movimientos As List(Of Movimiento)
    Public Property ListaDocumentosANT As New List(Of DocumentoContabilidadANT)
    Public ReadOnly Property CompCodigoConTipo As String
        Get
            ' Joins type and id with a hyphen, for example type "A" and id 5 give "A-5".
            Return TipoComprobante & "-" & IdComprobante
        End Get
    End Property
    Public ReadOnly Property DocumentoNombre As String
        Get
            Return TipoComprobante & "-" & IdComprobante & "-" & NumeroDocumento
        End Get
    End Property
    Public ReadOnly Property DocumentoNombreReporte As String
        Get

            ' A Nothing type or a zero id or number gives an empty string, and the Nothing check
            ' also keeps ToUpper from running on Nothing.
            If IsNothing(TipoComprobante) OrElse IdComprobante = 0 OrElse NumeroDocumento = 0 Then
                Return ""
            Else
                ' For type "a", id 5 and number 123 the result is "A 005 0000123". PadLeft only
                ' pads, so numbers longer than the width are kept whole.
                Return TipoComprobante.ToUpper() & " " & IdComprobante.ToString().PadLeft(3, "0"c) & " " & NumeroDocumento.ToString().PadLeft(7, "0"c)
            End If
        End Get
    End Property
    Public ReadOnly Property TextoAnulado As String
        Get
            If Anulado = True Then
                Return "SI"
            Else
                Return "NO"
            End If
        End Get
    End Property
    Public ReadOnly Property ManejoTexto As String
        Get
            ' Every value other than 1 and 2, including 0, falls to "NIIF".
            If ModoNIIF = 1 Then
                Return "Local"
            ElseIf ModoNIIF = 2 Then
                Return "Local y NIIF"
            Else
                Return "NIIF"

            End If
        End Get
    End Property
    Public Property CantImg As Integer
    Public Property EsCopia As Boolean
    Public Property CodModificacion As Integer
End Class
