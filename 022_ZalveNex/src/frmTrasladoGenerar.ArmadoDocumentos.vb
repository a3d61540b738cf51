' Assembles the origin and destination inventory documents of a warehouse transfer from the form's
' fields, mirrors the origin lines as destination lines, and loads a saved transfer back into the
' form. DocumentoActualOrigen, DocumentoActualDestino, TrasladoActual, ClearMovimientos and
' EditandoTraslado are state shared with the other parts of the class. ArmarMovimientosDestino
' should run before GetDocumentoOrigen and GetDocumentoDestino, because their totals filter the
' origin lines by the "C" and "D" marks it sets. Imported rows are stamped by
' CambiarValoresImportados and appended with running item numbers by
' MostrarEnGridMovimientosImportados.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Newtonsoft.Json
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor

Partial Public Class frmTrasladoGenerar
    Inherits UserControl
    Implements IObserver

#Region "Crear Documento"
    ''' <summary>
    ''' Updates DocumentoActualOrigen in place and returns that same instance. Its Movimientos may
    ''' also hold "D" lines (see ArmarMovimientosDestino), so every total here counts only the "C" lines. A
    ''' warehouse and a voucher must be selected, because bodegaOrigen and documento are
    ''' dereferenced without a check.
    ''' </summary>
    Private Function GetDocumentoOrigen() As DocumentoInventario
        Dim bodegaOrigen = CType(txbBodegaOrigen.ItemSeleccionado, Bodegas)
        Dim documento = CType(txbDocumentoOrigen.ItemSeleccionado, Comprobante)
        DocumentoActualOrigen.TipoDocumento = "TR"
        DocumentoActualOrigen.FechaDocumento = dtpFechaDocumento.ValordelControl
        DocumentoActualOrigen.Usuario = Parametros.UsuarioIngreso.Login
        DocumentoActualOrigen.Terminal = Parametros.UsuarioIngreso.Terminal
        DocumentoActualOrigen.FechaSistema = Date.Now
        DocumentoActualOrigen.BodegaOrigen = txbBodegaOrigen.ValordelControl
        DocumentoActualOrigen.BodegaDestino = txbBodegaDestino.ValordelControl
        DocumentoActualOrigen.FechaVencimiento = Date.Now
        DocumentoActualOrigen.Tercero = Parametros.EmpresaIngreso.Nit
        DocumentoActualOrigen.TipoComprobante = documento.TipoComprobante
        DocumentoActualOrigen.IdTipoComprobante = documento.IdComprobante
        DocumentoActualOrigen.NumComprobante = documento.IdComprobante
        DocumentoActualOrigen.SecComprobante = txbDocOrigen.ValordelControl
        DocumentoActualOrigen.Oficina = txbOficinaOrigen.ValordelControl
        DocumentoActualOrigen.Bodega = txbBodegaOrigen.ValordelControl
        ' The CType to Int32 throws if the warehouse's Centrocosto cannot be converted to an
        ' integer.
        DocumentoActualOrigen.CC = CType(bodegaOrigen.Centrocosto, Int32)
        DocumentoActualOrigen.Comentario = txbDescripcion.ValordelControl
        DocumentoActualOrigen.TotalMovimientos = DocumentoActualOrigen.Movimientos.Where(Function(m) m.DC = "C").Count
        DocumentoActualOrigen.ValorIva = DocumentoActualOrigen.Movimientos.Where(Function(m) m.DC = "C").Sum(Function(v) v.ValorIva)
        ' Only Valor is rounded to two decimals; for example, "C" values of 10.005 and 2.001 sum
        ' to 12.006 and are stored as 12.01, while ValorIva keeps its full sum.
        DocumentoActualOrigen.Valor = Math.Round(DocumentoActualOrigen.Movimientos.Where(Function(m) m.DC = "C").Sum(Function(v) v.Valor), 2)
        Return DocumentoActualOrigen
    End Function

    ''' <summary>
    ''' Builds a fresh document on each call instead of updating DocumentoActualDestino; its
    ''' Movimientos list is left empty and ValorIva is not set.
    ''' </summary>
    Private Function GetDocumentoDestino() As DocumentoInventario
        Dim documentoDestino As New DocumentoInventario
        Dim bodegaDestino = CType(txbBodegaDestino.ItemSeleccionado, Bodegas)
        Dim documento = CType(txbDocumentoDestino.ItemSeleccionado, Comprobante)

        ' Only a positive Secuencial is carried over, so a re-save keeps the stored destination's
        ' sequence; with no destination document or a zero sequence, the new instance keeps its
        ' default.
        If Not IsNothing(DocumentoActualDestino) Then
            If DocumentoActualDestino.Secuencial > 0 Then
                documentoDestino.Secuencial = DocumentoActualDestino.Secuencial
            End If
        End If

        documentoDestino.TipoDocumento = "TR"
        documentoDestino.FechaDocumento = dtpFechaDocumento.ValordelControl
        documentoDestino.Usuario = Parametros.UsuarioIngreso.Login
        documentoDestino.Terminal = Parametros.UsuarioIngreso.Terminal
        documentoDestino.FechaSistema = Date.Now
        documentoDestino.BodegaOrigen = txbBodegaOrigen.ValordelControl
        documentoDestino.BodegaDestino = txbBodegaDestino.ValordelControl
        documentoDestino.FechaVencimiento = Date.Now
        documentoDestino.Tercero = Parametros.EmpresaIngreso.Nit
        documentoDestino.TipoComprobante = documento.TipoComprobante
        documentoDestino.IdTipoComprobante = documento.IdComprobante
        documentoDestino.NumComprobante = documento.IdComprobante
        documentoDestino.SecComprobante = txbDocDestino.ValordelControl
        documentoDestino.Oficina = txbOficinaDestino.ValordelControl
        documentoDestino.Bodega = txbBodegaDestino.ValordelControl
        documentoDestino.CC = CType(bodegaDestino.Centrocosto, Int32)
        ' The comment is generated from the two warehouse codes, unlike the origin document, which
        ' takes the user's description.
        documentoDestino.Comentario = $"Traslado desde Bodega = {txbBodegaOrigen.ValordelControl} a Bodega = {txbBodegaDestino.ValordelControl}"
        ' Totals come from the "D" lines held in the origin list. These exist only when both
        ' offices match; when they differ, ArmarMovimientosDestino puts the lines in
        ' DocumentoActualDestino, and these totals count nothing.
        documentoDestino.TotalMovimientos = DocumentoActualOrigen.Movimientos.Where(Function(m) m.DC = "D").Count
        documentoDestino.Valor = Math.Round(DocumentoActualOrigen.Movimientos.Where(Function(m) m.DC = "D").Sum(Function(v) v.Valor), 2)
        Return documentoDestino
    End Function
