''' <summary>
''' Extends SolicitudContratacion with plain string codes and the requester's name, and adds no
''' logic or validation.
''' </summary>
Public Class SolicitudContratacionDTO
    Inherits SolicitudContratacion

    Public Property CodigoTipoContratacion As String
    Public Property CodigoClaseSolicitud As String
    Public Property CodigoModalidadProceso As String
    Public Property CodigoRubropresupuestal As String
    Public Property NombreFuncionarioSolicitante As String

End Class
