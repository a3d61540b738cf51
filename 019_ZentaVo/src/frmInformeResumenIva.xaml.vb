' Lets the user pick an office, a date range and an account range, fetches a per-account summary
' (percentage, debit and credit values and bases) from the accounting API, shows it in a grid and
' can print it. On first load it fills the dates with the working month, loads the office and
' account lists, then attaches as an observer so later office or account changes reload those
' lists. Each successful query saves its inputs together with the rows, so printing uses the last
' query's values rather than the boxes' current contents. A busy flag blocks a second query while
' one is awaited.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports MelnoLia
Imports AlbeNor
Imports VelraRo
Imports ElreNor
Imports VelraRo.Seguridad

Public Class frmInformeResumenIva
    Implements IObserver

    ''' <summary>
    ''' Evaluated once at construction, so clearing the form later restores this month even if the
    ''' working date has changed since.
    ''' </summary>
    Private ReadOnly fechaDesde As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
    ''' <summary>
    ''' Moving one month ahead and back one day gives the month's last day whatever its length: for
    ''' February of a leap year, March 1 minus one day is February 29.
    ''' </summary>
    Private ReadOnly fechaHasta As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1).AddMonths(1).AddDays(-1)
    Private listaResumenIva As New List(Of InformeResumenIva)
    ''' <summary>
    ''' WPF can raise Loaded again when the control re-enters the visual tree; this flag limits
    ''' setup and the observer attach to the first time.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Empty until the first successful load, so the leave handlers cannot default an account bound
    ''' before then.
    ''' </summary>
    Private ListaCuentas As New List(Of PlanDeCuentas)
    Private estaConsultando As Boolean = False
    ''' <summary>
    ''' Snapshot of the inputs of the last successful query; the print handler uses these for the
    ''' report header so it matches the printed rows.
    ''' </summary>
    Private cuentaDesdeConsulta As String
    Private cuentaHastaConsulta As String
    Private fechaDesdeConsulta As Object
    Private fechaHastaConsulta As Object

#Region "Imagenes"

    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnConsultar.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
    End Sub

#End Region

    ''' <summary>
    ''' Called once from the Loaded handler; identifiers and the percentage use text columns, and
    ''' the four amounts use right-aligned numeric columns.
    ''' </summary>
    Private Sub CrearGrillaCuentas()
        Dim columnas As New ListaColumnaGrilla

        columnas.Add(New ColumnaGrilla With {.Dato = "Oficina", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Tipo", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "NomTipo", .Titulo = "Nombre Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "NomCuenta", .Titulo = "Nombre Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "Porc", .Titulo = "Porcentaje", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "ValorD", .Titulo = "Valor Débitos", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "ValorC", .Titulo = "Valor Créditos", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "BaseD", .Titulo = "Base Débitos", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "BaseC", .Titulo = "Base Créditos", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})

        grillaCuentas.Columnas = columnas
    End Sub

    ''' <summary>
    ''' An office left blank falls back to the login office, so the query always sends one.
    ''' </summary>
    Private Sub TxbOficina_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            txbOficina.ValordelControl = CStr(Parametros.OficinaIngreso.Codigo)
        End If
    End Sub

    ''' <summary>
    ''' A blank lower bound becomes the smallest loaded account code, so leaving it empty starts the
    ''' range at the beginning of the plan.
    ''' </summary>
    Private Sub TxbCuentaDesde_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCuentaDesde.ValordelControl) Then
            If ListaCuentas.Count > 0 Then
                txbCuentaDesde.ValordelControl = ListaCuentas.Min(Function(c) c.Codigo)
            End If
        End If

    End Sub

    ''' <summary>
    ''' A blank upper bound becomes the largest code; focus then jumps to the query button as the
    ''' last input.
    ''' </summary>
    Private Sub TxbCuentaHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCuentaHasta.ValordelControl) Then
            If ListaCuentas.Count > 0 Then
                txbCuentaHasta.ValordelControl = ListaCuentas.Max(Function(c) c.Codigo)
            End If
        End If
        Helpers.EnfocarControlAsync(btnConsultar)
    End Sub

    ''' <summary>
    ''' Account bounds are cleared rather than defaulted; they are filled again only when the user
    ''' leaves those boxes. The stored rows and snapshot are kept, but printing is disabled with the
    ''' grid emptied.
    ''' </summary>
    Private Sub LimpiarFormulario()
        txbOficina.ValordelControl = CStr(Parametros.OficinaIngreso.Codigo)
        txbFechaDesde.ValordelControl = fechaDesde
        txbFechaHasta.ValordelControl = fechaHasta
        txbCuentaDesde.ValordelControl = Nothing
        txbCuentaHasta.ValordelControl = Nothing

        grillaCuentas.Datos = Nothing

        btnImprimir.IsEnabled = False
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' The call runs on the thread pool. On failure the message is shown and the previous list
    ''' stays in place. It returns True in every case, so callers cannot tell success from failure.
    ''' </summary>
    Public Async Function CargarListaCuentas() As Task(Of Boolean)
        Dim RspCuentas = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, "I", Nothing, True, True, 0, Nothing, Nothing, Nothing, Nothing, Nothing))
        If RspCuentas.Item1.Resultado = ApiEstado.OK Then
            ListaCuentas = RspCuentas.Item2
            If ListaCuentas.Count > 0 Then
                txbCuentaDesde.ListaDatos = ListaCuentas
                txbCuentaHasta.ListaDatos = ListaCuentas
            End If
        Else
            PeldenixMensaje.Mostrar(RspCuentas.Item1.DetalleTexto, "Error Consultando Plan de Cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' An Async Sub can be clicked again while awaiting, so the busy flag turns repeat clicks into
    ''' no-ops until this run finishes.
    ''' </summary>
    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        If estaConsultando Then Exit Sub

        Dim Oficina As String
        Dim CuentaDesde As String
        Dim CuentaHasta As String

        Dim FechaInicial, FechaFinal As Object


        estaConsultando = True
        ' Inputs are captured before the await, so edits made while the query runs do not change
        ' it.
        Oficina = txbOficina.ValordelControl
        CuentaDesde = txbCuentaDesde.ValordelControl
        CuentaHasta = txbCuentaHasta.ValordelControl

        FechaInicial = txbFechaDesde.ValordelControl
        FechaFinal = txbFechaHasta.ValordelControl

        ' Results are cleared up front, so a failed or rejected query never leaves an older result
        ' on screen.
        grillaCuentas.Datos = Nothing
        btnImprimir.IsEnabled = False

        Dim valido = False

        ' Only the two account bounds are required; office and dates are passed to the API as they
        ' stand.
        If Not String.IsNullOrWhiteSpace(CuentaDesde) And Not String.IsNullOrWhiteSpace(CuentaHasta) Then
            valido = True

            If valido Then
                PeldenixCargando.SetCargando(Me, "Consultando...")
                Dim Rsp = Await Task.Run(Function() ApiContabilidad.GetInformeResumenIva(FechaInicial, FechaFinal, CuentaDesde, CuentaHasta, Oficina))
                PeldenixCargando.RemoveCargando(Me)

                If Rsp.Item1.Resultado = ApiEstado.OK Then
                    ' The rows and the snapshot are updated only on success, and together, so
                    ' print data and header always describe the same query.
                    listaResumenIva = Rsp.Item2
                    cuentaDesdeConsulta = CuentaDesde
                    cuentaHastaConsulta = CuentaHasta
                    fechaDesdeConsulta = FechaInicial
                    fechaHastaConsulta = FechaFinal
                    ' An empty result leaves printing disabled and the grid empty.
                    If listaResumenIva.Count > 0 Then
                        grillaCuentas.Datos = listaResumenIva
                        btnImprimir.IsEnabled = True
                    Else
                        btnImprimir.IsEnabled = False
                    End If

                    PeldenixCargando.RemoveCargando(Me)

                Else
                    ' On failure the previous rows and snapshot remain, but the grid and print
                    ' button stay cleared from the step above.
                    PeldenixMensaje.Mostrar(Rsp.Item1.DetalleTexto, "Error Consultando Saldos", MessageBoxButton.OK, MessageBoxImage.Error)
                End If

                btnConsultar.Focus()
            Else
                PeldenixMensaje.Mostrar("Debe seleccionar todos los campos", "Error Consultando Saldos", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar("Debe seleccionar las Cuentas", "Error Consultando Saldos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        ' Released once the outcome has been handled, so the next click can query again.
        estaConsultando = False

    End Sub

    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        ' The data and the header values both come from the last successful query.
        If listaResumenIva.Count > 0 Then
            Dim CuentaDesde = cuentaDesdeConsulta
            Dim CuentaHasta = cuentaHastaConsulta
            ' CDate throws if either queried date was empty or held a value that is not a date.
            Dim FechaInicial = CDate(fechaDesdeConsulta).ToShortDateString
            Dim FechaFinal = CDate(fechaHastaConsulta).ToShortDateString


            ' The report is built off the UI thread with the current session's report settings,
            ' then opened in the preview window.
            PeldenixCargando.SetCargando(Me, "Preparando La Impresión...")
            Dim rpt = Await Task.Run(Function() ReportControllerContabilidad.GetRptInformeResumenIva(listaResumenIva, CuentaDesde, CuentaHasta, FechaInicial, FechaFinal, Parametros.GetReportSesion))
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(rpt, Nothing, True)
        End If

    End Sub

    ''' <summary>
    ''' Setup order matters: the grid columns exist before any data arrives, the office default is
    ''' set only after its list loads, and the observer is attached last so update events cannot
    ''' reload lists before the first load.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            cargoForm = True
            CargarImagenesFormulario()
            CrearGrillaCuentas()

            txbFechaDesde.ValordelControl = fechaDesde
            txbFechaHasta.ValordelControl = fechaHasta

            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            Await CargarOficinas()
            txbOficina.ValordelControl = CStr(Parametros.OficinaIngreso.Codigo)

            ' Reuses the open loading indicator and only changes its text between the two loads.
            PeldenixCargando.SetText("Cargando Listado de Cuentas...", Me)
            Await CargarListaCuentas()

            PeldenixCargando.RemoveCargando(Me)

            Observable.Attach(Me)

            txbOficina.Enfocar()
        End If
    End Sub

    ''' <summary>
    ''' Reloads only the list named by the event and ignores any other event type; being Async Sub,
    ''' the caller does not wait for the reload.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCuentas
                Await CargarListaCuentas()
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
        End Select
    End Sub

    ''' <summary>
    ''' Mirrors the account loader: on failure the message is shown, the old office list remains,
    ''' and the result is always True.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim RspOficinas = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))
        If RspOficinas.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = RspOficinas.Item2
        Else
            PeldenixMensaje.Mostrar(RspOficinas.Item1.DetalleTexto, "Error cargando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

End Class
