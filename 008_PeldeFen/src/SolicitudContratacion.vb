''' <summary>
''' Holds one contracting request as a plain record of auto-properties with no logic, so every field
''' starts at its type default: strings Nothing, numbers zero, dates DateTime.MinValue and Activo
''' False. Only ListaSolicitudItem is initialized, to an empty list, so callers can add items
''' without a null check. ValorEstimado is stored on its own, since nothing here sums it from the
''' items' ValorTotal. The budget fields Vigencia, IdDocumentoCDP and RubroPresupuestalId are also
''' not copied down to the items.
''' </summary>
Public Class SolicitudContratacion

    Public Property Id As String
    Public Property Codigo As String
    Public Property TipoContratacionId As String
    Public Property ClaseSolicitudId As String
    Public Property ModalidadProcesoId As String
    Public Property TramiteId As String
    Public Property InstanciaFlujoId As String
    Public Property AreaSolicitanteCodigo As String
    Public Property AreaSolicitanteNombre As String
    Public Property FuncionarioSolicitante As String
    Public Property CargoFuncionarioSolicitante As String
    Public Property AreaPresupuestoCodigo As String
    Public Property AreaPresupuestoNombre As String
    Public Property Objeto As String
    Public Property Justificacion As String
    Public Property Alcance As String
    Public Property ObjetoTexto As String
    Public Property JustificacionTexto As String
    Public Property AlcanceTexto As String
    Public Property LugarEjecucion As String
    Public Property LugarEntrega As String
    Public Property ZonaMunicipio As String
    Public Property LiderSolicitante As String
    Public Property LiderBeneficiario As String
    Public Property InterventorSupervisorSugerido As String
    Public Property RubroPresupuestalId As String
    Public Property IdDocumentoCDP As Integer
    Public Property Vigencia As Integer
    Public Property ValorEstimado As Decimal
    Public Property FechaSolicitud As DateTime
    Public Property UsuarioRegistro As String
    Public Property FechaCreacion As DateTime
    Public Property FechaActualizacion As DateTime
    Public Property Activo As Boolean

    Public Property ListaSolicitudItem As New List(Of SolicitudItemContratacion)

End Class
