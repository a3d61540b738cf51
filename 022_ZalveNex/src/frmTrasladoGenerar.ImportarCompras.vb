' Adds inventory movements to the transfer being built, either from an existing purchase document
' picked in a search dialog or from rows confirmed in an import wizard. Purchase movements are
' fetched from the billing API off the UI thread, marked with DC "C" and the origin warehouse,
' cost center and office, numbered after the movements already held, and appended to
' DocumentoActualOrigen.Movimientos, which the grid then shows. Imported rows go to the API
' together with a new document header and the current movements, and the generated movements are
' shown. Both paths share DocumentoActualOrigen and put a loading overlay around each API call.
Imports System.Windows
Imports VelraRo
Imports ZalvaBex
Imports ElreNor
Partial Public Class frmTrasladoGenerar
    Inherits System.Windows.Controls.UserControl

    Private Async Sub btnCompras_Click(sender As Object, e As RoutedEventArgs)
        ' Both offices and both warehouses must be filled before the dialog opens; otherwise only
        ' a message is shown.
        If Not String.IsNullOrWhiteSpace(txbOficinaOrigen.ValordelControl) And Not String.IsNullOrWhiteSpace(txbOficinaDestino.ValordelControl) Then
            If Not String.IsNullOrWhiteSpace(txbBodegaOrigen.ValordelControl) And Not String.IsNullOrWhiteSpace(txbBodegaDestino.ValordelControl) Then
                Dim FrmDocumento As New frmConsultaDocumentosAvanzada
                FrmDocumento.Parametro = "CO"
                ' The dialog is limited to "CO" documents; a cancelled dialog yields Nothing and
                ' nothing is added.
                Dim DocumentoSeleccionado = DirectCast(AlbeNor.PeldenixVentana.Mostrar(FrmDocumento, "Consulta Documentos", Me, 0, 0, False, False, 0, SizeToContent.Manual), DocumentoInventarioConsulta)

                If Not IsNothing(DocumentoSeleccionado) Then
                    AlbeNor.PeldenixCargando.SetCargando(Me, "Cargando Documento...")
                    ' Task.Run keeps the UI thread free during the call, and Await resumes on it,
                    ' so the grid can be updated afterwards.
                    Dim RespuestaMov = Await Task.Run(Function() ApiFacturacion.GetMovimientosInventarioPorDocumento(DocumentoSeleccionado.Secuencial))
                    AlbeNor.PeldenixCargando.RemoveCargando(Me)
                    ' A failed call or an empty list ends the handler silently, with no message.
                    If RespuestaMov.Item1.Resultado = ApiEstado.Ok Then
                        If RespuestaMov.Item2.Count > 0 Then
                            ' The origin warehouse is the one movements enter; the cast fails if
                            ' the selected item is not a Bodegas.
                            Dim BodegaIngreso = DirectCast(txbBodegaOrigen.ItemSeleccionado, Bodegas)
                            For Each Mov In RespuestaMov.Item2
                                Mov.DC = "C"
                                Mov.Bodega = BodegaIngreso.Codigo
                                Mov.CC = BodegaIngreso.Centrocosto
                                Mov.Oficina = txbOficinaOrigen.ValordelControl
                                ' Numbering continues from the current count: with 3 movements
                                ' held, the added ones get items 4, 5 and so on.
                                Mov.Item = DocumentoActualOrigen.Movimientos.Count + 1
                                DocumentoActualOrigen.Movimientos.Add(Mov)
                            Next
                            ' Clearing first makes the next assignment a change from Nothing, even
                            ' though the same list object is given back.
                            gridMovimientos.Datos = Nothing
                            gridMovimientos.Datos = DocumentoActualOrigen.Movimientos
                            CalcularNumeroItemMov()
                        End If
                    End If
                End If
            Else
                AlbeNor.PeldenixMensaje.Mostrar("Debe Seleccionar la Bodega de ingreso y de destino")
            End If
        Else
            AlbeNor.PeldenixMensaje.Mostrar("Debe Seleccionar la oficina de ingreso y de destino")
        End If

    End Sub


    ''' <summary>
    ''' Runs when the import wizard confirms; sender must be that wizard, since it is cast for the
    ''' overlay, the closing and the error grid.
    ''' </summary>
    Private Async Sub FrmImportar_ConfirmaImportacion(sender As Object, e As AlbeNor.ImportacionEventArgs)
        Dim Lista As DataTable
        Lista = e.ListaDatos
        Try
            Dim ImportaDatos = VelraRo.TableToClass.ToLIst(Of ZalvaBex.DatosGenerarMovimiento)(Lista)
            Dim FrmImportacion = DirectCast(sender, AlbeNor.frmImportarAsistente)
            If ImportaDatos.Count > 0 Then
                ImportaDatos = CambiarValoresImportados(ImportaDatos)
                Dim ComprobanteOrigen = DirectCast(txbDocumentoOrigen.ItemSeleccionado, Comprobante)
                ' Header for the import: type "TB", third party is the logged-in company, and the
                ' office comes from the session parameters rather than the origin office box.
                Dim GenerarDoc = New DocumentoInventario With {.FechaDocumento = dtpFechaDocumento.ValordelControl, .Tercero = AlbeNor.Parametros.EmpresaIngreso.Nit, .TipoDocumento = "TB", .TipoComprobante = ComprobanteOrigen.TipoComprobante, .IdTipoComprobante = ComprobanteOrigen.IdComprobante, .SecComprobante = txbDocOrigen.ValordelControl, .Oficina = AlbeNor.Parametros.OficinaIngreso.Codigo, .Bodega = txbBodegaOrigen.ValordelControl}
                AlbeNor.PeldenixCargando.SetCargando(FrmImportacion, "Importando listado de Movimientos")
                ' The current movements are sent along with the imported rows.
                Dim RespuestaAPI = Await Task.Run(Function() ApiFacturacion.SetImportarMovimientos(GenerarDoc, ImportaDatos, DocumentoActualOrigen.Movimientos))
                AlbeNor.PeldenixCargando.RemoveCargando(FrmImportacion)
                ' A Nothing response shows nothing and leaves the wizard open.
                If Not IsNothing(RespuestaAPI) Then
                    If RespuestaAPI.Item1.Resultado = ApiEstado.Ok Then
                        AlbeNor.PeldenixMensaje.Mostrar("Datos de Movimientos importados correctamente", "OK", MessageBoxButton.OK, MessageBoxImage.Information)

                        MostrarEnGridMovimientosImportados(RespuestaAPI.Item2.MovimientosGenerados)
                        AlbeNor.PeldenixVentana.Cerrar(Nothing, FrmImportacion)
                    Else
                        ' On failure the wizard stays open and its grid is reloaded with the rows
                        ' that failed, so the user can correct them.
                        RespuestaAPI.Item1.Detalle.Add("Revise el listado de Movimientos para ver el error")
                        AlbeNor.PeldenixMensaje.Mostrar(RespuestaAPI.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                        FrmImportacion.ActualizarDatosGrilla(VelraRo.TableToClass.ToDataTable(Of ZalvaBex.DatosGenerarMovimiento)(RespuestaAPI.Item2.ErroresGeneracion))
                    End If
                End If
            Else
                AlbeNor.PeldenixMensaje.Mostrar($"La lista de Movimientos no contiene ningun elemento", "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
            End If
        Catch ex As Exception
            ' Clears the wizard's overlay in case the exception came after it was set.
            AlbeNor.PeldenixCargando.RemoveCargando(DirectCast(sender, AlbeNor.frmImportarAsistente))
            AlbeNor.PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

End Class
