#Region "Imports"
Imports System.Web
Imports System.Windows
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports SolvoTra
Imports DevExpress.Xpf.Core
Imports DevExpress.Xpf.Docking
Imports DevExpress.Xpf.Bars
Imports DevExpress.Xpf.Printing

#End Region

Partial Public Class frmPrincipal
    Inherits System.Windows.Controls.UserControl


#Region "Metodos"

    Private Async Sub VerificarNotasVersionAlConectar()
        ' Versión WPF: cargar la primera página y decidir de forma silenciosa si se abre el
        ' panel flotante de "Novedades". El panel NO debe aparecer ante acciones sin intervención
        ' del usuario: sólo lo abrimos si hay al menos una nota con versión estrictamente superior
        ' a la última leída por este usuario (o si es la primera vez que se ve el panel).
        Try
            If NotasVersionCargarPagina Is Nothing Then Return
            ' Asegura que el estilo del botón "versión" refleje un cursor de clic mientras está
            ' habilitado, sin importar si ya hay un release en el caché o si la primera carga
            ' viene del API.
            EstiloVersionComoLink(True)
            Dim contenido As NotasVersionPagina = Nothing
            Try
                contenido = Await Task.Run(Function() NotasVersionCargarPagina.Invoke(Nothing, NotasVersionTamanoPagina))
            Catch
            End Try
            ' Conectado is checked again after the await because the session can end while the
            ' page loads in the background. A failed load leaves contenido as Nothing, so nothing
            ' is shown.
            If contenido Is Nothing OrElse Not Conectado Then Return

            ' Determinar si hay novedades pendientes para el usuario actual.
            Dim lastSeen As String = Nothing
            If NotasVersionGetUltimaLeida IsNot Nothing Then lastSeen = NotasVersionGetUltimaLeida.Invoke()

            ' Cleared first so that reconnecting does not keep unread versions from an earlier
            ' check.
            notasVersionNoLeidas.Clear()
            If contenido.Notas.Count > 0 Then
                notasVersionMasReciente = contenido.Notas(0).Version
                ' With no last-read version, only the newest note counts as unread. The panel
                ' still opens for any note.
                If String.IsNullOrWhiteSpace(lastSeen) Then
                    notasVersionNoLeidas.Add(contenido.Notas(0).Version)
                Else
                    For Each item In contenido.Notas
                        If EsVersionMayor(item.Version, lastSeen) Then
                            notasVersionNoLeidas.Add(item.Version)
                        End If
                    Next
                End If
            End If

            MostrarPaginaNotasVersion(contenido, True)
            notasVersionInicializado = True

            ' Abrir el panel ÚNICAMENTE si hay nuevas versiones no leídas por el usuario.
            If contenido.Notas.Any(Function(n) String.IsNullOrWhiteSpace(lastSeen) OrElse EsVersionMayor(n.Version, lastSeen)) Then
                AbrirPanelNotasVersion()
            End If
        Catch
        End Try
    End Sub

    Private Async Sub CargarMasNotasVersion()
        ' Carga silenciosa de la siguiente página (sin overlay)
        If notasVersionCargando OrElse NotasVersionCargarPagina Is Nothing Then Return
        notasVersionCargando = True
        Try
            Dim contenido As NotasVersionPagina = Nothing
            ' Copied to a local so the background task uses the id read on this thread.
            Dim ultimoId = notasVersionUltimoId
            contenido = Await Task.Run(Function() NotasVersionCargarPagina.Invoke(ultimoId, NotasVersionTamanoPagina))
            If contenido Is Nothing Then Return
            MostrarPaginaNotasVersion(contenido, False)
        Catch
        Finally
            ' Reset in Finally so that a failed or empty load does not block later loads.
            notasVersionCargando = False
        End Try
    End Sub


    Private Async Sub ConsultarModoPrimo()

        Try

            Dim Respuesta1 = Await Task.Run(Function() ApiGeneral.ConsultarSiEsModoPrimo())
            ' On a non-OK answer or an exception, ModoPrimo keeps its previous value.
            If Respuesta1.Resultado = ApiEstado.OK Then
                ApiGeneral.ModoPrimo = DirectCast(Respuesta1.ObjetoRes, Boolean)
            End If

        Catch ex As Exception


        End Try
    End Sub

    Private Async Sub CambiarFechaBloqueoContabilidad()

        If Conectado = False Then Exit Sub

        Dim NuevaFechaBloqueo = PeldenixVentana.Mostrar(New frmCambioFecha() With {.FechaActual = EmpresaIngreso.FechaBloqueoContabilidad}, "Fecha Bloqueo Contabilidad", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)

        If Not IsNothing(NuevaFechaBloqueo) Then

            Dim CambioFechaContabilidad As Date = NuevaFechaBloqueo


            ' If the new accounting lock date is later than the inventory lock date, the inventory
            ' date moves with it. For example, accounting set to 31 March with inventory at 28
            ' February moves both. An equal or earlier date leaves inventory as it is.
            Dim CambiarInventario = IIf(CambioFechaContabilidad > EmpresaIngreso.FechaBloqueoInventario, True, False)

            Dim Respuesta = Await Task.Run(Function() Seguridad.Seguridad.CambiarFechaBloqueoContabilidad(CambioFechaContabilidad, EmpresaIngreso.Codigo, CambiarInventario))
            If Respuesta.Resultado = ApiEstado.OK Then
                ' The token is renewed only after the server accepts the change.
                Dim RespToken = Await RenovarToken()
                If RespToken.Resultado <> ApiEstado.OK Then PeldenixMensaje.Mostrar(RespToken.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            Else
                PeldenixMensaje.Mostrar(Respuesta.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If


        End If

    End Sub

    Private Async Sub CambiarFechaBloqueoinventario()

        If Conectado = False Then Exit Sub

        Dim loNuevaFechaBloqueo = PeldenixVentana.Mostrar(New frmCambioFecha() With {.FechaActual = EmpresaIngreso.FechaBloqueoInventario}, "Fecha Bloqueo Inventario", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)

        If Not IsNothing(loNuevaFechaBloqueo) Then

            Dim CambioFechaInventario As Date = loNuevaFechaBloqueo

            ' The inventory lock date may equal the accounting lock date but never be earlier.
            If CambioFechaInventario >= EmpresaIngreso.FechaBloqueoContabilidad Then

                Dim Respuesta = Await Task.Run(Function() Seguridad.Seguridad.CambiarFechaBloqueoInventario(CambioFechaInventario, EmpresaIngreso.Codigo))
                If Respuesta.Resultado = ApiEstado.OK Then
                    Dim RespToken = Await RenovarToken()
                    If RespToken.Resultado <> ApiEstado.OK Then PeldenixMensaje.Mostrar(RespToken.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                Else
                    PeldenixMensaje.Mostrar(Respuesta.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            Else
                PeldenixMensaje.Mostrar("La fecha de bloqueo de inventario no puede ser inferior a la fecha de contabilidad", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

        End If

    End Sub



#End Region

End Class
