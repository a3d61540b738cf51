' Implements a screen for entering physical inventory counts. On first load it sets up the icons
' and grid columns, fills the count selector from the API, and subscribes to observable events so
' the selector can be reloaded later. Choosing a count and searching loads that count's rows into
' ListaConteoDatos and the grid, enables export and print, and computes the totals. Each committed
' cell edit recomputes the row cost, saves the row through the API, and then refreshes the totals.
' ListaConteoDatos is shared state: the totals and the printed report both read it, and each
' successful search replaces it.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ZalvaBex
Imports MelnoLia
Imports AlbeNor
Imports DevExpress.XtraReports.UI

''' <summary>
''' Implements IObserver so that Observable can push events to UpdateFromObservable; the control
''' attaches itself only after the first load finishes.
''' </summary>
Public Class frmConteoEntrada
    Implements IObserver
    ''' <summary>
    ''' Set once the first Loaded pass finishes, so a later Loaded event does not rebuild the grid,
    ''' reload the counts or attach the observer a second time.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Holds the rows of the count last loaded successfully. Both total calculations and the
    ''' printed report read from it.
    ''' </summary>
    Private ListaConteoDatos As New List(Of ConteoDatosNew)

    Private Sub CargarImagenesFormulario()
        ' Relative pack URIs that point to image resources in the AlbeNor assembly.
        ImgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Dato must match the field names of the bound rows; GridConteoDatos_EnfocaColumna compares
    ''' against the same "ConteoFisico" name.
    ''' </summary>
    Private Sub CrearGrillaProductos()
        Dim listaColumnas As New ListaColumnaGrilla
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "CodConteo", .Titulo = "Conteo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Oficina", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Bodega", .Titulo = "Bodega", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "NombreProducto", .Titulo = "Nombre del Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        ' The current quantity and its value are loaded but hidden, so the counter does not see
        ' the expected figure.
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Existencia", .Titulo = "Cant. Actual", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Visible = False})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "CostoExistencia", .Titulo = "Valor Actual", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Visible = False})
        ' ConteoFisico is the only column marked Editable, and it is the column the focus handler
        ' keeps returning to.
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "ConteoFisico", .Titulo = "Conteo", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Editable = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "CostoConteoFisico", .Titulo = "Costo Conteo", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Ubicacion", .Titulo = "Ubicacion General", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "UbicacionEsp", .Titulo = "Ubicacion Especifica", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Ajustado", .Titulo = "Ajustado", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        gridConteoDatos.Columnas = listaColumnas
        gridConteoDatos.grid.View.SearchPanelHorizontalAlignment = HorizontalAlignment.Stretch
    End Sub

    Private Sub TxbConteo_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            ' Enter moves focus to the search button; this handler does not run the search itself.
            Helpers.EnfocarControlAsync(btnBuscar)
        End If
    End Sub

    Private Async Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        ' ItemSeleccionado is Nothing when no count has been chosen. In that case an error is
        ' shown and focus goes back to the selector.
        Dim Conteo As ConteoNew = txbConteo.ItemSeleccionado
        If Not IsNothing(Conteo) Then
            Await CargarConteoDatos(Conteo.IdConteo)
        Else
            PeldenixMensaje.Mostrar("Debe Ingresar el Numero de Conteo", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            txbConteo.Enfocar()
        End If
    End Sub

    ''' <summary>
    ''' Resets the screen to its empty state. The zero labels stand in for totals, because the two
    ''' Calcular methods leave the labels unchanged when the list is empty.
    ''' </summary>
    Private Sub Limpiar()
        txbConteo.ValordelControl = Nothing
        gridConteoDatos.Datos = Nothing
        lbValorProductos.Text = "0.00"
        lbValorConteo.Text = "0"
        btnExportar.IsEnabled = False
        btnImprimir.IsEnabled = False
        ' Clears any text left in the grid's search panel so the next count is shown unfiltered.
        gridConteoDatos.grid.View.SearchString = ""
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    ''' <summary>
    ''' Sums CostoConteoFisico across all rows. For example, rows costing 1500.5 and 250 display as
    ''' "$1,750.50". With no rows the label keeps its previous text.
    ''' </summary>
    Private Sub CalcularValorProductos()
        If ListaConteoDatos.Count > 0 Then
            Dim ValorTotal = (From c In ListaConteoDatos Select c.CostoConteoFisico).Sum
            lbValorProductos.Text = ValorTotal.ToString("$#,##0.00")
        End If
    End Sub


    ''' <summary>
    ''' Sums the counted quantities without formatting. For example, counts of 3 and 4 display as
    ''' "7". As with the value total, an empty list leaves the label unchanged.
    ''' </summary>
    Private Sub CalcularValorConteo()
        If ListaConteoDatos.Count > 0 Then
            Dim ValorTotal = (From c In ListaConteoDatos Select c.ConteoFisico).Sum
            lbValorConteo.Text = ValorTotal
        End If
    End Sub

    Private Sub GridConteoDatos_EnfocaColumna(sender As Object, e As DevExpress.Xpf.Grid.FocusedColumnChangedEventArgs)
        ' Any move to another column is sent back to ConteoFisico, so keyboard entry always lands
        ' on the editable count.
        If e.NewColumn.FieldName <> "ConteoFisico" Then
            gridConteoDatos.EnfocarColumna("ConteoFisico")
        End If
    End Sub

    Private Sub GridConteoDatos_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            ' Enter moves to the next row, which lets counts be typed one after another down the
            ' column.
            gridConteoDatos.EnfocarSiguienteItem()
        End If
    End Sub

    Private Async Sub GridConteoDatos_EditaValorFila(sender As Object, e As DevExpress.Xpf.Grid.RowEventArgs)
        Dim ConteoDatos As ConteoDatosNew = e.Row
        ' Row cost is count times unit cost. For example, 12 units at 2.50 gives 30.00.
        ConteoDatos.CostoConteoFisico = ConteoDatos.ConteoFisico * ConteoDatos.CostoUnitario
        ' Records the signed-in user as the one who entered the count; the row's locations stay
        ' as they are.
        ConteoDatos.Usuario = Parametros.UsuarioIngreso.Nombre
        ' Each edited row is saved as soon as the edit is committed. The totals are recalculated
        ' only after the save succeeds.
        Dim ResultadoGuardar = Await Task.Run(Function() ApiFacturacion.GuardarConteoDatos(ConteoDatos))
        ' On failure the method returns before recalculating, so the totals still show their
        ' values from before this edit.
        If ResultadoGuardar.Item1.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(ResultadoGuardar.Item1.DetalleTexto, "Error Guardando Conteo", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End If
        CalcularValorConteo()
        CalcularValorProductos()
    End Sub

    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        ' Exports whatever the grid currently shows, using an empty name and no extra options.
        gridConteoDatos.ExportarExcel("", Nothing)
    End Sub

    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        ' The report is built from ListaConteoDatos on a worker thread while the loading overlay
        ' is shown. The overlay is removed before the preview opens.
        Dim rptConteo As XtraReport = Await Task.Run(Function() ReportControllerFacturacion.GetRptConteo(ListaConteoDatos, Parametros.GetReportSesion()))
        PeldenixCargando.RemoveCargando(Me)
        PeldenixRptVisualizar.PrevisualizarReporte(rptConteo, Nothing, True)
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Closes the window that hosts this control.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm = False Then
            CargarImagenesFormulario()
            CrearGrillaProductos()
            PeldenixCargando.SetCargando(Me, "Cargando Conteos...")
            ' Counts must be loaded before the observer is attached and the selector receives
            ' focus.
            Await CargarConteos()
            PeldenixCargando.RemoveCargando(Me)
            Observable.Attach(Me)
            txbConteo.Enfocar()
            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Only ActualizarConteos is handled. It reloads the selector's list so that counts created
    ''' elsewhere appear; any other event type is ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarConteos
                Await CargarConteos()
        End Select
    End Sub

    Private Async Function CargarConteos() As Task(Of Boolean)
        ' The call runs on a worker thread. If it fails, the selector keeps its previous list and
        ' an error is shown.
        Dim ResultadoAccion = Await Task.Run(Function() ApiFacturacion.GetConteos(0))
        If ResultadoAccion.Item1.Resultado = ApiEstado.OK Then
            txbConteo.ListaDatos = ResultadoAccion.Item2
        Else
            PeldenixMensaje.Mostrar(ResultadoAccion.Item1.DetalleTexto, "Error Cargando Conteos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        ' Returns True whatever the outcome; callers only await completion.
        Return True
    End Function

    ''' <summary>
    ''' Receives the selected count's IdConteo. The overlay is removed before the result is checked,
    ''' so it is cleared on every path that returns a result.
    ''' </summary>
    Private Async Function CargarConteoDatos(codConteo As Integer) As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Cargando Datos del Conteo...")
        Dim ResultadoAccion = Await Task.Run(Function() ApiFacturacion.GetConteoDatos(codConteo))
        PeldenixCargando.RemoveCargando(Me)
        If ResultadoAccion.Item1.Resultado = ApiEstado.OK Then
            ' Replaces the shared list only on success. On an API error, both the list and the
            ' grid keep the previous count's data.
            ListaConteoDatos = ResultadoAccion.Item2
            If ListaConteoDatos.Count > 0 Then
                btnExportar.IsEnabled = True
                btnImprimir.IsEnabled = True
                gridConteoDatos.Datos = ListaConteoDatos
                CalcularValorProductos()
                CalcularValorConteo()
                ' Places the cursor on the first row so count entry can start right away.
                gridConteoDatos.EnfocarPrimerItem()
            Else
                gridConteoDatos.Datos = Nothing
                btnExportar.IsEnabled = False
                btnImprimir.IsEnabled = False
                ' An empty result means the count's balances were not yet generated in the count
                ' creation menu, so the grid is cleared and export and print are disabled.
                PeldenixMensaje.Mostrar("No se han Generado los Saldos del Conteo en el Menu Creación de Conteo", "Error", MessageBoxButton.OK)
            End If
        Else
            PeldenixMensaje.Mostrar(ResultadoAccion.Item1.DetalleTexto, "Error Cargando Datos del Conteo", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

End Class
