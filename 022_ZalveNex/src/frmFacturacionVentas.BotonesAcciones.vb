' Button and field handlers for a document form that share the current document held in
' DocumentoActual. Printing, the tax summary, item numbering and voiding all read or change that
' document. Locally stored documents in listaDocumentosLocales can be recovered from disk.
' Movements come in through an import wizard whose confirmation handler feeds
' MostrarEnGridMovimientosImportados, which appends them to the document and rebinds the grid and
' movement panel. Errors and confirmations are shown through the PeldenixMensaje, PeldenixErrores
' and PeldenixVentana helpers.
Imports System.Drawing
Imports System.Windows
Imports DevExpress.Utils.Extensions
Imports Newtonsoft.Json
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports ZentaVo
Imports AlbeNor
Imports DevExpress.Xpf.Grid.EditStrategy

Partial Public Class frmFacturacionVentas
    Inherits System.Windows.Controls.UserControl
    Implements IObserver

    ''' <summary>
    ''' Opens the print window only for a document with a positive Secuencial, which a new, unsaved
    ''' document does not have; any exception is swallowed and nothing is shown.
    ''' </summary>
    Private Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        Try
            If DocumentoActual.Secuencial > 0 Then
                Dim f As New frmDocumentoPrint With {
                    .SecuencialDocumento = DocumentoActual.Secuencial
                }
                PeldenixVentana.Mostrar(f, "Imprimir Documento", Me)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' With more than one local document, the user picks one in recovery mode and the dialog result
    ''' is cast to the document type; with exactly one, that entry is used directly. If the list is
    ''' empty, First() throws, the exception is caught and Nothing is returned.
    ''' </summary>
    Private Function CargarDocVentaDisco() As DocumentoInventario
        Try
            If listaDocumentosLocales.Count > 1 Then
                Dim f As New frmConsultaDocumentosOffline With {
                    .EsRecupera = True,
                    .TipoDoc = TipoDoc
                }
                Dim result = PeldenixVentana.Mostrar(f, "Recuperar documentos", Me, 400, 800)
                Return CType(result, DocumentoInventario)
            Else
                Dim documento As DocumentoInventario
                ' Serializing and deserializing through JSON produces a separate copy, so later
                ' edits do not change the entry kept in listaDocumentosLocales.
                documento = JsonConvert.DeserializeObject(Of DocumentoInventario)(JsonConvert.SerializeObject(listaDocumentosLocales.First()))
                Return documento
            End If
        Catch ex As Exception
        End Try

        Return Nothing
    End Function
    ''' <summary>
    ''' Acts only for type "CO" documents with movements; in any other case the button keeps
    ''' whatever visibility it already had.
    ''' </summary>
    Private Sub MuestraBtnResumenImpuestos()

        'Si existe al menos un item con impuestos creados, se podra ver el botón para activar la ventana de resumen de impuestos
        If DocumentoActual.Movimientos.Count > 0 AndAlso TipoDoc = "CO" Then
            If (DocumentoActual.Movimientos.Any(Function(m) m.ImpuestosMovimiento.Count > 0)) Then
                btnResumenImpuestos.Visibility = Visibility.Visible
            Else
                btnResumenImpuestos.Visibility = Visibility.Collapsed
            End If
        End If
    End Sub

    ''' <summary>
    ''' The flag is set only when the change happens while the field has focus, so values loaded in
    ''' code do not count as user edits; nothing here clears it again.
    ''' </summary>
    Private Sub TxbNumero_CambioTexto(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        If txbNumero.EstaEnfocado Then
            editoSecDocumento = True
        End If

    End Sub
    ''' <summary>
    ''' The uniqueness check runs only when both the third party and the supplier document number
    ''' are filled in.
    ''' </summary>
    Private Sub txbNumProveedor_SaleControl(sender As Object, e As EventArgs)
        Dim idProveedor = txbTercero.ValordelControl
        Dim NumeroDocProveedor = txbNumProveedor.ValordelControl

        If Not String.IsNullOrWhiteSpace(idProveedor) And Not String.IsNullOrWhiteSpace(NumeroDocProveedor) Then
            ValidaNumeroUnico(idProveedor, NumeroDocProveedor)
        End If

    End Sub
    ''' <summary>
    ''' ClearMovimientos is a one-shot flag: it empties the existing movements before the first
    ''' import and is then reset, so later imports append.
    ''' </summary>
    Private Sub MostrarEnGridMovimientosImportados(movsImportados As List(Of MovimientoInventario))

        If (ClearMovimientos) Then
            DocumentoActual.Movimientos.Clear()
            ClearMovimientos = False
        End If

        ' Numbering continues after the existing movements, e.g. with 3 movements already present,
        ' two imported ones get Item 4 and 5; both branches give Count + 1.
        Dim nuevoItem As Integer = If(DocumentoActual.Movimientos.Count = 0, 1, DocumentoActual.Movimientos.Count + 1)
        For Each movImp In movsImportados

            movImp.Item = nuevoItem
            DocumentoActual.Movimientos.Add(movImp)
            nuevoItem += 1
        Next

        ' Assigning Nothing first and then the same list instance gives the grid a fresh
        ' assignment rather than an unchanged reference; the movement panel is then pointed at the
        ' same list before item numbers are recalculated.
        gridMovimientos.Datos = Nothing
        gridMovimientos.Datos = DocumentoActual.Movimientos
        pnlMovimiento.ControlDocumento.ListaMovimientos = DocumentoActual.Movimientos
        CalcularNumeroItemMov()

    End Sub

    Private Sub MostrarVentanaErrores(listaErrores As List(Of ErrorObjeto))
        ' The error objects are converted into a DataTable, the form the error window takes.
        Dim DtError = TableToClass.ToDataTable(listaErrores)
        PeldenixErrores.Mostrar(DtError, "Error Calculando Lista de Movimientos", "Error")
    End Sub

    Private Sub btnResumenImpuestos_Click(sender As Object, e As RoutedEventArgs)

        ' The summary window is opened only when there is at least one movement to summarise.
        If DocumentoActual.Movimientos.Count > 0 Then
            Dim f As New frmPopUpResumenImpuestos With {
                .ListaMovimientos = DocumentoActual.Movimientos
            }
            PeldenixVentana.Mostrar(f, "Resumen de Impuestos en el Documento", Me, 350, 550)
        End If

    End Sub

    Private Sub BtnCargar_Click(sender As Object, e As RoutedEventArgs)
        ' The context menu holds the load options and is opened anchored to the button itself.
        btnCargar.ContextMenu.IsOpen = True
        btnCargar.ContextMenu.PlacementTarget = btnCargar
    End Sub

    Private Sub BtnAnular_Click(sender As Object, e As RoutedEventArgs)

        ' Voiding runs only after an explicit Yes; any other answer leaves the document untouched.
        Dim result = PeldenixMensaje.Mostrar("¿Esta seguro que desea ANULAR el documento?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question)
        If result = MessageBoxResult.Yes Then
            AnularDocumento()
        End If
    End Sub

    Private Sub btnImportarMovs_Click(sender As Object, e As RoutedEventArgs)
        Dim f = New frmImportarAsistente With {
            .NombreTipoObjeto = "Movimientos"
        }
        ' FrmImportar_ConfirmaImportacion receives the confirmed rows from the wizard. The column
        ' list defines the import template: DC is validated in Excel against "D" and "C" only, and
        ' the error column is not exported and stays frozen on the right.
        AddHandler f.ConfirmaImportacion, AddressOf FrmImportar_ConfirmaImportacion
        f.ListaColumnas = New ListaColumnaGrilla From {
            New ColumnaGrilla() With {.Dato = "CodigoProducto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .AnchoEnExcel = 10, .Nota = "Codigo del Producto Ejemplo: 000001"},
            New ColumnaGrilla() With {.Dato = "CodigoPresentacion", .Titulo = "Presentacion", .TipoDato = TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Center, .Nota = "Codigo de la presentacion del producto"},
            New ColumnaGrilla() With {.Dato = "Bodega", .Titulo = "Bodega", .TipoDato = TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Center, .Nota = "Codigo de la presentacion del producto"},
            New ColumnaGrilla() With {.Dato = "Cantidad", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .Alineacion = HorizontalAlignment.Center, .Nota = "Se debe digitar algun valor numerico"},
            New ColumnaGrilla() With {.Dato = "ValorTotal", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda, .Alineacion = HorizontalAlignment.Right, .Nota = "Se debe digitar algun valor numerico", .FormatoEnExcel = FormatoColumna._decimal},
            New ColumnaGrilla() With {.Dato = "DC", .Titulo = "DC", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center, .ValidarDatoEnExcel = True, .ListaValidaTexto = {"D", "C"}, .FormatoEnExcel = FormatoColumna.Texto, .Nota = "D (Entrada) C (Salida)"},
            New ColumnaGrilla() With {.Dato = "Lote", .Titulo = "Lote", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center, .Nota = "Se debe digitar el codigo del lote si el producto maneja Lotes"},
            New ColumnaGrilla() With {.Dato = "FechaVence", .Titulo = "Fecha Vence", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center, .Nota = "Se debe digitar la fecha del lote si el producto maneja lotes"},
            New ColumnaGrilla() With {.Dato = "Talla", .Titulo = "Talla", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center, .Nota = "Se debe digitar el codigo del la Talla si el producto maneja Tallas"},
            New ColumnaGrilla() With {.Dato = "ErrorValidacion", .Titulo = "Error", .TipoDato = TipoDatoGrilla.Texto, .VisibleExporta = False, .CongelarColumna = DevExpress.Xpf.Grid.FixedStyle.Right, .Ancho = 300}
             }
        PeldenixVentana.Mostrar(f, "Importar Movimientos", Me)
    End Sub

    Private Sub chxEsDevolucionElectronia_Clicked(sender As Object, e As RoutedEventArgs)

        Dim validadocumento = ValidarDevolucionElectronica()
        ' The warning appears only when validation fails and a document to return has actually
        ' been selected.
        If (validadocumento = False) And (Not IsNothing(DocumentoDevolver)) Then

            PeldenixMensaje.Mostrar("El Documento seleccionado no es un Documento Electrónico", "Advertencia", MessageBoxButton.OK, MessageBoxImage.Information)

        End If

    End Sub
    Private Sub btnInformacionCaja_Click(sender As Object, e As RoutedEventArgs)
        ' Opens the window for the cash register data.
        Dim f As New frmParametrosDatosCajaPc

        PeldenixVentana.Mostrar(f, "Datos Caja", Me)
    End Sub

End Class
