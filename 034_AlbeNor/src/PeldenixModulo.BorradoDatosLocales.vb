' Keeps the local offline database in step with the server and with local documents. It stores an
' inventory document and stamps sync row 22 in the "Tablas" bookkeeping table. It asks the server
' which records were deleted since the date kept in audit row 25, removes those records locally
' and moves that date forward. It can also empty all local tables or one local table and then call
' ConsultarTablas to reload them. The "Tablas" rows carry the sync dates that these calls share
' between runs.
Imports MaterialDesignThemes.Wpf.Converters
Imports Newtonsoft.Json
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports BelveRo
Imports PeldenixOffline

Partial Public Class PeldenixModulo
    ''' <summary>
    ''' Returns the count from the final bookkeeping save. It stays 0 when Documento is Nothing or
    ''' when any step throws, because the exception is swallowed. The document is wrapped in a
    ''' one-item list because the save routine takes a list.
    ''' </summary>
    Public Shared Async Function GuardarDocumentoEnTabla(Of T)(ByVal Documento As DocumentoInventario) As Task(Of Integer)
        Dim ResRegistrosDatosDocumento As Integer
        Dim ListadoDocumentos As New List(Of DocumentoInventario)
        'Primero guardamos los datos Documentos
        Try
            If IsNothing(Documento) = False Then
                ListadoDocumentos.Add(Documento)
                'Guardamos la fecha de sincronizacion logueada
                Dim DatosTablasLocal As BdLocalTablas
                ' Row 22 is seeded only when it is absent. It is written again after the document
                ' save in any case, so the stored date ends up as the moment after the save.
                If DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas").Where(Function(x) x.id = 22).Count <= 0 Then
                    DatosTablasLocal = New BdLocalTablas
                    DatosTablasLocal.id = 22
                    DatosTablasLocal.FechaUltSincronizacion = DateTime.Now
                    DatosTablasLocal.NombreTabla = "DatosDocumentos"
                    Await Task.Run(Sub() DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(Of BdLocalTablas)(DatosTablasLocal, "Tablas"))
                End If
                ' Row 22 is written only after this save, so an exception here leaves the sync
                ' date as it was and returns 0.
                Await Task.Run(Function() DatabaseSesion.DatabaseActual.GuardarLista_InsertaOactualiza(Of T)(ListadoDocumentos, "DatosDocumentos"))
                DatosTablasLocal = New BdLocalTablas
                DatosTablasLocal.id = 22
                DatosTablasLocal.FechaUltSincronizacion = DateTime.Now
                DatosTablasLocal.NombreTabla = "DatosDocumentos"
                ResRegistrosDatosDocumento = Await Task.Run(Function() DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(Of BdLocalTablas)(DatosTablasLocal, "Tablas"))
            End If
        Catch ex As Exception

        End Try
        Return ResRegistrosDatosDocumento
    End Function

    ''' <summary>
    ''' Callers cannot await this Async Sub or see its failures. If the request or parsing throws
    ''' before the saves, local data and the audit row stay unchanged.
    ''' </summary>
    Public Shared Async Sub EliminarDatosLocalesBorrados(ApiConsulta As String)
        Dim ResListadoEliminado As New ApiResponse
        Dim ListaEliminados As New List(Of DatosEliminados)
        Dim ActualizoRegistrosEliminados As Boolean
        Dim IdAuditoria As Integer = 25
        Dim ResRegistrosAuditoria As BdLocalTablas
        Dim DatosConsultas As DatosSincroniza = Nothing
        Dim FiltroDatosLista = New RequestSincronizacion(Of String)("")

        Try
            ResRegistrosAuditoria = DatabaseSesion.DatabaseActual.TraerObjetoTablaPorCondicion(Of BdLocalTablas)(Function(x) x.id = IdAuditoria, "Tablas")
            If IsNothing(ResRegistrosAuditoria) = False Then
                ' The text puts the day before the month. With no audit row, the search starts
                ' from now, so a first run only asks for deletions from this moment on.
                FiltroDatosLista.FechaBusca = Format(ResRegistrosAuditoria.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss")
            Else
                FiltroDatosLista.FechaBusca = Format(Now, "dd/MM/yyyy HH:mm:ss")
            End If
            ResListadoEliminado = Api.ApiPOST(ApiConsulta, FiltroDatosLista, Nothing, False)
            If ResListadoEliminado.Resultado = ApiEstado.OK Then
                ' The payload is Base64 text of a compressed DatosSincroniza JSON, and its
                ' DatosJson holds the list of deletions as JSON again. When the response is not
                ' OK, ListaEliminados stays empty and the else branch runs.
                DatosConsultas = JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(ResListadoEliminado.ObjetoRes.ToString)))
                ListaEliminados = JsonConvert.DeserializeObject(Of List(Of DatosEliminados))(DatosConsultas.DatosJson)
            End If
            If ListaEliminados.Count > 0 Then
                'Eliminamos los registros que se Borraron
                ActualizoRegistrosEliminados = False
                For Each ListaEliminado In ListaEliminados
                    ' SeleccionarDatosTabla maps each deletion to a local table name and id.
                    ' Entries for which it returns Nothing are skipped and do not count as a
                    ' change.
                    Dim DatosTabla = PeldenixModulo.SeleccionarDatosTabla(ListaEliminado)
                    If DatosTabla IsNot Nothing Then
                        Await Task.Run(Sub() DatabaseSesion.DatabaseActual.BorrarDatosTablas(DatosTabla.NombreTabla, DatosTabla.Id))
                        ActualizoRegistrosEliminados = True
                    End If
                Next

                'Actualizamos la Fecha de Sync de la Tabla de Auditoria
                If ActualizoRegistrosEliminados = True OrElse ResRegistrosAuditoria Is Nothing Then
                    ' The sync date moves to now when at least one local row was deleted or no row was stored.
                    ' Otherwise the row read at the start is saved back unchanged.
                    ResRegistrosAuditoria = New BdLocalTablas With {.id = IdAuditoria, .FechaUltSincronizacion = Now, .FechaUltIntentoSincronizacion = Now, .NombreTabla = "AuditoriaEliminados"}
                End If
                ' The row is saved in both cases, so this is where a missing audit row gets
                ' created after deletions were received.
                Await Task.Run(Sub() DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(Of BdLocalTablas)(ResRegistrosAuditoria, "Tablas"))
            Else
                ' With no deletions, the row is read again instead of reusing the one from the
                ' start. An existing row keeps its sync date and only the attempt date moves, so
                ' the next request asks from the same point.
                Dim ResActualizaLogs As BdLocalTablas = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas").FirstOrDefault(Function(x) x.id = IdAuditoria)
                If ResActualizaLogs Is Nothing Then
                    ' First run with no stored audit row: both dates take the server's
                    ' FechaActualiza, or now when the server gave no data.
                    ResRegistrosAuditoria = New BdLocalTablas With {.id = IdAuditoria, .FechaUltSincronizacion = Now, .FechaUltIntentoSincronizacion = Now, .NombreTabla = "AuditoriaEliminados"}
                    If DatosConsultas IsNot Nothing Then
                        ResRegistrosAuditoria.FechaUltSincronizacion = DatosConsultas.FechaActualiza
                        ResRegistrosAuditoria.FechaUltIntentoSincronizacion = DatosConsultas.FechaActualiza
                    End If
                Else
                    ResRegistrosAuditoria = New BdLocalTablas With {.id = ResActualizaLogs.id, .FechaUltSincronizacion = ResActualizaLogs.FechaUltSincronizacion, .FechaUltIntentoSincronizacion = Now, .NombreTabla = ResActualizaLogs.NombreTabla}
                End If
                Await Task.Run(Sub() DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(Of BdLocalTablas)(ResRegistrosAuditoria, "Tablas"))
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Borramos solo los datos de las Tablas en la Base Local
    ''' </summary>
    ''' <returns></returns>
    Public Shared Async Function BorrarDatosTabla() As Task(Of ApiResponse)
        Dim ResRegistrosConsultados As New ApiResponse
        Try
            ' Every table except DatosDocumentos is cleared, including "Tablas". This removes rows
            ' 22 and 25, so the next deletion check starts from now.
            Dim resTipo As IEnumerable(Of String) = DatabaseSesion.DatabaseActual.TraerNombresTablas()
            'Borramos primero todas las Tablas de la base local excepto la de documentos
            For Each NombreTb In resTipo
                If NombreTb.ToString <> "DatosDocumentos" Then
                    DatabaseSesion.DatabaseActual.BorrarDatosTablas(NombreTb)
                End If
            Next
            ' The reload is awaited inside the Try. A failure there gives Estado "ERROR" with the
            ' message in Detalle, even though the tables are already empty.
            Await ConsultarTablas(Nothing, False, False, Nothing)
            ResRegistrosConsultados.Estado = "OK"
        Catch ex As Exception
            ResRegistrosConsultados.Estado = "ERROR"
            ResRegistrosConsultados.Detalle.Add(ex.Message)
        End Try
        Return ResRegistrosConsultados
    End Function
    ''' <summary>
    ''' Clears one table and reloads only that table. Exceptions reach the caller, and the optional
    ''' event type is passed on to ConsultarTablas.
    ''' </summary>
    Public Shared Async Function BorrarDatosTablaEspefica(NombreTabla As String, Optional ActualizarObservadorEspecifico As TiposEventosObservables = Nothing) As Task
        DatabaseSesion.DatabaseActual.BorrarDatosTablas(NombreTabla)
        Await ConsultarTablas(NombreTabla, True, False, ActualizarObservadorEspecifico)
    End Function
End Class

''' <summary>
''' Request of a sync query sent to the server: the date from which changes are wanted (FechaBusca)
''' and the filter given when it is created.
''' </summary>
Public Class RequestSincronizacion(Of T)
    Public Sub New(filtro As T)
        Me.Filtro = filtro
    End Sub
    Public Property Filtro As T
    ''' <summary>
    ''' Filled as text in day/month/year hours:minutes:seconds form, not as a date value.
    ''' </summary>
    Public Property FechaBusca As String
End Class
