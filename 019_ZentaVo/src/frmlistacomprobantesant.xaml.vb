' Shows the change history of one accounting voucher. The upper grid lists its stored versions,
' and the lower grid shows the entry lines of the focused version with debit and credit totals. On
' first load the control builds both grids' columns and fetches every historical movement for the
' voucher from the accounting API on a background thread. It then labels each version and attaches
' its movements by matching CodMod before binding the list. ListaDocumentosAnt and
' ComprobanteSelec are read without null checks, so the caller sets them before the control loads.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls.Primitives
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports MelnoLia
Imports AlbeNor
Imports DevExpress.XtraReports.UI

Public Class frmListaComprobantesANT

    ''' <summary>
    ''' Versions of the voucher supplied by the caller; the last element is treated as the original
    ''' version when the rows are labelled.
    ''' </summary>
    Property ListaDocumentosAnt As List(Of DocumentoContabilidadANT)
    Property ComprobanteSelec As Documento
    ''' <summary>
    ''' Guards the Loaded handler so that column setup, the API query and the binding run once, even
    ''' if Loaded is raised again when the control re-enters the visual tree.
    ''' </summary>
    Dim cargoForm As Boolean
    ''' <summary>
    ''' Movements of every version of the voucher, kept together and split per version by
    ''' Mov_CodMod; replaced only when the API call succeeds, otherwise it stays empty.
    ''' </summary>
    Private ListadoMovimientos As New List(Of MovimientoContabilidadANT)

    Private Sub CargarImagenesFormulario()
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        ImgBtnInforme.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
    End Sub
    ''' <summary>
    ''' Each Dato names a property of DocumentoContabilidadANT; TipoModifica has no stored value and
    ''' is filled in by AgregaDatosGrid before binding.
    ''' </summary>
    Private Sub CrearGridDocumentosAnt()

        Dim colDatos As New ListaColumnaGrilla
        colDatos.Add(New ColumnaGrilla() With {.Dato = "TipoModifica", .Titulo = "Modifica", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        colDatos.Add(New ColumnaGrilla() With {.Dato = "FechaDoc", .Titulo = "FechaDoc", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center})
        colDatos.Add(New ColumnaGrilla() With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        colDatos.Add(New ColumnaGrilla() With {.Dato = "TerEstab", .Titulo = "TerEstab", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        colDatos.Add(New ColumnaGrilla() With {.Dato = "Detalle", .Titulo = "Detalle", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left, .AutoAncho = True})
        colDatos.Add(New ColumnaGrilla() With {.Dato = "UsuarioGen", .Titulo = "UsuarioGen", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        colDatos.Add(New ColumnaGrilla() With {.Dato = "TerminalGen", .Titulo = "TerminalGen", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left})
        colDatos.Add(New ColumnaGrilla() With {.Dato = "FechaGen", .Titulo = "FechaGen", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center})
        colDatos.Add(New ColumnaGrilla() With {.Dato = "UsuarioMod", .Titulo = "UsuarioMod", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        colDatos.Add(New ColumnaGrilla() With {.Dato = "TerminalMod", .Titulo = "TerminalMod", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        colDatos.Add(New ColumnaGrilla() With {.Dato = "FechaMod", .Titulo = "FechaMod", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center})

        gridListaDocMod.Columnas = colDatos

    End Sub
    ''' <summary>
    ''' Dato names bind to MovimientoContabilidadANT properties; the Debitos and Creditos columns
    ''' are also what CalcularDC totals.
    ''' </summary>
    Private Sub CrearGridMovimientosAnt()

        Dim colDatos As New ListaColumnaGrilla
        colDatos.Add(New ColumnaGrilla() With {.Dato = "Mov_CodMod", .Titulo = "Cod. Mov", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        colDatos.Add(New ColumnaGrilla() With {.Dato = "Mov_Item", .Titulo = "Item", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        colDatos.Add(New ColumnaGrilla() With {.Dato = "Mov_Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        colDatos.Add(New ColumnaGrilla() With {.Dato = "Mov_Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        colDatos.Add(New ColumnaGrilla() With {.Dato = "Mov_TerEstab", .Titulo = "Estab", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        colDatos.Add(New ColumnaGrilla() With {.Dato = "Mov_Detalle", .Titulo = "Detalle", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        colDatos.Add(New ColumnaGrilla() With {.Dato = "Mov_DocDetalle", .Titulo = "Doc. Cruce", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        colDatos.Add(New ColumnaGrilla() With {.Dato = "Mov_CentroCosto", .Titulo = "CC", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        colDatos.Add(New ColumnaGrilla() With {.Dato = "Mov_Concepto", .Titulo = "Concep", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        colDatos.Add(New ColumnaGrilla() With {.Dato = "Mov_Base", .Titulo = "Base", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        colDatos.Add(New ColumnaGrilla() With {.Dato = "Debitos", .Titulo = "Debitos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        colDatos.Add(New ColumnaGrilla() With {.Dato = "Creditos", .Titulo = "Creditos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})

        gridMovimientosMod.Columnas = colDatos
    End Sub
    ''' <summary>
    ''' Labels each version and hands it its own movements. For CodMod values 0, 2, 1 in list order,
    ''' 0 becomes "Actual", 2 becomes "Modifica" and 1, the last, becomes "Original". A last element
    ''' with CodMod 0 is therefore labelled "Original", not "Actual".
    ''' </summary>
    Private Sub AgregaDatosGrid()

        If ListaDocumentosAnt.Count > 0 Then

            Dim DocActual As DocumentoContabilidadANT = ListaDocumentosAnt.Last
            For Each brk As DocumentoContabilidadANT In ListaDocumentosAnt
                brk.TipoModifica = IIf(brk.CodMod = 0, "Actual", "Modifica")
                ' Every element sharing the last element's CodMod is relabelled, not only the last
                ' element itself.
                If brk.CodMod = DocActual.CodMod Then
                    brk.TipoModifica = "Original"
                End If
                ' When no movements were loaded, each version keeps the ListadoMovimientos it
                ' already had instead of getting an empty list.
                If ListadoMovimientos.Count > 0 Then
                    brk.ListadoMovimientos = ListadoMovimientos.Where(Function(M) M.Mov_CodMod = brk.CodMod).ToList
                End If
            Next
            gridListaDocMod.Titulo = $"Lista de Modificaciones Realizadas al Comprobante: {ComprobanteSelec.DocumentoNombre}"
            gridListaDocMod.Datos = ListaDocumentosAnt

        End If

    End Sub
    ''' <summary>
    ''' Totals only the rows currently bound to the lower grid, so the labels always match the
    ''' focused version. If the grid has no data, the labels keep their previous text.
    ''' </summary>
    Private Sub CalcularDC()
        Dim liDatos As List(Of MovimientoContabilidadANT) = gridMovimientosMod.Datos
        If Not IsNothing(liDatos) Then
            Dim TotalDebitos As Decimal = liDatos.Sum(Function(D) D.Debitos)
            Dim TotalCreditos As Decimal = liDatos.Sum(Function(C) C.Creditos)
            ' The format writes a literal dollar sign with grouping and two decimals; under an
            ' en-US culture, 1234.5 is shown as "$1,234.50".
            lbTotalDebitos.Text = TotalDebitos.ToString("$#,##0.00")
            lbTotalCreditos.Text = TotalCreditos.ToString("$#,##0.00")
        End If
    End Sub
    ''' <summary>
    ''' Raised when a version row gets focus. If that version has no movements, the lower grid and
    ''' the totals keep showing the previously focused version.
    ''' </summary>
    Private Sub gridListaDocMod_EnfocaItem(sender As Object, e As EventArgs)

        Dim L As DocumentoContabilidadANT = gridListaDocMod.ItemSeleccionado

        If Not IsNothing(L) Then

            If L.ListadoMovimientos.Count > 0 Then
                ' CodMod 0 marks the current version and is shown as "Vigente"; any other CodMod
                ' is shown as its number.
                gridMovimientosMod.Titulo = $"Movimiento de Comprobante: {IIf(L.CodMod = 0, "Vigente", L.CodMod)}"
                gridMovimientosMod.Datos = L.ListadoMovimientos
                CalcularDC()
            End If

        End If

    End Sub
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' The order matters. Columns must exist before AgregaDatosGrid binds data, and movements must
    ''' be loaded before they can be attached to each version. The loading overlay covers the
    ''' awaited query.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()
            CrearGridDocumentosAnt()
            CrearGridMovimientosAnt()

            PeldenixCargando.SetCargando(Me, "Consultando Movimientos...")

            Await CargarTodosMovimientos()

            PeldenixCargando.RemoveCargando(Me)

            AgregaDatosGrid()

            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Runs the API call on the thread pool so the UI thread stays free. Item1 carries the status
    ''' and Item2 the list. The result is always True; a failure is reported only through the
    ''' message box.
    ''' </summary>
    Private Async Function CargarTodosMovimientos() As Task(Of Boolean)

        Dim liMovimientos = Await Task.Run(Of (ApiResponse, List(Of MovimientoContabilidadANT)))(Function() ApiContabilidad.GetMovimientosANT(ComprobanteSelec.Secuencial))

        If liMovimientos.Item1.Resultado = ApiEstado.OK Then
            ListadoMovimientos = liMovimientos.Item2
        Else
            PeldenixMensaje.Mostrar(liMovimientos.Item1.DetalleTexto, "Error cargando Movimientos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Does nothing when there are no versions. Otherwise it builds the report off the UI thread
    ''' from the session report parameters, the full version list and the voucher's office, then
    ''' opens it in the preview.
    ''' </summary>
    Private Async Sub btnInforme_Click(sender As Object, e As RoutedEventArgs)

        If ListaDocumentosAnt.Count > 0 Then

            PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
            Dim Reporte = Await Task.Run(Of XtraReport)(Function() ReportControllerContabilidad.GetRptDocumentosANT(Parametros.GetReportSesion, ListaDocumentosAnt, ComprobanteSelec.Oficina))

            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(Reporte, Nothing, True)

        End If

    End Sub


End Class
