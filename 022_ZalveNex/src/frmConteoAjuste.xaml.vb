' A WPF user control that lists inventory counts, shows the rows of a chosen count in a product
' grid with entry and exit totals, prints those rows as a report, and turns them into an
' adjustment note opened in another tab. On first load it builds the grid columns, fills the count
' selector and attaches itself as an observer, so ActualizarConteos events reload the selector. A
' search fetches the count's rows and keeps only those with some positive quantity or value in
' ListaConteoDatos. Totals, printing and note generation all read that list. Note generation also
' reads bodegaActual, which is loaded after the rows.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ZalvaBex
Imports MelnoLia
Imports AlbeNor
Public Class frmConteoAjuste
    Implements IObserver
    ''' <summary>
    ''' Makes UserControl_Loaded do its setup only once. WPF can raise Loaded again when the control
    ''' re-enters the visual tree, and without this flag the grid would be rebuilt and the observer
    ''' attached a second time.
    ''' </summary>
    Dim cargoForm As Boolean
    ''' <summary>
    ''' Filtered rows of the current count. CargarConteoDatos replaces this list as a whole rather
    ''' than adding to it.
    ''' </summary>
    Dim ListaConteoDatos As New List(Of ConteoDatosNew)
    ''' <summary>
    ''' Warehouse of the loaded count; its Centrocosto becomes the CC of every movement in the note.
    ''' It starts as an empty Bodegas and is reset to one before each lookup.
    ''' </summary>
    Dim bodegaActual As New Bodegas

    Private Sub CargarImagenesFormulario()

        ImgBtnGenerarNota.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Notas_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub

    ''' <summary>
    ''' Each Dato matches a ConteoDatosNew property name that is also read elsewhere in this class.
    ''' </summary>
    Private Sub CrearGrillaProductos()

        Dim grilla As New ListaColumnaGrilla
        grilla.Add(
        New ColumnaGrilla With
                   {
                    .Dato = "Producto",
                    .Titulo = "Producto",
                    .TipoDato = TipoDatoGrilla.Texto,
                    .AlineacionHeader = HorizontalAlignment.Center
                   }
        )
        grilla.Add(
        New ColumnaGrilla With
                   {
                    .Dato = "NombreProducto",
                    .Titulo = "Nombre del Producto",
                    .TipoDato = TipoDatoGrilla.Texto,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .AutoAncho = True
                   }
        )
        grilla.Add(
        New ColumnaGrilla With
               {
                .Dato = "CantidadEntra",
                .Titulo = "Cantidad Entra",
                .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
               }
        )
        grilla.Add(
        New ColumnaGrilla With
               {
                .Dato = "CantidadSale",
                .Titulo = "Cantidad Sale",
                .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
               }
        )
        grilla.Add(
        New ColumnaGrilla With
               {
                .Dato = "ValorEntra",
                .Titulo = "Valor Entra",
                .TipoDato = TipoDatoGrilla.Moneda,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
               }
        )
        grilla.Add(
        New ColumnaGrilla With
               {
                .Dato = "ValorSale",
                .Titulo = "Valor Sale",
                .TipoDato = TipoDatoGrilla.Moneda,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
               }
        )


        gridProductos.Columnas = grilla
        gridProductos.grid.View.SearchPanelHorizontalAlignment = HorizontalAlignment.Stretch
    End Sub


    ''' <summary>
    ''' The API call runs on a worker thread. After the await, the fields and controls are updated
    ''' back on the UI thread. Item1 carries the status and Item2 the matches, of which only the
    ''' first is used. codBodega has no declared type, so it is an Object.
    ''' </summary>
    Private Async Function CargarBodega(codBodega) As Task(Of Boolean)
        Dim BodegaInfo = Await Task.Run(Function() ApiFacturacion.GetBodegas(codBodega, 0, Nothing, Nothing))

        bodegaActual = New Bodegas
        If BodegaInfo.Item1.Resultado = ApiEstado.OK AndAlso BodegaInfo.Item2.Any() Then
            bodegaActual = BodegaInfo.Item2.First

        Else
            btnGenerarNota.IsEnabled = False
            PeldenixMensaje.Mostrar(BodegaInfo.Item1.DetalleTexto, "Error Cargando Bodega", MessageBoxButton.OK, MessageBoxImage.Error)

        End If

        ' Always returns True, even when the API reports an error. Errors reach the user through
        ' the message box, and note generation is turned off.
        Return True

    End Function

    ''' <summary>
    ''' Enter only moves focus to the search button; it does not start the search itself.
    ''' </summary>
    Private Sub TxbConteo_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnBuscar)
        End If
    End Sub

    ''' <summary>
    ''' Clears the screen and disables both buttons, but leaves ListaConteoDatos and bodegaActual
    ''' holding the last count until the next search replaces them. The reset labels read 0.00
    ''' without the $ sign that CalcularTotales adds.
    ''' </summary>
    Private Sub Limpiar()
        txbConteo.ValordelControl = Nothing
        gridProductos.Datos = Nothing

        lbValorEntradas.Text = "0.00"
        lbValorSalidas.Text = "0.00"
        lbDiferencia.Text = "0.00"

        btnImprimir.IsEnabled = False
        btnGenerarNota.IsEnabled = False

        gridProductos.grid.View.SearchString = ""
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    Private Sub CalcularTotales()

        ' With an empty list the labels are reset to 0.00.
        If ListaConteoDatos.Count > 0 Then
            Dim valorEntradas = ListaConteoDatos.Sum(Function(c) c.ValorEntra)
            Dim valorSalidas = ListaConteoDatos.Sum(Function(c) c.ValorSale)
            ' Entries minus exits, e.g. 1,200.00 in and 450.00 out shows $750.00. A negative
            ' difference keeps the minus sign, as in -$750.00.
            Dim valorDiferencia = valorEntradas - valorSalidas

            lbValorEntradas.Text = valorEntradas.ToString("$#,##0.00")
            lbValorSalidas.Text = valorSalidas.ToString("$#,##0.00")
            lbDiferencia.Text = valorDiferencia.ToString("$#,##0.00")
        Else
            lbValorEntradas.Text = "0.00"
            lbValorSalidas.Text = "0.00"
            lbDiferencia.Text = "0.00"
        End If

    End Sub

    Private Sub gridProductos_PresionaBotonExportar(sender As Object, e As ComponentModel.CancelEventArgs)
        gridProductos.ExportarExcel("", Nothing)
    End Sub

    ''' <summary>
    ''' Builds a DocumentoInventario in memory with one movement per row that has a positive cost,
    ''' then hands it to a frmFacturacionVentas tab. Nothing is saved here.
    ''' </summary>
    Private Sub BtnGenerarNota_Click(sender As Object, e As RoutedEventArgs)

        Dim InvDocumento = New DocumentoInventario With
            {
                .Movimientos = New List(Of MovimientoInventario)
            }

        ' Counts only the movements that are kept, so Item numbers run 1, 2, 3 without gaps even
        ' when rows are dropped.
        Dim conteo As Integer = 1

        For Each ConteoD In ListaConteoDatos
            ' With CodigoPresentacion and UnidadPresentacion both 1, Cantidad always equals
            ' CantidadPresentacion.
            Dim Movimiento = New MovimientoInventario With
            {
                        .Item = conteo,
                        .Producto = ConteoD.Producto,
                        .Bodega = ConteoD.Bodega,
                        .CC = bodegaActual.Centrocosto,
                        .CodigoPresentacion = 1,
                        .UnidadPresentacion = 1,
                        .ProductoDescripcion = ConteoD.NombreProducto
            }

            ' Rows with a positive CantidadEntra become debit "D" movements. Every other row takes
            ' the exit side as credit "C", including a row with both quantities 0 and only
            ' ValorEntra 10. That row gets Costo = ValorSale = 0 and is then dropped.
            If ConteoD.CantidadEntra > 0 Then
                Movimiento.DC = "D"
                Movimiento.Costo = ConteoD.ValorEntra
                Movimiento.CantidadPresentacion = ConteoD.CantidadEntra
                Movimiento.Cantidad = ConteoD.CantidadEntra * Movimiento.UnidadPresentacion
                ' Unit value is the row value over its quantity, e.g. 150.00 / 3 = 50.00. A zero
                ' value or quantity gives 0.
                Movimiento.ValUnidadOriginal = If(ConteoD.ValorEntra > 0 AndAlso ConteoD.CantidadEntra > 0, ConteoD.ValorEntra / ConteoD.CantidadEntra, 0)
            Else
                Movimiento.DC = "C"
                Movimiento.Costo = ConteoD.ValorSale
                Movimiento.CantidadPresentacion = ConteoD.CantidadSale
                Movimiento.Cantidad = ConteoD.CantidadSale * Movimiento.UnidadPresentacion
                Movimiento.ValUnidadOriginal = If(ConteoD.ValorSale > 0 AndAlso ConteoD.CantidadSale > 0, ConteoD.ValorSale / ConteoD.CantidadSale, 0)
            End If

            ' Zero-cost movements are left out of the note and do not use up an Item number.
            If Movimiento.Costo > 0 Then

                InvDocumento.Movimientos.Add(Movimiento)

                conteo += 1
            End If

        Next

        Dim frmFactura = New frmFacturacionVentas() With {.DocumentoActual = InvDocumento}
        Dim imgIcono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Notas_20x20.png", UriKind.Relative))
        ' Parametro "NA" is passed with a fresh random CodInstanciaActual on every click.
        Dim menuOrigen = New PeldenixMenu() With {.Parametro = "NA", .CodInstanciaActual = New Random().NextDouble.ToString}

        frmPrincipal.AbrirFormularioEnTab(frmFactura, "Nota de Ajuste de Conteo", imgIcono, menuOrigen)

    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' CType throws if the selected item is not a ConteoNew. Nothing selected gives Nothing, which
    ''' shows the message and refocuses the count box.
    ''' </summary>
    Private Async Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Dim Conteo = CType(txbConteo.ItemSeleccionado, ConteoNew)

        If Not IsNothing(Conteo) Then

            Await CargarConteoDatos(Conteo)
        Else

            PeldenixMensaje.Mostrar("Debe Ingresar el Numero de Conteo", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            txbConteo.Enfocar()
        End If
    End Sub

    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        ' The report is built on a worker thread from the current ListaConteoDatos while the
        ' loading overlay is shown.
        Dim reporte = Await Task.Run(Function() ReportControllerFacturacion.GetRptConteo(ListaConteoDatos, Parametros.GetReportSesion))
        PeldenixCargando.RemoveCargando(Me)

        PeldenixRptVisualizar.PrevisualizarReporte(reporte, Nothing, True)
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()

            CrearGrillaProductos()

            PeldenixCargando.SetCargando(Me, "Cargando Conteos...")
            Await CargarConteos()
            PeldenixCargando.RemoveCargando(Me)

            ' Attached only after the first load of the selector. From then on,
            ' UpdateFromObservable reloads it on ActualizarConteos.
            Observable.Attach(Me)

            txbConteo.Enfocar()

            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' An Async Sub, so the caller does not wait for the reload. All other event types are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable

        Select Case tipoEvento
            '_______________________________________________________Conteos
            Case TiposEventosObservables.ActualizarConteos
                Await CargarConteos()
            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' Count 0 is passed to GetConteos. On an API error the selector keeps its previous list and
    ''' the user sees the message. The result is always True.
    ''' </summary>
    Private Async Function CargarConteos() As Task(Of Boolean)

        Dim ConteosInfo = Await Task.Run(Function() ApiFacturacion.GetConteos(0))

        If ConteosInfo.Item1.Resultado = ApiEstado.OK Then

            txbConteo.ListaDatos = ConteosInfo.Item2

        Else
            PeldenixMensaje.Mostrar(ConteosInfo.Item1.DetalleTexto, "Error Cargando Conteos", MessageBoxButton.OK, MessageBoxImage.Error)

        End If

        Return True

    End Function

    Private Async Function CargarConteoDatos(Conteo As ConteoNew) As Task(Of Boolean)
        ' The overlay covers only the API call. The warehouse lookup later runs without it.
        PeldenixCargando.SetCargando(Me, "Cargando Datos del Conteo...")
        Dim ConteoDatosInfo = Await Task.Run(Function() ApiFacturacion.GetConteoDatos(Conteo.IdConteo))
        PeldenixCargando.RemoveCargando(Me)

        If ConteoDatosInfo.Item1.Resultado = ApiEstado.OK Then

            If ConteoDatosInfo.Item2.Count > 0 Then

                ' Keeps a row if any of its four fields is positive. A row with only ValorSale 5
                ' stays, and an all-zero row is removed. If nothing survives, the grid is empty
                ' and both buttons are disabled without any message.
                ListaConteoDatos = ConteoDatosInfo.Item2.Where(Function(c) c.CantidadEntra > 0 Or c.CantidadSale > 0 Or c.ValorEntra > 0 Or c.ValorSale > 0).ToList

                gridProductos.Datos = ListaConteoDatos

                ' Both buttons are enabled here, before CargarBodega finishes. A failed warehouse
                ' load disables the note button again.
                btnImprimir.IsEnabled = ListaConteoDatos.Count > 0
                btnGenerarNota.IsEnabled = ListaConteoDatos.Count > 0

                CalcularTotales()

                ' The warehouse supplies the cost centre (CC) for the note's movements. If loading
                ' it fails, bodegaActual is reset and note generation is turned off.
                Await CargarBodega(Conteo.Bodega)

                gridProductos.EnfocarPrimerItem()
            Else
                btnImprimir.IsEnabled = False
                btnGenerarNota.IsEnabled = False

                ' ListaConteoDatos is not replaced in this branch.
                gridProductos.Datos = Nothing
                PeldenixMensaje.Mostrar("No se han Generado los Saldos del Conteo en el Menu Creación de Conteo", "Error", MessageBoxButton.OK)
            End If

        Else

            ' On an API error the grid, the totals and the buttons keep what they showed before.
            PeldenixMensaje.Mostrar(ConteoDatosInfo.Item1.DetalleTexto, "Error Cargando Datos del Conteo", MessageBoxButton.OK, MessageBoxImage.Error)

        End If

        Return True

    End Function

End Class
