''' <summary>
''' Carries the general header of a request as auto-properties. Most fields pair a string identifier
''' with its code or display name, and none are validated or derived.
''' </summary>
Public Class SolicitudGeneralDto
    Public Property TipoContratacionId As String
    Public Property CodigoTipoContratacion As String
    Public Property ClaseSolicitudId As String
    Public Property CodigoClaseSolicitud As String
    Public Property ModalidadProcesoId As String
    Public Property CodigoModalidadProceso As String
    Public Property AreaSolicitanteId As String
    Public Property AreaSolicitanteNombre As String
    Public Property AreaPresupuestoId As String
    Public Property AreaPresupuestoNombre As String
    Public Property FuncionarioSolicitante As String
    Public Property NombreFuncionarioSolicitante As String
    Public Property CargoFuncionarioSolicitante As String
    ''' <summary>
    ''' This is an Integer, so it reads 0 when never set, while the string members read Nothing.
    ''' </summary>
    Public Property Vigencia As Integer

End Class
