' Holds a future budget document header together with the movements it owns. Its state, document
' type and origin are kept as enums and are also exposed as upper-case text that is rebuilt from
' the enum on each read. The movement list is created with the object, so callers can add to it
' without a null check.
Imports VelraRo

Public Class DocumentoPresupuestoFuturo
    Public Property IdDocumentoPresupuestoFuturo As Guid
    Public Property NumeroDocumento As String
    Public Property FechaDocumento As Date
    Public Property VigenciaBase As Int16
    Public Property EstadoDocumentoEnum As EstadoDocumento
    Public Property Observacion As String
    Public Property UsuarioCrea As String
    Public Property FechaCrea As Date
    Public Property UsuarioAprueba As String
    ''' <summary>
    ''' Date is a value type, so an unset approval or annulment date reads as Date.MinValue rather
    ''' than Nothing.
    ''' </summary>
    Public Property FechaAprueba As Date
    Public Property UsuarioAnula As String
    Public Property FechaAnula As Date


    Public Property TipoDocumentoEnum As TipoDocumentoPresupuestoFuturo
    Public Property NumeroOrigen As String
    Public Property TipoOrigenEnum As VelraRo.TipoOrigen

    Public Property MovimientoPresupuestalFuturo As New List(Of MovimientoPresupuestalFuturo)

    ''' <summary>
    ''' The upper-cased enum name. A value with no named member gives its number as text, for
    ''' example "7".
    ''' </summary>
    Public ReadOnly Property Estado As String
        Get
            Return EstadoDocumentoEnum.ToString.ToUpper
        End Get
    End Property

    Public ReadOnly Property TipoDocumento As String
        Get
            Return TipoDocumentoEnum.ToString.ToUpper
        End Get
    End Property

    Public ReadOnly Property TipoOrigen As String
        Get
            Return TipoOrigenEnum.ToString.ToUpper
        End Get
    End Property
End Class
