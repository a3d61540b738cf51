' Uploads locally stored inventory documents to the remote accounting and billing APIs and manages
' the local sync machinery around that upload. SubirDocumento resolves the document's voucher and
' saves the document remotely. It may then confirm the electronic voucher, and either deletes the
' local copy or writes it back flagged with the error. DetenerSincronizacionLocal stops the sync
' timer, waits for a running tick and then disposes the local database shared through
' DatabaseSesion. The remaining routines refocus the search box and warn when the server reports
' the current year's database nearing its size limit.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports PeldenixOffline
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Partial Public Class frmPrincipal
    Inherits UserControl

#Region "Facturacion"

    ''' <summary>
    ''' Uploads happen only outside offline mode, and each remote call runs through Task.Run to keep
    ''' the UI thread free. When either voucher lookup returns no Item2, the document is left
    ''' untouched in the local table.
    ''' </summary>
    Private Async Function SubirDocumento(Documento As ZalvaBex.DocumentoInventario) As Task(Of List(Of ZalvaBex.DocumentoInventario))
        If Parametros.ModoOffline = False Then

            Dim ResComprobante = Await Task.Run(Function() ApiContabilidad.ComprobantesGetByCodigoYSecVenta(Documento.CodVenta, Documento.NumeroInterno))

            If Not IsNothing(ResComprobante.Item2) Then
                Dim ResComprob = (Await Task.Run(Function() ApiContabilidad.ComprobantesDianGetByCodigoAndSecComprobante(ResComprobante.Item2.TipoFactura, ResComprobante.Item2.SecComprobante)))

                If Not IsNothing(ResComprob.Item2) Then

                    Dim Comprobante As ComprobantesResDian = ResComprob.Item2

                    Dim docInventario As New ZalvaBex.RequestDocumentoInventario With {
                            .Documento = Documento,
                            .NumeroDocumentoAutomatico = True,
                            .Contabilizar = True,
                            .ValidarExistencia = True
                        }

                    Dim resp As (Respuesta As ApiResponse, DocumentoCreado As ZalvaBex.DocumentoInventario) = Await Task.Run(Function() ApiFacturacion.GuardarDocumento(docInventario))
                    If resp.Respuesta.Resultado = ApiEstado.Ok Then

                        Dim ven As ZalvaBex.DocumentoInventario = resp.DocumentoCreado

                        ' Confirmation uses the type and sequence of the document returned by the
                        ' API, not the local one. It runs only for voucher type codes 4 or 6 that
                        ' carry a non-blank technical key.
                        If (Comprobante.TipoFactura = 4 Or Comprobante.TipoFactura = 6) And Not String.IsNullOrWhiteSpace(Comprobante.ClaveTecnica) Then

                            Dim ResConfirmacion As ApiResponse = Await Task.Run(Function() ApiContabilidad.ComprobantesDianUpdateByKey(ven.TipoDocumento, ven.SecComprobante))
                            If ResConfirmacion.Resultado = ApiEstado.Ok Then

                                ' The order release is started without being awaited, so its
                                ' result is never checked and the local delete below proceeds at
                                ' once.
                                Task.Run(Function() ApiFacturacion.PedidoLiberarByDocId(ven.IdDocVenta))
                            ElseIf Not IsNothing(ResConfirmacion.ObjetoRes) Then ' si tiene error lo guardamos en archivo
                                ' A failed confirmation is only written to a timestamped text
                                ' file. The upload still counts as done, and the local row is
                                ' deleted below.
                                Dim JsonTexto = JsonConvert.SerializeObject(ResConfirmacion.ObjetoRes)

                                Helper.StringToFileTxt(JsonTexto, $"VE_{ven.Secuencial}_{Date.Now:dd-MM-yyyy_HH-mm-ss}")
                            End If

                        End If

                        ' Borramos de la tabla local
                        PeldenixModulo.BorrasDatosDocumentoPorId(Documento.Id)
                        ' Listeners refresh the sync icon after every change to the local table,
                        ' on this success path and on the failure path below.
                        Observable.Notify(TiposEventosObservables.ActualizarIconoSincronizacion)

                    Else ' Guardar en la tablaDocumentos offLine con error
                        ' On a failed save the document is written back to the local table with
                        ' TieneError set and the API's detail text, so it stays stored locally
                        ' with the reason attached.
                        Documento.TieneError = True
                        Documento.MensajeError = resp.Respuesta.DetalleTexto
                        Await PeldenixModulo.GuardarDocumentoEnTabla(Of ZalvaBex.DocumentoInventario)(Documento)
                        Observable.Notify(TiposEventosObservables.ActualizarIconoSincronizacion)
                        ' Guardar logs Doc con Error
                        Helper.StringToFileTxt(JsonConvert.SerializeObject(resp.Respuesta), $"{Documento.TipoDocumento}-{Documento.SecComprobante}_{Date.Now:dd-MM-yyyy}", $"{AppDomain.CurrentDomain.BaseDirectory}LogsJsonDocOffline")
                    End If

                End If

            End If

        End If

        ' The result does not depend on the upload outcome. It lists every document in the local
        ' DatosDocumentos table marked Terminado, or an empty list when no local database is open,
        ' and a document that was uploaded successfully is absent because it was deleted above.
        If IsNothing(DatabaseSesion.DatabaseActual) = True Then Return New List(Of ZalvaBex.DocumentoInventario)
        Return DatabaseSesion.DatabaseActual.TraerListadeTabla(Of ZalvaBex.DocumentoInventario)("DatosDocumentos").Where(Function(d) d.Terminado).ToList()

    End Function
#End Region


    ''' <summary>
    ''' Focus is set at once and then, after 100 ms, set again only if the search tooltip is still
    ''' open and keyboard focus has left the general search panel.
    ''' </summary>
    Private Async Sub EnfocarBuscadorAlAbrir()
        RegresarFocoBuscador()
        Await Task.Delay(100)

        If tooltipBusqueda.IsOpen AndAlso
                   Not pnlBusquedaGeneral.IsKeyboardFocusWithin Then

            RegresarFocoBuscador()
        End If

    End Sub
    Private Async Function DetenerSincronizacionLocal() As Task(Of Boolean)
        Try
            ' The timer is stopped and the flag is set before the wait, so the loop only has to
            ' outlast a tick that is already running.
            PeldenixModulo.TimerSync.Stop()
            PeldenixModulo.DetenerSicronizacion = True

            ' Waits for a running sync tick to finish before disposing the database it uses;
            ' this loops for as long as PeldenixModulo.EjecutandoTimer stays True.
            While PeldenixModulo.EjecutandoTimer
                Await Task.Delay(1000)
            End While

            ' Once DatabaseActual is cleared, SubirDocumento returns an empty list until a
            ' database is assigned again. Any exception in this block is swallowed and the
            ' function still returns True.
            DatabaseSesion.DatabaseActual.DisposeDatabase()
            DatabaseSesion.DatabaseActual = Nothing
        Catch ex As Exception
            ' Error al detener timer o cerrar base de datos, pero continuamos
        End Try

        Return True
    End Function

    Private Async Sub VerificarEstadoBaseDatos()
        Dim resp As ApiResponse = Await Task.Run(Function() ApiGeneral.VerificarEstadoBaseDatos())

        If resp.Resultado = ApiEstado.Ok Then
            If Not IsNothing(resp.ObjetoRes) Then
                ' ObjetoRes must already be a JArray; any other shape makes TryCast yield Nothing,
                ' and no alert is shown.
                Dim jArray As JArray = TryCast(resp.ObjetoRes, JArray)
                If Not IsNothing(jArray) AndAlso jArray.Count > 0 Then
                    Dim nombreBD As JToken = jArray(0)("NombreBD")
                    Dim Tamano As JToken = jArray(0)("Tamano_GB")

                    ' The alert fires whenever the first row has a NombreBD value. The size is
                    ' never compared here, and the 10 GB limit appears only in the message text.
                    If Not IsNothing(nombreBD) Then
                        Dim Mensaje As String = $"La Base de Datos del año actual '{Parametros.FechaTrabajo.Year}' esta llegando al limite. Peso actual '{Tamano} GB', limite '10 GB'"

                        Dim Icono As ImageSource = New BitmapImage(New Uri($"/AlbeNor;component/Recursos/Iconos/Acciones/ServidorBaseDatos_100x100.png", UriKind.Relative))
                        PeldenixNotificacion.Mostrar(Mensaje, $"Alerta de Base de Datos", 8, Icono, New SolidColorBrush(Colors.Red), TipoNotificacion.NoAplica, Nothing, True)
                    End If
                End If
            End If


        End If
    End Sub


End Class
