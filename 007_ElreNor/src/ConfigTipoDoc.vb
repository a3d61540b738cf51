''' <summary>
''' Holds configuration records for document types. ConfigTipoDoc nests a Consecutivos numbering
''' definition plus ComprobanteContable and ComprobanteContAnulacion, and it surfaces the two
''' Comprobante descriptions through read-only properties. ConfigTipoDocOficina is a flat variant
''' that refers to the numbering only by IdConsecutivo, and Consecutivos holds a Long range with
''' prefix, suffix, separator and a year flag.
''' </summary>
Public Class ConfigTipoDoc
    ''' <summary>
    ''' The nested objects are created here, so on a fresh instance the description properties read
    ''' from real Comprobante objects rather than Nothing.
    ''' </summary>
    Public Sub New()
        Me.Consecutivo = New Consecutivos
        Me.ComprobanteContable = New Comprobante
        Me.ComprobanteContAnulacion = New Comprobante
    End Sub
    Public Property IdConfigTipoDoc As String
    Public Property IdTipoDoc As String
    Public Property NombreTipoDoc As String
    Public Property Consecutivo As Consecutivos
    Public Property TipoCompContab As String
    Public Property TipoCompContabAnulacion As String
    Public Property ComprobanteContable As Comprobante
    Public Property ComprobanteContAnulacion As Comprobante
    Public Property FechaUltActualizacion As DateTime
    Public Property TipoCompPresupuestal As String
    Public Property NombreTipoCompPresupuestal As String
    Public Property TipoCompPresupuestalAnulacion As String
    Public Property NombreTipoCompPresupuestalAnulacion As String

    Public Property Oficina As Integer
    Public Property UsuarioCrea As String
    Public Property FechaCrea As DateTime
    Public Property ModificadoPor As String
    Public Property Activo As Boolean

    Public ReadOnly Property DescripcionComp As String
        Get
            ' These properties are settable, so a caller may assign Nothing, and this guard then
            ' returns an empty string instead of throwing.
            If Me.ComprobanteContable IsNot Nothing Then
                Return Me.ComprobanteContable.DescripcionComprobante
            End If
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property DescripcionCompAnulacion As String
        Get
            If Me.ComprobanteContAnulacion IsNot Nothing Then
                Return Me.ComprobanteContAnulacion.DescripcionComprobante
            End If
            Return String.Empty
        End Get
    End Property
End Class
Public Class ConfigTipoDocOficina
    Public Property IdConfigTipoDoc As String
    Public Property Nombre As String
    Public Property IdTipoDoc As String
    Public Property IdConsecutivo As String
    Public Property Oficina As Integer
    Public Property TipoCompContab As String
    Public Property TipoCompPresupuestal As String

End Class


Public Class Consecutivos
    Public Property Codigo As String
    Public Property Nombre As String
    ''' <summary>
    ''' Long allows values beyond the Integer range used for NumeroDesde and NumeroHasta in the
    ''' resolution class.
    ''' </summary>
    Public Property ValorDesde As Long
    Public Property ValorHasta As Long
    Public Property Prefijo As String
    Public Property Sufijo As String
    Public Property Separador As String
    Public Property Activo As Boolean
    Public Property UsuarioCreacion As String
    Public Property IncluirAnio As Boolean
End Class
