' Looks up serial-numbered stock by office, warehouse, product, serial and state, shows the
' results in a grid, prints a summary report and opens a movement query for a chosen serial. On
' load it fills the office, warehouse and product lists through API calls run off the UI thread,
' then sets the form defaults. The full warehouse list stays in memory and is filtered each time
' the office changes. The control then attaches to Observable, so later change events reload those
' same lists. Leaving the product field and pressing the search button both run one shared query
' method.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports ZalvaBex
Imports AlbeNor
Imports VelraRo
Imports DevExpress.XtraPrinting

Public Class frmProductoConsultarSeriales
    Implements IObserver

    ''' <summary>
    ''' Set at the very end of UserControl_Loaded, so a repeated Loaded event exits at once instead
    ''' of reloading the lists and attaching to Observable again.
    ''' </summary>
    Dim CargoForm As Boolean

    'Interface Estandar
    '-----Metodos
    Private Sub CargarImagenesFormulario()
        ' Pack URIs relative to the AlbeNor assembly resources; all button icons are 32x32 images
        ' from the same Acciones folder.
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

        ImgBtnVerMov.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/VerDocumento_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearGrillaListaProducto()
        Dim columnas As New ListaColumnaGrilla

        ' Only the Serial column auto-sizes. DocSale uses the numeric type while DocEntra is text,
        ' and the three date columns use the date type.
        columnas.Add(New ColumnaGrilla With {.Dato = "Oficina", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Bodega", .Titulo = "Bodega", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Serial", .Titulo = "Numero Serial", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "DocEntra", .Titulo = "Doc Entra", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "FechaEntra", .Titulo = "Fecha Entra", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "DocSale", .Titulo = "Doc Sale", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "FechaSale", .Titulo = "Fecha Sale", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "FechaVence", .Titulo = "Fecha Vence", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Usuario", .Titulo = "Usuario", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Terminal", .Titulo = "Terminal", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        columnas.Add(New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        gridListaSeriales.Columnas = columnas
    End Sub

    ''' <summary>
    ''' Complete warehouse list for every office, replaced by CargarBodegas only on a successful
    ''' call; the warehouse picker only ever receives subsets of it from FiltrarBodegas.
    ''' </summary>
    Dim ListaBodegas As New List(Of Bodegas)
    ''' <summary>
    ''' Returns a new list of the warehouses whose Oficina equals the given code, and an empty list
    ''' rather than Nothing when ListaBodegas is Nothing, so callers can test Count directly. For
    ''' example, warehouses in offices 1, 1 and 2 filtered by 1 give two items.
    ''' </summary>
    Private Function FiltrarBodegas(ByVal oficina As Integer) As List(Of Bodegas)
        Dim ListaFiltrada As New List(Of Bodegas)
        If Not IsNothing(ListaBodegas) Then
            ListaFiltrada = ListaBodegas.Where(Function(b) b.Oficina = oficina).ToList
        End If

        Return ListaFiltrada
    End Function

    '-----Eventos
    Private Sub txbOficina_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        ' Cleared first so a warehouse picked under the previous office cannot stay selected once
        ' the list is swapped.
        txbBodega.ValordelControl = Nothing

        Dim oficina As Oficina = txbOficina.ItemSeleccionado
        If Not IsNothing(oficina) Then
            Dim ListaFiltrada As List(Of Bodegas) = FiltrarBodegas(oficina.Codigo)
            ' An office with no warehouses leaves the picker empty and disabled, and an empty
            ' warehouse later reaches the queries as 0.
            If ListaFiltrada.Count > 0 Then
                txbBodega.ListaDatos = ListaFiltrada
                txbBodega.IsEnabled = True
            Else
                txbBodega.ListaDatos = Nothing
                txbBodega.IsEnabled = False
            End If
        Else
            txbBodega.ListaDatos = Nothing
            txbBodega.IsEnabled = False
        End If
    End Sub

    Private Sub txbOficina_SaleControl(sender As Object, e As EventArgs)
        ' Blank office on exit is restored to the login office, which keeps BtnImprimir_Click,
        ' reading ItemSeleccionado.Codigo, supplied with an office.
        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        End If
    End Sub


    Private Sub cbxEstado_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            ' Enter on the state field moves focus to the search button.
            Helpers.EnfocarControlAsync(BtnBuscar)
        End If
    End Sub

    Private Sub gridListaSeriales_PresionaBotonExportar(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Me.gridListaSeriales.ExportarExcel()
    End Sub

    Private Sub BtnMovTo_Click(sender As Object, e As RoutedEventArgs)
        ' BtnMovTo is enabled only by gridListaSeriales_EnfocaItem, so a focused row normally
        ' exists here.
        Dim serial As Seriales = gridListaSeriales.ItemSeleccionado

        ' The movement range spans whole calendar years: entry in year N and exit in year M give 1
        ' January of N through 31 December of M. With no exit date, both ends fall in year N. The
        ' empty TipoDocumento leaves the document type unfiltered in the query options.
        Dim OpcionesConsulta As New OpcionesConsultaMovimientos With {.Oficina = serial.Oficina,
                                                                      .Producto = serial.Producto,
                                                                      .Serial = serial.Serial,
                                                                      .FechaDesde = New Date(serial.FechaEntra.Year, 1, 1),
                                                                      .FechaHasta = New Date(If(serial.FechaSale Is Nothing, serial.FechaEntra.Year, serial.FechaSale.Value.Year), 12, 31),
                                                                      .TipoDocumento = ""}

        PeldenixVentana.Mostrar(New frmConsultaMovimientosVentas With {.OpcionesConsulta = OpcionesConsulta, .DevolverSeleccionado = False}, "Consulta Movimientos ", Me)
    End Sub

    Private Sub gridListaSeriales_EnfocaItem(sender As Object, e As EventArgs)
        ' Disabled again by btnLimpiar_Click, by an empty query result and at load.
        BtnMovTo.IsEnabled = True
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Resets the product, warehouse, serial, state and serial-print option. The office, the
    ''' difference checkbox and txbFechaVence keep their values, and state returns to "T", the same
    ''' default set at load.
    ''' </summary>
    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Me.txbProducto.ValordelControl = Nothing
        Me.txbBodega.ValordelControl = Nothing
        Me.txbNumeroSerial.ValordelControl = Nothing
        Me.cbxEstado.ValordelControl = "T"
        Me.chbImprimirSeriales.IsChecked = False

        Me.gridListaSeriales.Datos = Nothing

        Me.BtnMovTo.IsEnabled = False
        Me.BtnImprimir.IsEnabled = False

        Me.txbProducto.Enfocar()
    End Sub
    '-----/Interface Estandar

    'Eventos y Funciones del Componente
    Private Async Sub txbProducto_SaleControl(sender As Object, e As EventArgs)
        ' A blank product skips the query, so tabbing through an empty field does not call the
        ' API.
        If Not String.IsNullOrWhiteSpace(Me.txbProducto.ValordelControl) Then
            Await Me.ConsultarSerialesdeProducto()
        End If
    End Sub

    ''' <summary>
    ''' Empty office or warehouse fields become 0 in the request. The method always returns True, so
    ''' its result is not a success flag. On an API error the grid keeps its earlier rows and only a
    ''' message is shown. An empty but successful result clears the grid and disables both printing
    ''' and the movement button.
    ''' </summary>
    Private Async Function ConsultarSerialesdeProducto() As Task(Of Boolean)
        Dim producto As String = Me.txbProducto.ValordelControl
        Dim estado = Me.cbxEstado.ValordelControl
        Dim serial = Me.txbNumeroSerial.ValordelControl

        Dim oficina As Integer = 0
        If Not String.IsNullOrWhiteSpace(Me.txbOficina.ValordelControl) Then
            ' The text value is converted implicitly to Integer.
            oficina = Me.txbOficina.ValordelControl
        End If

        Dim Bodega As Integer = 0
        If Not String.IsNullOrWhiteSpace(Me.txbBodega.ValordelControl) Then
            Bodega = Me.txbBodega.ValordelControl
        End If

        'Llamar Api
        Dim ListaSeriales = Await Task.Run(Function() ApiFacturacion.GetConsultaSerialesPorProducto(oficina, producto, Bodega, serial, estado))
        If ListaSeriales.Item1.Resultado = ApiEstado.OK Then
            If ListaSeriales.Item2.Count > 0 Then
                Me.gridListaSeriales.Datos = ListaSeriales.Item2
                Me.BtnImprimir.IsEnabled = True
            Else
                Me.gridListaSeriales.Datos = Nothing
                Me.BtnImprimir.IsEnabled = False
                Me.BtnMovTo.IsEnabled = False
            End If
        Else
            PeldenixMensaje.Mostrar(ListaSeriales.Item1.DetalleTexto, "Error Consultando Seriales del Producto")
        End If

        Return True
    End Function

    Private Async Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Await Me.ConsultarSerialesdeProducto()
    End Sub

    ''' <summary>
    ''' Printing uses a separate report API that takes no serial filter, so the report can differ
    ''' from the rows in the grid. The office comes from the selected item's Codigo rather than the
    ''' text value.
    ''' </summary>
    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        Dim oficina As Oficina = Me.txbOficina.ItemSeleccionado
        Dim producto As String = Me.txbProducto.ValordelControl
        Dim estado = Me.cbxEstado.ValordelControl
        Dim imprimirSeriales = Me.chbImprimirSeriales.IsChecked
        Dim chkVerDiferencia = Me.chbImprimirConDiferencia.IsChecked

        Dim Bodega As Integer = 0
        If Not String.IsNullOrWhiteSpace(Me.txbBodega.ValordelControl) Then
            Bodega = Me.txbBodega.ValordelControl
        End If

        Dim ListaImprimir As New List(Of InformeSerialesProducto)

        'Llamar Api
        Dim ListaSeriales = Await Task.Run(Function() ApiFacturacion.GetInformeSeriales(oficina.Codigo, producto, Bodega, estado))

        If ListaSeriales.Item1.Resultado = ApiEstado.OK Then
            If ListaSeriales.Item2.Count > 0 Then

                If chkVerDiferencia Then
                    ' With the difference option, only rows whose stock differs from their serial
                    ' count are kept: stock 5 with 3 serials is printed, stock 4 with 4 serials is
                    ' dropped.
                    ListaImprimir = ListaSeriales.Item2.Where(Function(d) d.Existencia <> d.NumSeriales).ToList
                Else
                    ListaImprimir = ListaSeriales.Item2
                End If

                ' If filtering leaves nothing, no report is built and no message is shown.
                If ListaImprimir.Count > 0 Then
                    'Imprimir
                    PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")

                    ' The loading overlay wraps only the report build and is removed before the
                    ' preview opens.
                    Dim Reporte = Await Task.Run(Function() MelnoLia.ReportControllerFacturacion.GetRptConsultaSerialPorProducto(Parametros.GetReportSesion, ListaImprimir, oficina, Bodega, producto, estado, imprimirSeriales.Value))

                    PeldenixCargando.RemoveCargando(Me)
                    PeldenixRptVisualizar.PrevisualizarReporte(Reporte)
                End If
            End If
        Else
            PeldenixMensaje.Mostrar(ListaSeriales.Item1.DetalleTexto, "Error")
        End If
    End Sub
    'Fin Eventos y Funciones del Componente


    'Nativos
#Region "Nativos"

    ''' <summary>
    ''' Warehouses are loaded before the default office is set, so filtering for that office finds
    ''' them. Images and grid columns are set up before any data arrives.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Me.CargoForm = True Then Exit Sub

        Me.CargarImagenesFormulario()
        Me.CrearGrillaListaProducto()

        '---Cargar Bodegas
        PeldenixCargando.SetCargando(Me, "Cargando Bodegas...")
        Await Me.CargarBodegas()

        '---Cargar Oficinas
        PeldenixCargando.SetText("Cargando Oficinas...", Me)
        Await Me.CargarOficinas()


        Me.txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo

        PeldenixCargando.SetText("Cargando Lista de Productos con Seriales...", Me)
        Await Me.CargarListaProductos()

        PeldenixCargando.RemoveCargando(Me)

        ' Attached only after the first loads finish, so change events cannot start a second
        ' concurrent load during startup.
        Observable.Attach(Me)

        '---Modificar Valores Defecto Formulario
        Me.txbFechaVence.ValordelControl = Parametros.FechaTrabajo

        Me.cbxEstado.ValordelControl = "T"

        Me.BtnImprimir.IsEnabled = False
        Me.BtnMovTo.IsEnabled = False

        Me.txbBodega.Enfocar()

        Me.CargoForm = True
    End Sub

    ''' <summary>
    ''' Each event reloads only its own list; any other event type is ignored. A warehouse reload
    ''' refreshes ListaBodegas but not the picker's current subset until the office changes again.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarBodegas
                Await Me.CargarBodegas()
            Case TiposEventosObservables.ActualizarOficinas
                Await Me.CargarOficinas()
            Case TiposEventosObservables.ActualizarProductos
                Await Me.CargarListaProductos()
            Case Else

        End Select
    End Sub

    ''' <summary>
    ''' Always returns True. On failure the previous office list stays and an error message is
    ''' shown.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        'Llamar Api
        Dim listaOficinas = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))
        If listaOficinas.Item1.Resultado = ApiEstado.OK Then
            Me.txbOficina.ListaDatos = listaOficinas.Item2

        Else
            PeldenixMensaje.Mostrar(listaOficinas.Item1.DetalleTexto, "Error Consultando Oficinas")

        End If

        Return True
    End Function


    Private Async Function CargarListaProductos() As Task(Of Boolean)
        'Llamar Api
        Dim listaProductos = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, True, Nothing, Nothing, 0, 0, 0, 1, Nothing, True, Nothing))
        If listaProductos.Item1.Resultado = ApiEstado.OK Then
            ' An empty product result keeps the previously loaded list instead of clearing the
            ' picker.
            If listaProductos.Item2.Count > 0 Then
                Me.txbProducto.ListaDatos = listaProductos.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(listaProductos.Item1.DetalleTexto, "Error Consultando Productos")
        End If

        Return True
    End Function

    Private Async Function CargarBodegas() As Task(Of Boolean)
        'Llamar Api
        Dim Bodegas = Await Task.Run(Function() ApiFacturacion.GetBodegas(0, 0, True, Nothing))
        If Bodegas.Item1.Resultado = ApiEstado.OK Then
            ' On failure the old warehouse list stays, so filtering keeps working with the last
            ' good data.
            Me.ListaBodegas = Bodegas.Item2
        Else
            PeldenixMensaje.Mostrar(Bodegas.Item1.DetalleTexto, "Error Consultando Bodegas")
        End If

        Return True
    End Function


#End Region

End Class
