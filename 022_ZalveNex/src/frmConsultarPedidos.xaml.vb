' A WPF user control for searching pedidos by date range, tercero, equipment serial and state,
' listing the matches in a grid and previewing a report for the row the user selects. On its first
' Loaded event it builds the grid columns, loads the tercero and equipment lookup lists one after
' the other under a single loading overlay, registers with Observable and fills in the default
' filters. Consultar reads the filters and runs the API query off the UI thread. The same tercero
' loader runs again whenever the observable signals that terceros changed.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports MelnoLia
Imports AlbeNor

Public Class frmConsultarPedidos
    Implements IObserver

#Region "N E G O C I O"
    ''' <summary>
    ''' First and last day of the month of Parametros.FechaTrabajo, fixed at construction and reused
    ''' by both the initial load and Limpiar.
    ''' </summary>
    ReadOnly fechaDesde As Date
    ReadOnly fechaHasta As Date
    ''' <summary>
    ''' Loaded can fire again when the control re-enters the visual tree, so this flag keeps the
    ''' lists from reloading and Observable.Attach from running a second time.
    ''' </summary>
    Private cargoForm As Boolean

    Public Sub New()
        fechaDesde = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
        Dim fecha = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
        ' Adding one month to day 1 and stepping back one day gives the month's true last day
        ' whatever its length: a working date in February of a leap year yields day 29.
        fechaHasta = fecha.AddMonths(1).AddDays(-1)
        InitializeComponent()
    End Sub

    Private Sub CargarImagenesBotones()
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        imgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each Dato must match a property name on the items later bound to gridPedidos.Datos.
    ''' </summary>
    Private Sub CrearColumnasGrilla()
        Dim columnas As New ListaColumnaGrilla()
        columnas.Add(New ColumnaGrilla With {.Dato = "Secuencial", .Titulo = "Sec", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Documento", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Fecha", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre del Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "Total", .Titulo = "Valor Total", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "Facturado", .Titulo = "Fact", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Anulado", .Titulo = "Anulado", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        gridPedidos.Columnas = columnas
    End Sub
#End Region

#Region "E V E N T O S   D E   C O N T R O L E S"
    ''' <summary>
    ''' Enter jumps straight to the search button only while the state combo is collapsed; when it
    ''' is visible this handler does nothing.
    ''' </summary>
    Private Sub txbFechaHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            If cbxEstado.Visibility = Visibility.Collapsed Then Helpers.EnfocarControlAsync(btnConsultar)
        End If
    End Sub

    Private Sub cbxEstado_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then Helpers.EnfocarControlAsync(btnConsultar)
    End Sub

    Private Sub btnConsultar_Click(sender As Object, e As RoutedEventArgs)
        Consultar()
    End Sub

    Private Sub gridPedidos_PresionaBotonExportar(sender As Object, e As CancelEventArgs)
        gridPedidos.ExportarExcel("", Nothing)
    End Sub

    ''' <summary>
    ''' Restores the same defaults the first load applies and empties the grid, so no stale results
    ''' remain next to the reset filters.
    ''' </summary>
    Private Sub Limpiar()
        txbTercero.ValordelControl = Nothing
        txbFechaDesde.ValordelControl = fechaDesde
        txbFechaHasta.ValordelControl = fechaHasta
        txbSerie.ValordelControl = Nothing
        cbxEstado.ValordelControl = "Todos"
        gridPedidos.Datos = Nothing
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Every filter value is read here on the UI thread before Task.Run, because the worker lambda
    ''' only captures these locals and never touches the controls.
    ''' </summary>
    Private Async Sub Consultar()
        Dim estado = CType(cbxEstado.ValordelControl, String)
        Dim serie = CType(txbSerie.ValordelControl, String)
        Dim fechaDesde = CType(txbFechaDesde.ValordelControl, Date)
        Dim fechaHasta = CType(txbFechaHasta.ValordelControl, Date)
        ' A blank tercero field is sent to the API as code 0 rather than left out.
        Dim terceroCodigo As Long = 0
        If Not String.IsNullOrWhiteSpace(txbTercero.ValordelControl) Then
            terceroCodigo = CType(txbTercero.ValordelControl, Long)
        End If
        PeldenixCargando.SetCargando(Me, "Cargando Pedidos...")
        ' The overlay is removed right after the await, before the result is checked, so neither
        ' the grid update nor the error message appears behind it.
        Dim result = Await Task.Run(Function() ApiFacturacion.GetConsultarPedidos(fechaDesde, fechaHasta, terceroCodigo, serie, estado))
        PeldenixCargando.RemoveCargando(Me)
        If result.Item1.Resultado = ApiEstado.OK Then
            Me.gridPedidos.Datos = result.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(result.Item1.DetalleTexto(), "Error Consultando Pedidos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Opens a report preview for the clicked row. Only report generation is sent to a worker
    ''' thread; the order lookup by Secuencial runs on the UI thread while the overlay shows.
    ''' </summary>
    Private Async Sub gridPedidos_SeleccionaItem(sender As Object, e As EventArgs)
        Dim docSel As ConsultaPedidos = gridPedidos.ItemSeleccionado
        If Not IsNothing(docSel) Then
            PeldenixCargando.SetCargando(Me, "Generando Documento...")
            Dim resultDoc = ApiFacturacion.GetOrdenPorSecuencial(docSel.Secuencial, Nothing)
            ' On a failed lookup the overlay is removed before the message box and the method
            ' returns early, so no report is built from a missing document.
            If resultDoc.Item1.Resultado <> ApiEstado.OK Then
                PeldenixCargando.RemoveCargando(Me)
                PeldenixMensaje.Mostrar(resultDoc.Item1.DetalleTexto(), "Error Consultando Pedido", MessageBoxButton.OK, MessageBoxImage.Error)
                Return
            End If
            Dim oDoc As OrdenCompraConsulta = resultDoc.Item2
            Dim rpt = Await Task.Run(Function() ReportControllerFacturacion.GetRptOrdenCompra(oDoc, Parametros.GetReportSesion()))
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(rpt, Nothing, True)
        End If
    End Sub

    ''' <summary>
    ''' The two lists load in sequence under one overlay, whose text is changed in between instead
    ''' of opening a second one. The default filter values and the focus on txbTercero are applied
    ''' only after both loads finish.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesBotones()
            CrearColumnasGrilla()
            PeldenixCargando.SetCargando(Me, "Cargando Terceros...")
            Await CargarTerceros()

            PeldenixCargando.SetText("Cargando Seriales de Equipos...", Me)
            Await CargarEquipos()

            PeldenixCargando.RemoveCargando(Me)
            Observable.Attach(Me)

            txbFechaDesde.ValordelControl = fechaDesde
            txbFechaHasta.ValordelControl = fechaHasta
            cbxEstado.ValordelControl = "Todos"
            txbTercero.Enfocar()

            cargoForm = True
        End If
    End Sub
#End Region

#Region "E V E N T O S   D E L   O B S E R V A B L E"
    ''' <summary>
    ''' Only ActualizarTerceros is handled; every other event type is ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarTerceros()

        End Select
    End Sub
#End Region

    ''' <summary>
    ''' Returns True in every case, including an API error, which is shown as a message box and
    ''' leaves the previous ListaDatos in place.
    ''' </summary>
    Private Async Function CargarTerceros() As Task(Of Boolean)
        Dim resultTerc = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing))
        If resultTerc.Item1.Resultado = ApiEstado.OK Then
            Me.txbTercero.ListaDatos = resultTerc.Item2
        Else
            PeldenixMensaje.Mostrar(resultTerc.Item1.DetalleTexto(), "Error Consultando Terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Fills the serial lookup with the equipment list; like CargarTerceros, it reports failure
    ''' only through a message box and still returns True.
    ''' </summary>
    Private Async Function CargarEquipos() As Task(Of Boolean)
        Dim result = Await Task.Run(Function() ApiFacturacion.GetEquipos(Nothing))
        If result.Item1.Resultado = ApiEstado.OK Then
            Me.txbSerie.ListaDatos = result.Item2
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto(), "Error Consultando Equipos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

End Class
