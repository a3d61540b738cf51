' Imports accounting movements from a tabular source, groups them into documents and saves them in
' one batch. On first load the window builds its document grid with a nested movements grid, then
' shows the wizard panel over a dimmed form. Either import button opens an import assistant, whose
' confirmation event hands back a DataTable. The handler maps its rows to MovimientoImportacion,
' groups them by comprobante type, id and number into Documento objects, and fills the grid.
' ListaDocumentos is the shared state: the import replaces it, the save button sends it to
' ApiContabilidad, and the clear button empties it.
Imports VelraRo
Imports ElreNor
Imports AlbeNor
Imports System.ComponentModel
Imports System.Data
Imports System.Windows
Imports System.Windows.Media.Imaging

Partial Public Class frmImportarMovimientos
    ''' <summary>
    ''' Documents built by the latest confirmed import. The grid shows this list, GuardarDocumentos
    ''' sends it, and BtnLimpiar_Click replaces it. Every replacement creates a new list, so
    ''' gridDocumentos.Datos must be assigned again after each one.
    ''' </summary>
    Private ListaDocumentos As New List(Of Documento)
    ''' <summary>
    ''' Set after the first initialisation so that later Loaded events leave the grids and panels as
    ''' they are.
    ''' </summary>
    Private cargoForm As Boolean

#Region "Eventos de la Ventana"
    ''' <summary>
    ''' WPF can raise Loaded more than once for the same control, for instance when it is removed
    ''' from the visual tree and added back. The cargoForm guard stops the grids from being rebuilt
    ''' and the wizard from reappearing over imported data. Until an import is confirmed, the wizard
    ''' panel is visible and the form behind it stays at 0.3 opacity.
    ''' </summary>
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Return
        CargarImagenesBotones()
        CrearGrillaDocumentos()

        pnlWizard.Visibility = Visibility.Visible
        pnlForm.Opacity = 0.3
        cargoForm = True
    End Sub

    ''' <summary>
    ''' Icons are loaded through relative pack URIs from resources compiled into the AlbeNor
    ''' assembly, so each file must exist there under Recursos/Iconos/Acciones or its button shows
    ''' no image.
    ''' </summary>
    Private Sub CargarImagenesBotones()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri($"/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri($"/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New BitmapImage(New Uri($"/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnImportar.Source = New BitmapImage(New Uri($"/AlbeNor;component/Recursos/Iconos/Acciones/Carpeta_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Opens a fresh import assistant on each call and subscribes this window to its confirmation
    ''' event, where the imported rows are processed. The column list tells the assistant which
    ''' source columns to expect. The Dato names are the MovimientoImportacion member names that the
    ''' confirmation handler reads back, so renaming one side without the other loses that value.
    ''' </summary>
    Private Sub SeleccionarArchivo()
        Dim frmImportar As New frmImportarAsistente With {.NombreTipoObjeto = "Movimientos"}
        ' Attached before the assistant is shown so its confirmation reaches this window; the
        ' handler later uses sender to close the assistant.
        AddHandler frmImportar.ConfirmaImportacion, AddressOf FrmImportar_ConfirmaImportacion

        Dim listaColumnas As New ListaColumnaGrilla
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "DocOficina", .Titulo = "DocOficina", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 100})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "DocTipoComp", .Titulo = "DocTipoComp", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 100})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "DocIdComp", .Titulo = "DocIdComp", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 100})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "DocNumero", .Titulo = "DocNumero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 100})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "DocFecha", .Titulo = "DocFecha", .TipoDato = TipoDatoGrilla.Fecha, .FormatoDato = "dd/MM/yyyy", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 80})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "DocTercero", .Titulo = "DocTercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "DocDetalle", .Titulo = "DocDetalle", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "DocCheque", .Titulo = "DocCheque", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 100})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "DocComentario", .Titulo = "DocComentario", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .Alineacion = HorizontalAlignment.Right, .AutoAncho = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Item", .Titulo = "Item", .TipoDato = TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Left, .Ancho = 60})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Estab", .Titulo = "Estab", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Left, .Ancho = 60})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "CentroCosto", .Titulo = "CentroCosto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 60})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Detalle", .Titulo = "Detalle", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Naturaleza", .Titulo = "Naturaleza", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 80})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Right, .Alineacion = HorizontalAlignment.Right, .AutoAncho = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Factura", .Titulo = "Factura", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 60})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Cuota", .Titulo = "Cuota", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 60})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "FechaVence", .Titulo = "FechaVence", .TipoDato = TipoDatoGrilla.Fecha, .FormatoDato = "dd/MM/yyyy", .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 80})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "BaseRet", .Titulo = "BaseRet", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 60})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "ConceptoRet", .Titulo = "ConceptoRet", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 60})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "BaseIva", .Titulo = "BaseIva", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 60})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "CodigoIva", .Titulo = "CodigoIva", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 60})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Activo", .Titulo = "Activo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 60})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Vehiculo", .Titulo = "Vehiculo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 60})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "CodigoCP", .Titulo = "CodigoCP", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 60})
        frmImportar.ListaColumnas = listaColumnas

        PeldenixVentana.Mostrar(frmImportar, "Importar Movimientos", Me, 0, 0, False, False, 0, SizeToContent.Manual)
    End Sub

    ''' <summary>
    ''' Builds the master grid of imported documents. Each Dato is a Documento property assigned
    ''' during the import, and each Titulo is the header text shown. The grid returned by
    ''' CrearGrillaMovimientos is nested under the document rows.
    ''' </summary>
    Private Sub CrearGrillaDocumentos()
        Dim listaColumnas As New ListaColumnaGrilla
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Oficina", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "TipoComprobante", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "IdComprobante", .Titulo = "Id", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "NumeroDocumento", .Titulo = "Numero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "FechaDocumento", .Titulo = "Fecha Documento", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .FormatoDato = "dd/MM/yyyy"})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .FormatoDato = "N0", .Alineacion = HorizontalAlignment.Right})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Detalle", .Titulo = "Detalle", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "NumeroCheque", .Titulo = "Cheque", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Comentario", .Titulo = "Comentario", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "TotalMovimientos", .Titulo = "Items", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        gridDocumentos.Columnas = listaColumnas

        ' Names the Documento property that holds each document's List(Of Movimiento), which is
        ' the data the nested grid displays.
        gridDocumentos.GrillaDetalleCampo = "Movimientos"
        gridDocumentos.GrillaDetalle = CrearGrillaMovimientos()
    End Sub

    ''' <summary>
    ''' Returns a grid configured only with columns. It receives no data here because its rows come
    ''' from the Movimientos field named in CrearGrillaDocumentos.
    ''' </summary>
    Private Function CrearGrillaMovimientos() As PeldenixGrilla
        Dim grillaDetalle As New PeldenixGrilla
        Dim listaColumnas As New ListaColumnaGrilla
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Item", .Titulo = "Item", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 40})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 70})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 100})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "TerceroEstablecimiento", .Titulo = "Est.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 40})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "CentroCosto", .Titulo = "C.C.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 40})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "NumeroFactura", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .Ancho = 80})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Cuota", .Titulo = "Cuota", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 40})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Detalle", .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True, .Alineacion = HorizontalAlignment.Left})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Debitos", .Titulo = "Débitos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .Alineacion = HorizontalAlignment.Right, .Ancho = 100})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Creditos", .Titulo = "Créditos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .Alineacion = HorizontalAlignment.Right, .Ancho = 100})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "FechaVencimiento", .Titulo = "Vence", .TipoDato = TipoDatoGrilla.Fecha, .FormatoDato = "dd/MM/yyyy", .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 80})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "ConceptoRetencion", .Titulo = "C. Ret.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 40})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "BaseRetencion", .Titulo = "Base Ret.", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Right, .Ancho = 80})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "ConceptoIva", .Titulo = "T. Iva", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 40})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "BaseIva", .Titulo = "Base Iva", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Right, .Ancho = 80})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "CodigoActivoFijo", .Titulo = "A. Fijo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 40})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "ControlPerzonalizado", .Titulo = "C.P.", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 40})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "ValorTotal", .Titulo = "Total", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Detalle", .Titulo = "Det.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left, .Alineacion = HorizontalAlignment.Left, .Ancho = 30})
        grillaDetalle.Columnas = listaColumnas

        Return grillaDetalle
    End Function

#End Region

#Region "Importar Datos"
    ''' <summary>
    ''' This button and BtnImportar both open the same assistant.
    ''' </summary>
    Private Sub BtnSeleccionarArchivo_Click(sender As Object, e As RoutedEventArgs)
        SeleccionarArchivo()
    End Sub

    Private Sub BtnImportar_Click(sender As Object, e As RoutedEventArgs)
        SeleccionarArchivo()
    End Sub

    ''' <summary>
    ''' Converts the confirmed DataTable into documents. Each group of rows sharing DocTipoComp,
    ''' DocIdComp and DocNumero becomes one Documento: its header comes from the group's first row,
    ''' and its movements are the rows matching that key. If the table yields no rows, nothing
    ''' changes and the assistant stays open. Any exception is shown in a message box, the grid
    ''' keeps its previous data, and the assistant also stays open.
    ''' </summary>
    Private Sub FrmImportar_ConfirmaImportacion(sender As Object, e As ImportacionEventArgs)
        Dim datos As DataTable = e.ListaDatos
        Try
            ' TableToClass maps each DataTable row to a MovimientoImportacion by column name; the
            ' numeric and date fields are then parsed here.
            Dim listaMovimientosImportar As List(Of MovimientoImportacion) = TableToClass.ToLIst(Of MovimientoImportacion)(datos)
            ' The sender is the assistant that raised the event; it is kept so it can be closed
            ' after a successful import.
            Dim frmImportar As frmImportarAsistente = sender
            If listaMovimientosImportar.Count > 0 Then
                ListaDocumentos = New List(Of Documento)
                ' The anonymous type uses Key properties, so groups compare by value and appear in
                ' the order in which each key is first seen. DocOficina and the other header
                ' columns are not part of the key, so rows that differ only in office land in the
                ' same document.
                Dim listaAgrupada = listaMovimientosImportar.GroupBy(Function(c) New With {Key c.DocTipoComp, Key c.DocIdComp, Key c.DocNumero}).ToList
                For Each itemGroup In listaAgrupada
                    ' Finds the first row of the group. Its Doc* columns become the document
                    ' header, and the header columns of later rows in the same group are ignored.
                    Dim item = listaMovimientosImportar.First(Function(c)
                                                                  Return c.DocTipoComp = itemGroup.Key.DocTipoComp And
                                                                c.DocIdComp = itemGroup.Key.DocIdComp And
                                                                c.DocNumero = itemGroup.Key.DocNumero
                                                              End Function)
                    Dim documento As New Documento
                    ' TryParse writes the type's default value on failure, so an empty or
                    ' non-numeric office becomes 0 without any error. The same holds for every
                    ' TryParse below, with Date.MinValue for dates that fail to parse.
                    Integer.TryParse(item.DocOficina, documento.Oficina)
                    documento.TipoComprobante = item.DocTipoComp
                    Integer.TryParse(item.DocIdComp, documento.IdComprobante)
                    Integer.TryParse(item.DocNumero, documento.NumeroDocumento)
                    ' Date.TryParse follows the current culture, so the day and month order in the
                    ' source text must match the machine's regional settings.
                    Date.TryParse(item.DocFecha, documento.FechaDocumento)
                    ' Tercero is parsed as Long, so identification numbers wider than Integer
                    ' still fit.
                    Long.TryParse(item.DocTercero, documento.Tercero)
                    documento.Detalle = item.DocDetalle
                    documento.NumeroCheque = item.DocCheque
                    documento.Comentario = item.DocComentario
                    documento.Movimientos = New List(Of Movimiento)

                    ' Collects the rows matching the group key, in their original order; they
                    ' become this document's movements.
                    Dim listaMov = listaMovimientosImportar.Where(Function(c)
                                                                      Return c.DocTipoComp = itemGroup.Key.DocTipoComp And
                                                                    c.DocIdComp = itemGroup.Key.DocIdComp And
                                                                    c.DocNumero = itemGroup.Key.DocNumero
                                                                  End Function).ToList
                    For Each movImp As MovimientoImportacion In listaMov
                        Dim movimiento As New Movimiento
                        ' A missing or non-numeric item number becomes 0 rather than failing the
                        ' import.
                        Integer.TryParse(movImp.Item, movimiento.Item)
                        movimiento.Cuenta = movImp.Cuenta
                        Long.TryParse(movImp.Tercero, movimiento.Tercero)
                        Integer.TryParse(movImp.Estab, movimiento.TerceroEstablecimiento)
                        Integer.TryParse(movImp.CentroCosto, movimiento.CentroCosto)
                        movimiento.Detalle = movImp.Detalle
                        movimiento.NaturalezaDC = movImp.Naturaleza
                        ' Decimal.TryParse also follows the current culture. A value written with
                        ' the other decimal separator may fail, leaving 0, or be read as a
                        ' different amount.
                        Decimal.TryParse(movImp.Valor, movimiento.Valor)
                        movimiento.NumeroFactura = movImp.Factura
                        Integer.TryParse(movImp.Cuota, movimiento.Cuota)
                        Date.TryParse(movImp.FechaVence, movimiento.FechaVencimiento)
                        Decimal.TryParse(movImp.BaseRet, movimiento.Base)
                        ' When ConceptoRet is empty, zero or not a number, the check below
                        ' overwrites Base with BaseIva. If BaseIva is also empty, Base ends as 0
                        ' even though BaseRet held a number: for example, BaseRet 1000 with
                        ' ConceptoRet and BaseIva blank gives Base 0.
                        Integer.TryParse(movImp.ConceptoRet, movimiento.ConceptoRetencion)
                        ' Base holds one value: a withholding line keeps its BaseRet, the VAT base applies otherwise.
                        If movimiento.ConceptoRetencion = 0 Then Decimal.TryParse(movImp.BaseIva, movimiento.Base)
                        Integer.TryParse(movImp.CodigoIva, movimiento.ConceptoIva)
                        movimiento.CodigoActivoFijo = movImp.Activo
                        movimiento.ControlPerzonalizado = movImp.CodigoCP
                        documento.Movimientos.Add(movimiento)
                    Next
                    ' The count is stored as text because the Items column of the document grid is
                    ' declared as text; a group of three rows shows 3.
                    documento.TotalMovimientos = listaMov.Count.ToString()

                    ListaDocumentos.Add(documento)
                Next

                ' Assigning the new list refreshes the grid. The wizard panel is then hidden, the
                ' form is restored to full opacity, and the assistant is closed.
                gridDocumentos.Datos = ListaDocumentos
                pnlWizard.Visibility = Visibility.Collapsed
                pnlForm.Opacity = 1
                PeldenixVentana.Cerrar(Nothing, frmImportar)
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
#End Region

#Region "Guardar Documentos"
    Private Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        GuardarDocumentos()
    End Sub

    ''' <summary>
    ''' Sends every document in ListaDocumentos in one request with SoloValidar set to False. The
    ''' API call runs on a thread-pool thread through Task.Run, so the window stays responsive while
    ''' the loading overlay is shown. After Await, execution resumes on the UI thread, where the
    ''' overlay is removed and the result is reported.
    ''' </summary>
    Private Async Sub GuardarDocumentos()
        Dim requestMultiDocumento As New RequestMultiDocumento
        requestMultiDocumento.Documentos = RequestDocumento.CreateListRequestDocumentos(ListaDocumentos, False)
        requestMultiDocumento.SoloValidar = False
        PeldenixCargando.SetCargando(Me, "Guardando Documentos...")
        Dim resultado = Await Task.Run(Function() ApiContabilidad.GuardarMultiplesDocumentos(requestMultiDocumento))
        PeldenixCargando.RemoveCargando(Me)
        ' Item1 of the returned tuple carries the status. Only ApiEstado.OK counts as success; any
        ' other status shows DetalleTexto, and ListaDocumentos is left unchanged in both cases.
        If resultado.Item1.Resultado = VelraRo.ApiEstado.OK Then
            PeldenixMensaje.Mostrar($"Documentos importados correctamente", "OK", MessageBoxButton.OK, MessageBoxImage.Information)
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub
#End Region

#Region "Limpiar / Salir"
    ''' <summary>
    ''' Replaces the list rather than clearing it, then rebinds the grid so it shows no rows; a
    ''' later save then sends an empty list.
    ''' </summary>
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        ListaDocumentos = New List(Of Documento)
        gridDocumentos.Datos = ListaDocumentos
    End Sub

    ''' <summary>
    ''' Closes this window through PeldenixVentana, the same helper that closes the assistant after
    ''' an import.
    ''' </summary>
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
#End Region

End Class