#End Region

    ''' <summary>
    ''' Regenerates the destination side from the current origin lines. Old "D" lines are removed
    ''' first, so calling it repeatedly never duplicates them.
    ''' </summary>
    Private Sub ArmarMovimientosDestino()
        Dim oficOrigen = CType(txbOficinaOrigen.ItemSeleccionado, Oficina)
        Dim oficDestino = CType(txbOficinaDestino.ItemSeleccionado, Oficina)
        DocumentoActualOrigen.Movimientos.RemoveAll(Function(m) m.DC = "D")
        If Not IsNothing(DocumentoActualDestino) Then DocumentoActualDestino.Movimientos.Clear()

        ' The JSON round trip takes a snapshot after the removal, so it holds only the "C" lines.
        ' Lines added inside the loop therefore do not feed back into the iteration.
        Dim movimientosOrigen = JsonConvert.DeserializeObject(Of List(Of MovimientoInventario))(JsonConvert.SerializeObject(DocumentoActualOrigen.Movimientos))
        For Each movto In movimientosOrigen
            ' Each destination line is a separate serialized copy, so changing its Bodega, DC and
            ' Oficina leaves the origin line untouched.
            Dim movDestino = JsonConvert.DeserializeObject(Of MovimientoInventario)(JsonConvert.SerializeObject(movto))
            movDestino.Bodega = txbBodegaDestino.ValordelControl
            movDestino.DC = "D"
            ' With different offices, the copy gets the destination office and goes to
            ' DocumentoActualDestino, which must not be Nothing here. With the same office, it is
            ' appended to the origin document. For example, 3 "C" lines then become 3 "C" plus 3
            ' "D" lines in a single document.
            If oficOrigen.Codigo <> oficDestino.Codigo Then
                movDestino.Oficina = oficDestino.Codigo
                DocumentoActualDestino.Movimientos.Add(movDestino)
            Else
                DocumentoActualOrigen.Movimientos.Add(movDestino)
            End If
        Next
        If Not IsNothing(DocumentoActualDestino) Then
            DocumentoActualDestino.TotalMovimientos = DocumentoActualDestino.Movimientos.Count
            ' These sums are not rounded, unlike the Valor computed in GetDocumentoDestino.
            DocumentoActualDestino.Valor = DocumentoActualDestino.Movimientos.Sum(Function(v) v.Valor)
            DocumentoActualDestino.ValorIva = DocumentoActualDestino.Movimientos.Sum(Function(v) v.ValorIva)
        End If
    End Sub

