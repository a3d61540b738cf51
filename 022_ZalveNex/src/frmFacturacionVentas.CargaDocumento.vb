' Supports the sales invoicing control in four ways: delayed hover handlers for the client and
' voucher info, loading an existing or new inventory document into the form, saving the current
' document to a local table and a JSON file, and Enter/Escape handling on the number field. Both
' load methods assign DocumentoActual before awaiting SetDocumento, so SetDocumento works on the
' incoming document. The save path first rebuilds DocumentoActual from the form through
' GetDocumento. The hover handlers wait on a background task, then re-check the pointer on the UI
' thread.
Imports ZalvaBex
Imports AlbeNor
Imports PeldenixOffline
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Threading

Partial Public Class frmFacturacionVentas
    Inherits System.Windows.Controls.UserControl

    ''' <summary>
    ''' After a 300 ms wait off the UI thread, OcultarInfoCliente is called only if the pointer has
    ''' not returned to the button, so a brief exit does not trigger it.
    ''' </summary>
    Private Async Sub BtnVerCliente_MouseLeave(sender As Object, e As MouseEventArgs)
        Await Task.Run(Sub()
                           System.Threading.Thread.Sleep(300)
                       End Sub)
        If (btnVerCliente.IsMouseOver = False) Then
            OcultarInfoCliente()
        End If
    End Sub

    ''' <summary>
    ''' The 300 ms wait is followed by a fresh IsMouseOver check, so MostrarInfoComprobante runs
    ''' only when the pointer stays on the enabled button; a quick pass-over calls nothing.
    ''' </summary>
    Private Async Sub BtnInfo_MouseEnter(sender As Object, e As MouseEventArgs)
        If btnInfo.IsEnabled Then
            Await Task.Run(Sub()
                               System.Threading.Thread.Sleep(300)
                           End Sub)

            If btnInfo.IsMouseOver Then

                MostrarInfoComprobante()

            End If
        End If
    End Sub
    Private Async Sub BtnInfo_MouseLeave(sender As Object, e As MouseEventArgs)
        Await Task.Run(Sub()
                           System.Threading.Thread.Sleep(300)
                       End Sub)

        If (btnInfo.IsMouseOver = False) Then
            OcultarInfoComprobante()
        End If
    End Sub

    ''' <summary>
    ''' Actualiza la lista de movimientos al Documento Actual
    ''' </summary>
    Private Async Sub ActualizarMovimientos()
        ' Each 100 ms await hands control back to the UI message loop, so reading the grid and the
        ' final CalcularNumeroItemMov run in separate dispatcher turns.
        Await Task.Run(Sub()
                           System.Threading.Thread.Sleep(100)
                       End Sub)

        Dim listaMovimientos = gridMovimientos.GetDatosFiltrados(Of MovimientoInventario)()
        ' The movement list is replaced wholesale by the grid's result, not merged with the
        ' previous list.
        DocumentoActual.Movimientos = listaMovimientos
        RecalcularNumItemMovimientos()

        Await Task.Run(Sub()
                           System.Threading.Thread.Sleep(100)
                       End Sub)

        CalcularNumeroItemMov()

    End Sub

    Private Async Function CargarDocumento(documento As DocumentoInventarioConsulta) As Task(Of Boolean)

        ' The voucher, the DIAN resolution and the document are assigned before
        ' SetDocumento(False) runs. The JSON round trip that follows makes DocumentoFacturado a
        ' separate copy, so later edits to DocumentoActual leave it unchanged.
        ComprobanteActual = documento.ObjetoComprobante
        ResolucionActual = documento.ObjetoResolucionDIAN
        DocumentoActual = documento
        'Esta Copia solo se usara en caso de ser Nota Credito o Debito
        DocumentoFacturado = Newtonsoft.Json.JsonConvert.DeserializeObject(Of DocumentoInventarioConsulta)(Newtonsoft.Json.JsonConvert.SerializeObject(documento))
        If documento.TipoDocumento = "DV" Then
            If documento.DocumentoDevolucion > 0 Then
                'Se choca el metodo ObtenerDocumentoDevolucionPendiente ya que aun no esta cargada la grilla
            End If
        End If

        ' For an existing sale (Secuencial > 0, type VE), error 3545 is shown and the client field
        ' becomes read-only, but loading continues.
        If Not PuedeCambiarClienteEnModifica Then
            'Se debe mirar si puedecambiarCliente en Modificaciones de Facturas
            If (DocumentoActual.Secuencial > 0) And DocumentoActual.TipoDocumento = "VE" Then
                PeldenixMensaje.Mostrar("Transaccion no autorizada (3545) No puede Cambiar el cliente cuando se está modificando una factura.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                txbTercero.SoloLectura = True
            End If

        End If

        Await SetDocumento(False)

        btnImprimir.Visibility = Visibility.Visible
        ' The cancel button is made visible only when there is no DIAN document; otherwise its
        ' visibility is left as it was.
        If IsNothing(documento.ObjetoDocumentoDIAN) Then
            btnAnular.Visibility = Visibility.Visible
        End If
        Return True
    End Function

    Private Async Function CargarDocumentoNuevo(documento As DocumentoInventario) As Task(Of Boolean)

        ' This check runs before DocumentoActual is replaced, so the offline flag it reads belongs
        ' to the previous document. ClearMovimientos is only ever set to True here.
        If CotizacionFacturar.Secuencial > 0 Or OrdenFacturar.Secuencial > 0 Or DocumentoActual.EsOffline Then
            ClearMovimientos = True
        End If

        DocumentoActual = documento
        Await SetDocumento(True)
        btnImprimir.Visibility = Visibility.Visible

        Return True
    End Function

    Private Async Sub SalvarDocumentoADisco(MisDatos As Object)

        Dim NuevoId As Integer
        Try

            Dim lista = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of DocumentoInventario)("DatosDocumentos")
            DocumentoActual = GetDocumento()

            ' An unsaved document gets the highest stored Id plus one; for example, stored Ids 3
            ' and 7 give 8. An empty table gives 1, and a nonzero Id is kept.
            If DocumentoActual.Id = 0 Then
                If lista.Count > 0 Then
                    DocumentoActual.Id = lista.Max(Function(d) d.Id) + 1
                Else
                    DocumentoActual.Id = 1
                End If
            End If

            NuevoId = Await AlbeNor.PeldenixModulo.GuardarDocumentoEnTabla(Of DocumentoInventario)(DocumentoActual)
            Dim JSON = Newtonsoft.Json.JsonConvert.SerializeObject(DocumentoActual)
            ' The JSON file is written after the table save, and any exception in either step is
            ' shown as a message.
            EscribirJSONenArchivo(JSON)
            CantidadMovimientosLocal()

        Catch ex As Exception
            PeldenixMensaje.Mostrar("No se pudo guardar el documento en disco: " & ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    Private Async Sub TxbNumero_PresionaTecla(sender As Object, e As KeyEventArgs)
        ' Enter moves focus forward only when ValidarSecuencialYNumeroComprobante succeeds. Escape
        ' moves focus back.
        Me.txbNumero.DesencadenaPresionaTeclaConEnter = False

        If e.Key = Key.Enter Then
            Dim ValicionOk = Await ValidarSecuencialYNumeroComprobante()

            If ValicionOk Then
                Me.txbNumero.MoveToNextUIElement(e)
            End If

        Else
            If e.Key = Key.Escape Then
                Me.txbNumero.MoveToPreviusUIElement(e)
            End If

        End If
        Me.txbNumero.DesencadenaPresionaTeclaConEnter = True

    End Sub
End Class
