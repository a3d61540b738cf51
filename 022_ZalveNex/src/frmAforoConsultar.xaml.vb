' A WPF user control for searching aforos over a date range, with optional client and carrier
' filters, and for voiding or printing the selected one. On its first load it sets button icons,
' builds the grid columns and defaults the dates to the working month. It then fetches the client
' and carrier lookup lists, applies the permission flags to the buttons and registers as an
' observer. Searching fills the grid from ApiFacturacion.GetAforos. Voiding and printing act on
' the selected grid row, and a successful void runs the search again. Observable events reload one
' lookup list or the other.
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports MelnoLia
Imports AlbeNor

Partial Public Class frmAforoConsultar
    Implements IObserver
    ''' <summary>
    ''' First day of the month of Parametros.FechaTrabajo, taken when the control is constructed; a
    ''' working date of 17 March gives 1 March.
    ''' </summary>
    Private ReadOnly fechaDesde As New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
    ''' <summary>
    ''' Last day of that month: the first of the month, plus one month, minus one day. So 1 February
    ''' becomes 1 March and then 28 or 29 February, depending on the year.
    ''' </summary>
    Private ReadOnly fechaHasta As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1).AddMonths(1).AddDays(-1)

    ''' <summary>
    ''' The attribute ties each flag to a permission, and the field starts as True. Transacciones
    ''' copies whatever value the flag holds at that point onto its button.
    ''' </summary>
    <PermisoSistema(PermisosAforo.AforoConsultar)>
    Private PuedeConsultar As Boolean = True
    <PermisoSistema(PermisosAforo.AforoAnular)>
    Private PuedeAnular As Boolean = True

    ''' <summary>
    ''' Loaded can fire again when the control is shown again, so this flag keeps setup, the list
    ''' fetches and observer registration to a single run.
    ''' </summary>
    Private cargoForm As Boolean


    ''' <summary>
    ''' Only the search and void buttons follow permissions here; btnImprimir is enabled by
    ''' Consultar, and only when a search returns rows.
    ''' </summary>
    Private Sub Transacciones()
        Me.btnBuscar.IsEnabled = Me.PuedeConsultar
        Me.btnAnular.IsEnabled = Me.PuedeAnular
    End Sub

    Private Sub CargarImagenesFormulario()
        Me.ImgBtnAnular.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        Me.ImgBtnImprimir.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        Me.ImgBtnBuscar.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        Me.ImgBtnSalir.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each column binds through NameOf to an Aforos property, so renaming a property breaks the
    ''' build instead of silently leaving a column empty.
    ''' </summary>
    Private Sub CrearGrillaAforos()

        Dim columnas As New ListaColumnaGrilla

        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Aforos.TipoComp), .Titulo = "Comp.", .TipoDato = TipoDatoGrilla.Texto,
                    .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Aforos.IdTipoComp), .Titulo = "Numero", .TipoDato = TipoDatoGrilla.Numero,
                   .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Aforos.NumAforo), .Titulo = "Aforo", .TipoDato = TipoDatoGrilla.Numero,
                   .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Aforos.FechaDoc), .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha,
                   .AlineacionHeader = HorizontalAlignment.Center})

        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Aforos.NumGuia), .Titulo = "Guia", .TipoDato = TipoDatoGrilla.Numero,
                   .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .AutoAncho = True})

        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Aforos.CiudadEnvio), .Titulo = "Ciudad", .TipoDato = TipoDatoGrilla.Texto,
                   .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})

        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Aforos.DireccionEnvio), .Titulo = "Dirección", .TipoDato = TipoDatoGrilla.Texto,
                   .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})

        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Aforos.Anulado), .Titulo = "Anulado", .TipoDato = TipoDatoGrilla.Booleano,
                   .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})


        Me.gridAforos.Columnas = columnas

    End Sub

    ''' <summary>
    ''' Enter in the end-date box only moves focus to the search button; the user still has to press
    ''' it.
    ''' </summary>
    Private Sub TxbFechaHasta_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If (e.Key = Input.Key.Enter) Then
            Helpers.EnfocarControlAsync(Me.btnBuscar)
        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' The API call runs off the UI thread. On OK, the returned list becomes the client lookup's
    ''' data; otherwise an error is shown and the previous list stays. The function returns True
    ''' either way, so callers can't detect a failure.
    ''' </summary>
    Private Async Function CargarClientes() As Task(Of Boolean)

        Dim respuesta = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing))

        If respuesta.Item1.Resultado = ApiEstado.OK Then

            Me.txbCliente.ListaDatos = respuesta.Item2

        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error consultando Clientes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Same pattern as CargarClientes, except that an OK reply with an empty list also leaves the
    ''' existing carrier list in place.
    ''' </summary>
    Private Async Function CargarTransportadoras() As Task(Of Boolean)

        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetTransportador(0))

        If respuesta.Item1.Resultado = ApiEstado.OK Then

            If respuesta.Item2.Count > 0 Then
                Me.txbTransportadora.ListaDatos = respuesta.Item2
            End If

        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    ''' <summary>
    ''' An empty client or carrier box is sent as 0. CDate throws if a date box holds text that
    ''' isn't a date. On OK with no rows, the grid is cleared and printing is disabled; on an error
    ''' status, the grid and the print button keep their previous state.
    ''' </summary>
    Private Async Function Consultar() As Task

        Dim CodCliente As Int64 = 0
        Dim CodTransportadora As Integer = 0

        If Not String.IsNullOrWhiteSpace(txbCliente.ValordelControl) Then
            CodCliente = CType(txbCliente.ValordelControl, Int64)
        End If

        If Not String.IsNullOrWhiteSpace(txbTransportadora.ValordelControl) Then
            CodTransportadora = CInt(txbTransportadora.ValordelControl)
        End If

        Dim fecDesde As Date = CDate(txbFechaDesde.ValordelControl)
        Dim fecHasta As Date = CDate(txbFechaHasta.ValordelControl)

        ' The lambda captures locals read on the UI thread beforehand, so the worker never touches
        ' controls.
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetAforos(0, CodCliente, CodTransportadora, fecDesde, fecHasta))


        If respuesta.Item1.Resultado = ApiEstado.OK Then

            If respuesta.Item2.Count > 0 Then
                Me.gridAforos.Datos = respuesta.Item2
                Me.btnImprimir.IsEnabled = True
            Else
                Me.gridAforos.Datos = Nothing
                btnImprimir.IsEnabled = False
            End If


        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Function


    Private Async Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Await Me.Consultar
    End Sub

    ''' <summary>
    ''' Without a selection nothing happens, and an aforo that is already voided is rejected with a
    ''' message before any API call.
    ''' </summary>
    Private Async Sub BtnAnular_Click(sender As Object, e As RoutedEventArgs)

        If IsNothing(Me.gridAforos.ItemSeleccionado) Then
            Exit Sub
        End If

        Dim aforo As Aforos = Me.gridAforos.ItemSeleccionado

        If aforo.Anulado = True Then
            PeldenixMensaje.Mostrar("EL Aforo ya esta Anulado", "Acción Invalida", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        Dim respuesta = Await Task.Run(Function() ApiFacturacion.AnularAforo(aforo))

        If respuesta.Resultado = ApiEstado.OK Then
            ' The search runs again before the confirmation is shown, so the grid already displays
            ' the updated Anulado value when the message appears.
            Await Me.Consultar
            PeldenixMensaje.Mostrar("Aforo Anulado Correctamente", "Aforo Anulado", MessageBoxButton.OK)
        Else
            PeldenixMensaje.Mostrar(respuesta.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Sub

    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)

        If IsNothing(Me.gridAforos.ItemSeleccionado) Then
            Exit Sub
        End If

        Dim aforo As Aforos = Me.gridAforos.ItemSeleccionado

        ' The checkbox is read before any await. ImprimirPrecios.Value further down requires a
        ' non-null IsChecked, which the load sets to True.
        Dim ImprimirPrecios As Boolean? = Me.chbImprimirPrecios.IsChecked

        PeldenixCargando.SetCargando(Me, "Cargando...")

        ' Report rows are fetched by the aforo's Secuencial. The overlay is removed before the
        ' result is checked, so it never stays up on an error.
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetReporteAforo(aforo.Secuencial))

        PeldenixCargando.RemoveCargando(Me)

        ' An error status is shown to the user. When the list is Nothing or empty, nothing is
        ' printed and no message is shown.
        If respuesta.Item1.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        ElseIf Not IsNothing(respuesta.Item2) Then
            If respuesta.Item2.Count > 0 Then

                PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")

                ' The report is built off the UI thread from the session, the office, the fetched
                ' rows and the price flag. It gets its own overlay, which is removed before the
                ' preview opens.
                Dim reportes = Await Task.Run(Function() MelnoLia.ReportControllerFacturacion.GetRptAforos(Parametros.GetReportSesion, Parametros.OficinaIngreso, respuesta.Item2, ImprimirPrecios.Value))

                PeldenixCargando.RemoveCargando(Me)

                PeldenixRptVisualizar.PrevisualizarReporte(reportes, Nothing, True)

            End If
        End If


    End Sub

    ''' <summary>
    ''' Columns and default dates are set before any data arrives. A single overlay covers both list
    ''' loads, with only its text changing between them. Attach is the last step, after cargoForm is
    ''' set and both lists are loaded.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        If Not Me.cargoForm Then

            Me.CargarImagenesFormulario()

            Me.CrearGrillaAforos()

            Me.txbFechaDesde.ValordelControl = Me.fechaDesde
            Me.txbFechaHasta.ValordelControl = Me.fechaHasta

            PeldenixCargando.SetCargando(Me, "Cargando Clientes...")
            Await Me.CargarClientes()

            PeldenixCargando.SetText("Cargando Transportadoras...", Me)

            Await Me.CargarTransportadoras()

            PeldenixCargando.RemoveCargando(Me)

            Me.chbImprimirPrecios.IsChecked = True

            Me.txbCliente.Enfocar()

            Me.Transacciones()

            Me.cargoForm = True

            Observable.Attach(Me)

        End If

    End Sub

    ''' <summary>
    ''' A Temporada event reloads clients and an ActualizarOficinas event reloads carriers; any
    ''' other event type is ignored. Being Async Sub, the handler returns to the notifier at its
    ''' first await, without waiting for the reload.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable

        Select Case tipoEvento

            Case TiposEventosObservables.Temporada
                Await Me.CargarClientes()

            Case TiposEventosObservables.ActualizarOficinas
                Await Me.CargarTransportadoras()

        End Select
    End Sub

End Class
