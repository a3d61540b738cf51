''' <summary>
''' Plain data holders for person types, phone entries, sequence counters, default values,
''' transaction permission requests, report designs, tables and general settings. Their only
''' behaviour is a few read-only properties that turn single-letter Estado codes, or a numeric code,
''' into display text. No type calls another and none holds shared state, so each can be filled and
''' read in any order.
''' </summary>
Public Enum TipoPersona
    Todos
    Natural
    Juridica
    ClienteBanco
    Persona
End Enum

Public Class Telefonos

    Public Property CodigoDireccion As Integer
    Public Property NumeroTelefono As Integer
    Public Property Telefono As String
    Public Property Tipo As String
    Public Property Descripcion As String

End Class

Public Class Secuenciales
    Public Property NombreTabla As String
    Public Property Descripcion As String
    Public Property Siguiente As Integer
End Class

Public Class ValoresPredeterminados
    Public Property Sec As Long
    Public Property Oficina As Integer
    Public Property Formulario As Integer
    Public Property CampoInd As Integer
    Public Property CampoTxt As String
    Public Property Valor As String
    Public Property UsuarioCrea As String
    Public Property TerminalCrea As String
    Public Property FechaCrea As Date
End Class

Public Class SolicitaPermisoTransaccion
    Public Property Secuencial As Integer
    Public Property NumeroTransaccion As Integer
    Public Property Descripcion As String
    Public Property CodigoUsuario As Integer
    Public Property NombreUsuario As String
    Public Property CodigoUsuarioAutoriza As Integer
    Public Property NombreUsuarioAutoriza As String
    Public Property FechaSolicitud As DateTime
    Public Property Observacion As String
    Public Property Estado As String
    Public Property Terminal As String
    Public Property JsonParametros As String

    ''' <summary>
    ''' The label is derived from Estado. "P", "R" and "A" each map to their own label. Every other
    ''' value falls through to CADUCADO, including Nothing, an empty string or an unlisted code.
    ''' </summary>
    Public ReadOnly Property EstadoTexto As String
        Get
            If Estado = "P" Then
                Return "PENDIENTE"
            ElseIf Estado = "R" Then
                Return "RECHAZADO"
            ElseIf Estado = "A" Then
                Return "APROBADO"
            Else
                Return "CADUCADO"
            End If
        End Get
    End Property

End Class

Public Class ReporteDiseños
    Public Property Id As Int16
    Public Property Nombre As String
    Public Property Archivo As Byte()
    Public Property Estado As String
    Public Property UsuarioModificacion As String
    ''' <summary>
    ''' Nullable, so a record can carry no modification date at all. This differs from the plain
    ''' Date used for FechaCrea.
    ''' </summary>
    Public Property FechaModificacion As Date?
    Public Property TipoPlantilla As String

    ''' <summary>
    ''' Only an Estado of exactly "V" reads as Vigente. Nothing, an empty string or any other code
    ''' reads as Inactivo.
    ''' </summary>
    Public ReadOnly Property TextoEstado As String
        Get
            If Estado = "V" Then
                Return "Vigente"
            Else
                Return "Inactivo"
            End If
        End Get
    End Property
End Class

Public Class Tablas
    Public Property Codigo As Int16
    Public Property NombreTabla As String
    Public Property Descripcion As String
    Public Property Estado As String     ' V  etc

    ''' <summary>
    ''' Uses the same rule as ReporteDiseños, where only "V" is Vigente and anything else is
    ''' Inactivo.
    ''' </summary>
    Public ReadOnly Property TextoEstado As String
        Get
            If Estado = "V" Then
                Return "Vigente"
            Else
                Return "Inactivo"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gives the text form of Codigo, so Codigo 15 yields "15". It is read-only and always follows
    ''' Codigo, so callers change Codigo rather than Id.
    ''' </summary>
    Public ReadOnly Property Id As String
        Get
            Return String.Format("{0}", Codigo)
        End Get
    End Property

End Class

Public Class ConsultorPreciosParametros
    Public Property Id As Integer
    Public Property Titulo As String
    Public Property MostrarTitulo As Boolean
    Public Property DuracionImagenes As Integer
End Class

Public Class ParametrosGeneral

    Public Property CtrlFecVentasEmpresa As Boolean

    Public Property CtrlFecVentasFecServ As Boolean

    Public Property CtrlFecVentasFecTrabajo As Boolean

End Class