#Region "Eventos"

    Private Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Guardar()
    End Sub

    ''' <summary>
    ''' Fills the form from a saved transfer. Without a destination document, the destination office
    ''' and voucher fields repeat the origin's, which matches the same-office case where both sides
    ''' live in one document.
    ''' </summary>
    Private Sub SetDocumento(documentoOrigen As DocumentoInventario, Optional documentoDestino As DocumentoInventario = Nothing)
        If IsNothing(documentoDestino) Then
            txbOficinaDestino.ValordelControl = documentoOrigen.Oficina
            ' The voucher text is "TipoComprobante-IdTipoComprobante"; for example, type "X" with
            ' id 12 shows "X-12".
            txbDocumentoDestino.ValordelControl = $"{documentoOrigen.TipoComprobante}-{documentoOrigen.IdTipoComprobante}"
            txbDocDestino.ValordelControl = documentoOrigen.SecComprobante
        Else
            txbOficinaDestino.ValordelControl = documentoDestino.Oficina
            txbDocumentoDestino.ValordelControl = $"{documentoDestino.TipoComprobante}-{documentoDestino.IdTipoComprobante}"
            txbDocDestino.ValordelControl = documentoDestino.SecComprobante
        End If

        dtpFechaDocumento.ValordelControl = documentoOrigen.FechaDocumento
        txbDescripcion.ValordelControl = documentoOrigen.Comentario
        txbOficinaOrigen.ValordelControl = documentoOrigen.Oficina
        txbBodegaOrigen.ValordelControl = documentoOrigen.BodegaOrigen
        txbDocumentoOrigen.ValordelControl = $"{documentoOrigen.TipoComprobante}-{documentoOrigen.IdTipoComprobante}"
        txbDocOrigen.ValordelControl = documentoOrigen.SecComprobante
        txbBodegaDestino.ValordelControl = documentoOrigen.BodegaDestino
        gridMovimientos.Datos = documentoOrigen.Movimientos
        btnImprimir.IsEnabled = True
        btnAnular.IsEnabled = True
        ' States "A", "R" and "N" lock the description, the movement panel, save and cancel, and
        ' show a notice. Print stays enabled.
        If (TrasladoActual.Estado = "A") Or (TrasladoActual.Estado = "R") Or (TrasladoActual.Estado = "N") Then
            DirectCast(txbDescripcion, UIElement).IsEnabled = False
            pnlMovimiento.IsEnabled = False
            btnGuardar.IsEnabled = False
            btnAnular.IsEnabled = False
            HabilitarCamposOrigenDestino()
            PeldenixMensaje.Mostrar($"El Traslado se encuentra con estado {TrasladoActual.Estado.ToUpper}, no puede ser modificado", "No Editable")
        End If
        ' The flag is set even when the transfer was locked above.
        EditandoTraslado = True
    End Sub

#End Region

#Region "Buscar"

    Private Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Buscar()
    End Sub

#End Region

#Region "Imprimir"

    Private Sub Imprimir(traslado As Traslados)
        Dim formulario As New frmDocumentoPrint With {.SecuencialDocumento = traslado.DocumentoOrigen}
        PeldenixVentana.Mostrar(formulario, "Imprimir Documento", Me, 0, 0, False, False, 0, SizeToContent.Manual)
    End Sub

#End Region

#Region "BotonesOpciones"

    Private Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)
        ' Printing needs a saved transfer (CodigoTraslado > 0) and prints the document whose
        ' sequence is stored in DocumentoOrigen.
        If TrasladoActual.CodigoTraslado > 0 Then Imprimir(TrasladoActual)
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub pnlMovimiento_LimpiaItem(sender As Object, e As AgregandoItemArgs)
        LimpiarValoresEnBodegas()
    End Sub

    Private Sub gridMovimientos_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Delete Then
            ' The selected row is passed as is; with no selection it may be Nothing.
            Dim movimiento = CType(gridMovimientos.ItemSeleccionado, MovimientoInventario)
            QuitarMovimiento(movimiento)
        End If
    End Sub

#End Region

#Region "Importar Datos"

    Private Sub btnImportar_Click(sender As Object, e As RoutedEventArgs)
        ' The checks run in order: offices, then warehouses, then document numbers. Only the
        ' message for the first missing pair is shown.
        If Not String.IsNullOrWhiteSpace(txbOficinaOrigen.ValordelControl) AndAlso Not String.IsNullOrWhiteSpace(txbOficinaDestino.ValordelControl) Then
            If Not String.IsNullOrWhiteSpace(txbBodegaOrigen.ValordelControl) AndAlso Not String.IsNullOrWhiteSpace(txbBodegaDestino.ValordelControl) Then
                If Not String.IsNullOrWhiteSpace(txbDocOrigen.ValordelControl) AndAlso Not String.IsNullOrWhiteSpace(txbDocDestino.ValordelControl) Then
                    Dim frmImportar As New frmImportarAsistente With {.NombreTipoObjeto = "Traslados"}
                    AddHandler frmImportar.ConfirmaImportacion, AddressOf FrmImportar_ConfirmaImportacion
                    ' The columns map DatosGenerarMovimiento properties. The Error column is
                    ' pinned to the right and excluded from export.
                    frmImportar.ListaColumnas = New ListaColumnaGrilla From
                                {
                                {New ColumnaGrilla With {.Dato = NameOf(DatosGenerarMovimiento.CodigoProducto), .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .FormatoEnExcel = FormatoColumna.Texto, .AutoAncho = True}},
                                {New ColumnaGrilla With {.Dato = NameOf(DatosGenerarMovimiento.CodigoPresentacion), .Titulo = "Presentacion", .TipoDato = TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Center}},
                                {New ColumnaGrilla With {.Dato = NameOf(DatosGenerarMovimiento.Cantidad), .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .Alineacion = HorizontalAlignment.Center}},
                                {New ColumnaGrilla With {.Dato = NameOf(DatosGenerarMovimiento.ValorTotal), .Titulo = "Valor", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .Alineacion = HorizontalAlignment.Right}},
                                {New ColumnaGrilla With {.Dato = NameOf(DatosGenerarMovimiento.ErrorValidacion), .Titulo = "Error", .TipoDato = TipoDatoGrilla.Texto, .VisibleExporta = False, .CongelarColumna = DevExpress.Xpf.Grid.FixedStyle.Right, .Ancho = 300}}
                                }
                    PeldenixVentana.Mostrar(frmImportar, "Importar Movimientos", Me, 0, 0, False, False, 0, SizeToContent.Manual)
                Else
                    PeldenixMensaje.Mostrar("Debe Seleccionar el documento de ingreso y de destino")
                End If
            Else
                PeldenixMensaje.Mostrar("Debe Seleccionar la Bodega de ingreso y de destino")
            End If
        Else
            PeldenixMensaje.Mostrar("Debe Seleccionar la oficina de ingreso y de destino")
        End If
    End Sub

    ''' <summary>
    ''' Mutates each row in place and returns the same list. Every row becomes a "C" line on the
    ''' origin warehouse.
    ''' </summary>
    Private Function CambiarValoresImportados(lista As List(Of DatosGenerarMovimiento)) As List(Of DatosGenerarMovimiento)
        For Each registroImportado In lista
            registroImportado.DC = "C"
            registroImportado.Bodega = txbBodegaOrigen.ValordelControl
            ' A presentation of zero or less is replaced by the product's default presentation
            ' from ApiFacturacion.ListaPresentaciones. If the product has none, the value stays as
            ' imported.
            If registroImportado.CodigoPresentacion <= 0 Then
                Dim presentacion = ApiFacturacion.ListaPresentaciones.Where(Function(p) p.Producto = registroImportado.CodigoProducto And p.Predeterminado = True).FirstOrDefault
                If Not IsNothing(presentacion) Then
                    registroImportado.CodigoPresentacion = presentacion.CodigoPresentacion
                End If
            End If
        Next
        Return lista
    End Function

    Private Sub MostrarEnGridMovimientosImportados(movsImportados As List(Of MovimientoInventario))
        ' ClearMovimientos is a one-shot flag: the first import after it is set replaces the
        ' existing lines, and later imports append.
        If ClearMovimientos Then
            DocumentoActualOrigen.Movimientos.Clear()
            ClearMovimientos = False
        End If
        ' Numbering continues after the existing lines; with 4 lines present, imported items get
        ' 5, 6 and so on, and an empty list starts at 1.
        Dim item As Integer = If(DocumentoActualOrigen.Movimientos.Count = 0, 1, DocumentoActualOrigen.Movimientos.Count + 1)
        For Each movimiento In movsImportados
            movimiento.Item = item
            DocumentoActualOrigen.Movimientos.Add(movimiento)
            item += 1
        Next
        ' Setting Datos to Nothing first makes the grid rebind, since the same list instance is
        ' assigned again.
        gridMovimientos.Datos = Nothing
        gridMovimientos.Datos = DocumentoActualOrigen.Movimientos
        ' The movement panel receives the same list instance as the grid and the document, so
        ' edits made through it act on DocumentoActualOrigen.Movimientos.
        pnlMovimiento.ControlDocumento.ListaMovimientos = DocumentoActualOrigen.Movimientos
        CalcularNumeroItemMov()
    End Sub

#End Region

#Region "Inicializar"

    Private Sub pnlMovimiento_Loaded(sender As Object, e As RoutedEventArgs)
        CambiaPropiedadesPnlMovimientos()
    End Sub

#End Region

End Class
