' Models an audit record for an object stored as JSON. Its Cambios text holds a JSON array of
' field changes, which is parsed on demand into CambioAuditoria entries, each giving scope, field,
' before and after values.
Imports Newtonsoft.Json

Public Class AuditoriaObjeto
    Public Property Id As String
    Public Property Objeto As String
    Public Property Tipo As TipoObjetoJson
    Public Property UsuarioModifica As String
    Public Property FechaModifica As Date
    Public Property Terminal As String
    Public Property CodigoModifica As String
    Public Property Etiqueta As String
    Public Property Cambios As String

    ''' <summary>
    ''' The list is parsed once and then cached, so later edits to Cambios are not reflected. Blank
    ''' text, a JSON null or unparseable text all yield an empty list rather than an error.
    ''' </summary>
    Public ReadOnly Property ListaCambios As List(Of CambioAuditoria)
        Get
            If _listaCambios IsNot Nothing Then Return _listaCambios
            _listaCambios = New List(Of CambioAuditoria)
            If String.IsNullOrWhiteSpace(Cambios) Then Return _listaCambios

            Try
                Dim objeto = JsonConvert.DeserializeObject(Of List(Of CambioAuditoria))(Cambios)
                If objeto IsNot Nothing Then
                    _listaCambios = objeto
                End If

            Catch ex As Exception

            End Try
            Return _listaCambios
        End Get
    End Property
    Private _listaCambios As List(Of CambioAuditoria)

    Public ReadOnly Property TipoObjetoTexto As String
        Get
            ' Only PresupuestoInicial has a display label; every other type returns an empty
            ' string.
            Select Case Tipo
                Case TipoObjetoJson.PresupuestoInicial
                    Return "Presupuesto Inicial"
                Case Else
                    Return ""
            End Select
        End Get
    End Property
End Class

Public Class CambioAuditoria
    Public Property Ambito As String
    Public Property Campo As String
    Public Property Antes As String
    Public Property Despues As String
    Public Property Descripcion As String
End Class
