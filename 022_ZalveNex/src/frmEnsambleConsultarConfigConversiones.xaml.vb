' A WPF user control that lists conversion configurations in one grid and, when a row is focused,
' loads that conversion's products into a second grid. On first load it sets the button icons and
' defines the columns of both grids. It then fetches the conversion list on a worker thread while
' a loading overlay is shown, and the search button repeats that same fetch. The Cargoform flag
' keeps the setup from running again on later Loaded events. Printing runs its own query and
' passes the rows to a report preview.
Imports System.Windows
Imports VelraRo
Imports ZalvaBex
Imports MelnoLia
Imports AlbeNor

Public Class frmEnsambleConsultarConfigConversiones

    ''' <summary>
    ''' Set only at the very end of the first Loaded pass, after the initial fetch has been awaited.
    ''' Every later Loaded event exits at once instead of rebuilding the grids and refetching.
    ''' </summary>
    Private Cargoform As Boolean

#Region "Grillas Visuales"

    Sub CargarImagenesFormulario()
        ' Pack URIs that point into the AlbeNor assembly, so the icons must be embedded there as
        ' resources.
        ImgBtnBuscar.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each Dato must name a property of the items returned by GetConversiones. Secuencial is also
    ''' the key that CargarConversionesProductos sends when a row is focused.
    ''' </summary>
    Sub CrearGrillaListaConversiones()
        Dim Lista As New ListaColumnaGrilla
        Lista.Add(New ColumnaGrilla() With {.Dato = "Secuencial", .Titulo = "Num", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Lista.Add(New ColumnaGrilla() With {.Dato = "NombreConversion", .Titulo = "Descripcion Conversión", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        Lista.Add(New ColumnaGrilla() With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        Lista.Add(New ColumnaGrilla() With {.Dato = "Nombre", .Titulo = "Nombre del Producto Convierte", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        Lista.Add(New ColumnaGrilla() With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        gridListaConversiones.Columnas = Lista
    End Sub

    Sub CrearGrillaListaProductoConversiones()

        Dim Lista As New ListaColumnaGrilla
        ' Column bindings for the rows returned by GetConversionesProducto, filled in by
        ' CargarConversionesProductos.
        Lista.Add(New ColumnaGrilla() With {.Dato = "CodProducto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        Lista.Add(New ColumnaGrilla() With {.Dato = "NombreProd", .Titulo = "Nombre Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        Lista.Add(New ColumnaGrilla() With {.Dato = "Cantidad", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Lista.Add(New ColumnaGrilla() With {.Dato = "Bodega", .Titulo = "Bodega", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        gridListaProductosConversiones.Columnas = Lista

    End Sub

    ''' <summary>
    ''' Export handlers for the two grids' export buttons; each exports only its own grid.
    ''' </summary>
    Private Sub gridListaProductosConversiones_PresionaBotonExportar(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        gridListaProductosConversiones.ExportarExcel("", Nothing)
    End Sub

    Private Sub gridListaConversiones_PresionaBotonExportar(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        gridListaConversiones.ExportarExcel("", Nothing)
    End Sub

#End Region


#Region "Funciones Click"

    Private Sub btnSalir_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

    Private Async Sub btnBuscar_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        ' RemoveCargando runs after the Await resumes on the UI thread, so the overlay stays up
        ' for the whole fetch.
        SetCargando(Me, "Cargando Lista de Conversiones...")
        Await CargarConversiones()
        RemoveCargando(Me)
    End Sub

    Private Async Sub UserControl_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs)
        ' Skips all setup after the first completed load.
        If Cargoform Then Exit Sub
        CargarImagenesFormulario()
        CrearGrillaListaConversiones()
        CrearGrillaListaProductoConversiones()
        SetCargando(Me, "Cargando Lista de Conversiones...")
        Await CargarConversiones()
        RemoveCargando(Me)
        Cargoform = True
    End Sub

    Private Async Function CargarConversiones() As Task(Of Boolean)
        ' The call is wrapped in Task.Run to keep the UI responsive. Item1 carries the call status
        ' and Item2 the list. The print path makes the same call with True, True instead.
        Dim ApiRes = Await Task.Run(Function() ApiFacturacion.GetConversiones(Nothing, False, False))

        If ApiRes.Item1.Resultado = ApiEstado.OK Then
            ' An empty list clears the grid and disables printing. If the call fails, the grid and
            ' the print button keep their previous state, and the function still returns True.
            If ApiRes.Item2.Count > 0 Then
                gridListaConversiones.Datos = ApiRes.Item2
                btnImprimir.IsEnabled = True
            Else
                gridListaConversiones.Datos = Nothing
                btnImprimir.IsEnabled = False
            End If
        Else
            PeldenixMensaje.Mostrar(ApiRes.Item1.DetalleTexto(), "Error Cargando la lista de Ensambles", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarConversionesProductos(ByVal CodConversion As Conversion) As Task(Of Boolean)

        ' The key is copied into a local so the worker lambda captures only the number, not the
        ' grid item.
        Dim CodConversionProd = CodConversion.Secuencial
        Dim ApiRes = Await Task.Run(Function() ApiFacturacion.GetConversionesProducto(CodConversionProd, False))

        ' A response for a row that is no longer focused is not shown.
        If Not Object.ReferenceEquals(gridListaConversiones.ItemSeleccionado, CodConversion) Then Return True

        ' Same OK, empty and error handling as CargarConversiones, but the print button is not
        ' touched.
        If ApiRes.Item1.Resultado = ApiEstado.OK Then
            If ApiRes.Item2.Count > 0 Then
                gridListaProductosConversiones.Datos = ApiRes.Item2
            Else
                gridListaProductosConversiones.Datos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(ApiRes.Item1.DetalleTexto(), "Error Cargando la lista de Productos en Conversión", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Sub gridListaConversiones_EnfocaItem(sender As Object, e As EventArgs)
        ' Runs on every focus change. Quick changes can start overlapping requests; the reference
        ' check in CargarConversionesProductos drops every result except the one for the row still
        ' focused.
        Dim ConversionSelect As Conversion = gridListaConversiones.ItemSeleccionado

        ' With no selection, the product grid keeps whatever it showed last.
        If IsNothing(ConversionSelect) Then Exit Sub

        Await CargarConversionesProductos(ConversionSelect)

    End Sub

    Private Async Sub btnImprimir_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        ' Printing fetches its own list with different arguments instead of using the rows in the
        ' grid. The report can therefore differ from what is on screen. If the call fails, an
        ' error message is shown; if it returns no rows, nothing is shown.
        Dim ApiRes = Await Task.Run(Function() ApiFacturacion.GetConversiones(Nothing, True, True))

        If ApiRes.Item1.Resultado = ApiEstado.OK Then

            Dim Lista = ApiRes.Item2

            If Lista.Count > 0 Then
                ' The overlay covers only the report build, not the data fetch before it.
                SetCargando(Me, "Preparando La Impresión del Documento...")
                Dim RptInforme = Await Task.Run(Function() ReportControllerFacturacion.GetRptInformeConfigConversiones(Parametros.GetReportSesion(), Lista))

                RemoveCargando(Me)

                ' The preview opens after the overlay is removed, with Nothing and True as its
                ' other arguments.
                PeldenixRptVisualizar.PrevisualizarReporte(RptInforme, Nothing, True)
            End If

        Else
            PeldenixMensaje.Mostrar(ApiRes.Item1.DetalleTexto(), "Error Cargando la lista de Conversiones", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Error)
        End If

    End Sub

End Class
