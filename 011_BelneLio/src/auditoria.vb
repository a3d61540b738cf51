''' <summary>
''' Documento (cabecera) que participa de una auditoría: enriquecido con
''' los datos nuevos de auditoría y lo necesario para calcular el estado
''' de revisión.
''' </summary>
Public Class DocumentoAuditoria

    'Documento base (Inv o CT)
    Public Property Origen As String
    Public Property Documento As Int32
    ''' <summary>
    ''' As a Byte, the office number must fit in 0 to 255.
    ''' </summary>
    Public Property Oficina As Byte
    Public Property Doc As String
    Public Property TipoDocumento As String
    Public Property FechaDocumento As DateTime
    Public Property FechaSistema As DateTime
    Public Property Tercero As Int64
    Public Property Nombre As String
    Public Property Valor As Decimal
    Public Property Usuario As String
    Public Property DocumentoContable As Int32
    Public Property Anulado As Boolean

    'Usuario y estado de aprobación (dato nuevo)
    Public Property EstadoAprobacion As Byte
    Public Property UsuarioAprobacion As String
    ''' <summary>
    ''' Stays Nothing until an approval date exists, unlike the non-nullable document dates above.
    ''' </summary>
    Public Property FechaAprobacion As Nullable(Of DateTime)

    'Dato nuevo de auditoría
    Public Property DiasCaptura As Int32
    Public Property Modificado As Boolean

    'Estado de revisión
    Public Property EstadoRevision As RevisionDocumento.EstadoRevision
    ''' <summary>
    ''' Set on its own and not computed from EstadoRevision, so the two can disagree if only one is
    ''' assigned.
    ''' </summary>
    Public Property EstadoRevisionTexto As String
    Public Property UltimoComentarioTipo As RevisionComentario.TipoComentario
    Public Property UsuarioRevision As String
    Public Property FechaRevision As Nullable(Of DateTime)

    'Propiedades derivadas (para pintar el grid / filtros)

    Public ReadOnly Property EsContable As Boolean
        Get
            ' Only the exact value "CT" counts as accounting; "IN", Nothing or any other text
            ' makes OrigenTexto return "Inventario".
            Return Origen = RevisionDocumento.OrigenContable
        End Get
    End Property

    Public ReadOnly Property OrigenTexto As String
        Get
            If EsContable Then
                Return "Contable"
            Else
                Return "Inventario"
            End If
        End Get
    End Property

    Public ReadOnly Property Rechazado As Boolean
        Get
            Return EstadoAprobacion = 3
        End Get
    End Property

    Public ReadOnly Property EstadoDocumentoTexto As String
        Get
            ' The order of checks sets precedence: a document that is both rejected and voided
            ' shows "Rechazado", and approval value 2 shows "Aprobado" only if not voided; any
            ' other case returns an empty string.
            If Rechazado Then
                Return "Rechazado"
            End If
            If Anulado Then
                Return "Anulado"
            End If
            If EstadoAprobacion = 2 Then
                Return "Aprobado"
            End If
            Return ""
        End Get
    End Property

    'Estado de revisión derivado (para accionar)

    Public ReadOnly Property SinRevisar As Boolean
        Get
            Return EstadoRevision = RevisionDocumento.EstadoRevision.SinRevisar
        End Get
    End Property

    Public ReadOnly Property TieneObservacionAbierta As Boolean
        Get
            Return EstadoRevision = RevisionDocumento.EstadoRevision.ConObservacion
        End Get
    End Property

    Public ReadOnly Property EsperaRespuesta As Boolean
        Get
            ' With an open observation whose last comment is an Observacion this is true; the
            ' unset default of 0 also differs from Respuesta, so it counts as awaiting an answer.
            Return TieneObservacionAbierta AndAlso UltimoComentarioTipo <> RevisionComentario.TipoComentario.Respuesta
        End Get
    End Property

    Public ReadOnly Property EsperaCierre As Boolean
        Get
            ' The complement of EsperaRespuesta within an open observation: when EstadoRevision is
            ' ConObservacion exactly one of the two is true, and neither is true otherwise.
            Return TieneObservacionAbierta AndAlso UltimoComentarioTipo = RevisionComentario.TipoComentario.Respuesta
        End Get
    End Property

End Class

''' <summary>
''' Documento de revisión de auditoría (cabecera) con sus comentarios.
''' </summary>
Public Class RevisionDocumento

    ''' <summary>
    ''' Stored as Byte, and 0 is the default, so a new instance starts as SinRevisar.
    ''' </summary>
    Public Enum EstadoRevision As Byte
        SinRevisar = 0
        Conforme = 1
        ConObservacion = 2
        Resuelta = 3
    End Enum

    ''' <summary>
    ''' The values that Origen is compared against; EsContable checks only the accounting one.
    ''' </summary>
    Public Const OrigenInventario As String = "IN"
    Public Const OrigenContable As String = "CT"

    Public Const PendienteResponder As String = "RESPONDER"
    Public Const PendienteCerrar As String = "CERRAR"

    Public Property Secuencial As Int32
    Public Property Origen As String
    Public Property Documento As Int32
    Public Property Oficina As Byte
    Public Property Estado As EstadoRevision
    Public Property EstadoTexto As String
    Public Property Usuario As String
    Public Property Terminal As String
    Public Property FechaSys As DateTime
    ''' <summary>
    ''' May be Nothing; UltimoComentario guards against that.
    ''' </summary>
    Public Property Comentarios As List(Of RevisionComentario)

    Public ReadOnly Property TieneObservacionAbierta As Boolean
        Get
            Return Estado = EstadoRevision.ConObservacion
        End Get
    End Property

    Public ReadOnly Property UltimoComentario As String
        Get
            ' A missing or empty list gives an empty string; otherwise the text of the list's last
            ' element is taken, so "last" means list order, not the latest FechaSys.
            If IsNothing(Comentarios) OrElse Comentarios.Count = 0 Then
                Return ""
            End If
            Return Comentarios.Last.Comentario
        End Get
    End Property

End Class

''' <summary>
''' Comentario de revisión de auditoría.
''' </summary>
Public Class RevisionComentario

    ''' <summary>
    ''' Numbering starts at 1, so an unassigned property of this type holds 0, which matches no
    ''' named member.
    ''' </summary>
    Public Enum TipoComentario As Byte
        MarcaConforme = 1
        Observacion = 2
        Respuesta = 3
        Cierre = 4
    End Enum

    Public Property Secuencial As Int32
    Public Property Revision As Int32
    Public Property Tipo As TipoComentario
    Public Property Comentario As String
    Public Property Usuario As String
    Public Property Terminal As String
    Public Property FechaSys As DateTime
    Public Property Descripcion As String

End Class

''' <summary>
''' Pendientes de auditoría del usuario actual.
''' </summary>
Public Class PendientesAuditoria

    Public Property PorResponder As Int32
    Public Property PorCerrar As Int32

    Public ReadOnly Property Total As Int32
        Get
            ' With default integer overflow checking, a sum above Int32.MaxValue throws an
            ' OverflowException instead of wrapping.
            Return PorResponder + PorCerrar
        End Get
    End Property

End Class
