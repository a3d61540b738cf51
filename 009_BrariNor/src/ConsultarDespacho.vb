''' <summary>
''' Holds one dispatch in a flat, text-oriented shape. Its dates and the system timestamp are
''' Strings rather than DateTime, so any formatting or parsing happens wherever the values are
''' filled or read.
''' </summary>
Public Class ConsultarDespacho
    Public Property codigodespacho As String
    Public Property fecha As String
    Public Property Tercero As Long
    Public Property nombretercero As String
    Public Property docRetira As String
    Public Property nombreRetira As String
    Public Property comentario As String
    Public Property anulado As Boolean
    Public Property fechadelsistema As String
    Public Property usuariocrea As String
    Public Property termialcrea As String
    Public Property usuarioanula As String
    Public Property terminalanula As String
    Public Property fechaanula As String
    Public Property idTipoCom As Integer
    Public Property tipoCom As String
    Public Property secCom As String
    Public Property despachoid As Integer
    Public Property NombreBD As String
    ''' <summary>
    ''' No constructor creates this list, so it is Nothing until a caller assigns one.
    ''' </summary>
    Public Property ListaItemsDespacho As List(Of ConsultaGeneraDocumento)


End Class
