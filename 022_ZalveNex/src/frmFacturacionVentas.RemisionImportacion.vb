' Handlers for the sales invoicing form that bring in data from a chosen remission, annul the
' current document and import movement rows from an import assistant dialog. Server calls run
' through Task.Run so the UI stays responsive. A loading indicator is set on the form or dialog
' before each call and removed after it. The result then decides which message is shown and how
' the buttons or grid change.
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports ZalvaBex
Imports DradeNo
Imports ZentaVo
Imports ElreNor
Imports AlbeNor
Imports BelneLio
Partial Public Class frmFacturacionVentas
    Inherits UserControl
    Implements IObserver

    Private Async Sub BtnRemision_Click(sender As Object, e As RoutedEventArgs)
        Dim frm As New frmBuscarDocumentoAuxiliar
        ' The search covers the working month: a working date of 15 March gives 1 March to 31
        ' March, the end being the first of the next month minus one day.
        frm.FechaDesde = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
        frm.FechaHasta = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1).AddMonths(1).AddDays(-1)
        frm.TipoBusqueda = "Remision"
        frm.Facturacion = True
        Dim Remision As DocumentoInventario = PeldenixVentana.Mostrar(frm, "Buscar Remisiones", Me)

        ' A cancelled search returns Nothing, leaving the form unchanged.
        If IsNothing(Remision) Then Exit Sub
        ' Each header field is copied from the remission only when empty, so values already
        ' entered are kept.
        If String.IsNullOrWhiteSpace(txbTercero.ValordelControl) Then
            txbTercero.
               SetValorConAuxiliar(Remision.Tercero, Remision.TerceroEstablecimiento)
        End If
        If String.IsNullOrWhiteSpace(DocumentoActual.Comentario) Then
            txbComentario.ValordelControl = Remision.Comentario
        End If
        If String.IsNullOrWhiteSpace(txbVendedor.ValordelControl) Then
            txbVendedor.ValordelControl = Remision.Vendedor
        End If

        ' The remission's movements go through the same calculation as the rest of the form's
        ' movement list.
        Await CalcularListaMovimientos(Remision.Movimientos)
    End Sub
    Private Async Sub AnularDocumento()
        PeldenixCargando.SetCargando(Me, "Anulando Documento...")
        Dim response As ApiResponse = Await Task.Run(Function() AnularaApi())
        PeldenixCargando.RemoveCargando(Me)
        If response.Resultado = ApiEstado.Ok Then
            PeldenixMensaje.Mostrar("Documento Anulado correctamente", "OK", MessageBoxButton.OK, MessageBoxImage.Information)
            ' Hiding both buttons stops an annulled document from being annulled again or saved.
            btnAnular.Visibility = Visibility.Collapsed
            btnGuardar.Visibility = Visibility.Collapsed
            Exit Sub
        End If
        PeldenixMensaje.Mostrar(response.DetalleTexto, "Error al anular Documento", MessageBoxButton.OK, MessageBoxImage.Error)
    End Sub
    Private Async Sub FrmImportar_ConfirmaImportacion(sender As Object, e As AlbeNor.ImportacionEventArgs)
        Dim dt As DataTable = e.ListaDatos
        Try

            ' Each table row becomes one movement object, matched by column.
            Dim Movimientos As List(Of DatosGenerarMovimiento) = TableToClass.ToLIst(Of DatosGenerarMovimiento)(dt)
            ' The event is raised by the import assistant, so sender is that dialog and later
            ' messages and grid updates target it.
            Dim Dlg As frmImportarAsistente = sender
            If Movimientos.Count > 0 Then
                ' The header is built from the form. Tercero is set only when an item is selected.
                ' Bodega comes from the first row, which the count check above guarantees exists.
                Dim Doc As New DocumentoInventario With {.FechaDocumento = txbFechaDocumento.ValordelControl, .Tercero = If(Not IsNothing(txbTercero.ItemSeleccionado), txbTercero.ValordelControl, Nothing),
                                                    .TipoDocumento = TipoDoc, .TipoComprobante = ComprobanteActual.TipoComprobante, .IdTipoComprobante = ComprobanteActual.IdComprobante,
                                                    .SecComprobante = txbNumero.ValordelControl, .Oficina = CByte(Parametros.OficinaIngreso.Codigo), .Bodega = Movimientos.First.Bodega}
                PeldenixCargando.SetCargando(Dlg, "Importando listado de Movimientos")
                Dim response As (response As ApiResponse, RespuestaApi As RespuestaImportaMovimientos)
                Try
                    response = Await Task.Run(Function() ImportarMovimientosApi(Doc, Movimientos))
                Finally
                    PeldenixCargando.RemoveCargando(Dlg)
                End Try
                If Not IsNothing(response) Then
                    If response.response.Resultado = ApiEstado.Ok Then
                        PeldenixMensaje.Mostrar("Datos de Movimientos importados correctamente", "OK", MessageBoxButton.OK, MessageBoxImage.Information)
                        ' On success the generated movements are shown and the dialog is closed.
                        MostrarEnGridMovimientosImportados(response.RespuestaApi.MovimientosGenerados)
                        PeldenixVentana.Cerrar(Nothing, Dlg)
                    Else
                        ' On failure the dialog stays open and its grid is reloaded with the rows
                        ' the server rejected, so the user can correct and resend them.
                        response.response.Detalle.Add("Revise el listado de Movimientos para ver el error")
                        PeldenixMensaje.Mostrar(response.response.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                        Dlg.ActualizarDatosGrilla(TableToClass.ToDataTable(Of DatosGenerarMovimiento)(response.RespuestaApi.ErroresGeneracion))
                    End If
                End If
            Else
                PeldenixMensaje.Mostrar("La lista de Movimientos no contiene ningun elemento", "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
            End If

        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Annuls the current document on the server.
    ''' </summary>
    Private Function AnularaApi() As ApiResponse
        Return ApiFacturacion.AnularDocumentoInventario(DocumentoActual.Secuencial)
    End Function

    ''' <summary>
    ''' Has the server build the document's movements from the imported rows.
    ''' </summary>
    Private Function ImportarMovimientosApi(Doc As DocumentoInventario, Movimientos As List(Of DatosGenerarMovimiento)) As (ApiResponse, RespuestaImportaMovimientos)
        ' The unnamed tuple maps by position onto the caller's fields: the ApiResponse first, then
        ' the import result.
        Return ApiFacturacion.SetImportarMovimientos(Doc, Movimientos)
    End Function

End Class
