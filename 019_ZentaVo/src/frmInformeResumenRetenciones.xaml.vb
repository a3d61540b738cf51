' The form lets the user choose an office, a date range and an account range, then queries a
' retention summary from the accounting API and shows it in a grid with column totals. On load it
' sets the images, grid columns and totals, defaults the dates to the working month, and loads
' offices and then accounts behind a loading overlay. After that it attaches to Observable so
' later update events reload those lookup lists. A successful query stores its parameters together
' with the result list, and printing reads those stored values rather than the current inputs, so
' the report header always matches the listed rows.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports DevExpress.Data
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports VelraRo
Imports ElreNor
Imports MelnoLia
Imports AlbeNor

Partial Public Class frmInformeResumenRetenciones
    Implements IObserver

    ''' <summary>
    ''' First day of the month of Parametros.FechaTrabajo. Both bounds are computed once, when the
    ''' form is constructed, so a later change to the working date does not move them.
    ''' </summary>
    Private ReadOnly fechaDesde As New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
    ''' <summary>
    ''' Going to the first of the next month and stepping back one day gives the last day of the
    ''' working month. For example, a working date in a leap-year February becomes the 29th, and one
    ''' in April becomes the 30th.
    ''' </summary>
    Private ReadOnly fechaHasta As Date = (New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)).AddMonths(1).AddDays(-1)

    ''' <summary>
    ''' Rows of the last successful query. It starts as an empty list, so the Count check in
    ''' BtnImprimir_Click works before any query has run.
    ''' </summary>
    Private listaResumenRetenciones As List(Of InformeResumenRetenciones) = New List(Of InformeResumenRetenciones)
    ''' <summary>
    ''' WPF can raise Loaded again, for example when the control is re-added to the visual tree, so
    ''' this flag keeps the one-time setup in UserControl_Loaded from repeating.
    ''' </summary>
    Private cargoForm As Boolean
    Private ListaCuentas As New List(Of PlanDeCuentas)
    ''' <summary>
    ''' BtnConsultar_Click is an Async Sub, so the button can be clicked again while a query is
    ''' awaited. This flag makes such clicks do nothing until the current run finishes.
    ''' </summary>
    Private estaConsultando As Boolean = False
    ''' <summary>
    ''' These four fields hold the inputs of the last successful query. They are captured together
    ''' with the list, and the report header uses them.
    ''' </summary>
    Private desdeConsulta As String
    Private hastaConsulta As String
    Private fdesdeConsulta As Object
    Private fhastaConsulta As Object

    Private Sub CargarImagenesFormulario()
        Me.ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        Me.ImgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        Me.ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        Me.ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each Dato is a property name of InformeResumenRetenciones. NameOf keeps the columns bound if
    ''' a property is renamed.
    ''' </summary>
    Private Sub CrearGrillaCuentas()
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla() With {.Dato = NameOf(InformeResumenRetenciones.Oficina), .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = NameOf(InformeResumenRetenciones.Tipo), .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = NameOf(InformeResumenRetenciones.TipoPersona), .Titulo = "N/J", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = NameOf(InformeResumenRetenciones.NomTipo), .Titulo = "Nombre Tipo", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = NameOf(InformeResumenRetenciones.Cuenta), .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = NameOf(InformeResumenRetenciones.NomCuenta), .Titulo = "Nombre Cuenta", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla() With {.Dato = NameOf(InformeResumenRetenciones.Porc), .Titulo = "Porcentaje", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = NameOf(InformeResumenRetenciones.Cuantos), .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = NameOf(InformeResumenRetenciones.ValorD), .Titulo = "Valor Débitos", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla() With {.Dato = NameOf(InformeResumenRetenciones.ValorC), .Titulo = "Valor Créditos", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla() With {.Dato = NameOf(InformeResumenRetenciones.BaseD), .Titulo = "Base Débitos", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla() With {.Dato = NameOf(InformeResumenRetenciones.BaseC), .Titulo = "Base Créditos", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})

        grillaCuentas.Columnas = columnas
    End Sub
    ''' <summary>
    ''' Adds sum footers for the four money columns, using the same field names the columns bind to.
    ''' It therefore runs after CrearGrillaCuentas in UserControl_Loaded.
    ''' </summary>
    Private Sub AgregarTotalGrid()
        Dim listaTotales As New List(Of DevExpress.Xpf.Grid.GridSummaryItem)
        Dim TotalValorDe As New DevExpress.Xpf.Grid.GridSummaryItem With {.FieldName = NameOf(InformeResumenRetenciones.ValorD), .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}"}
        Dim TotalValorCr As New DevExpress.Xpf.Grid.GridSummaryItem With {.FieldName = NameOf(InformeResumenRetenciones.ValorC), .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}"}
        Dim TotalBaseDe As New DevExpress.Xpf.Grid.GridSummaryItem With {.FieldName = NameOf(InformeResumenRetenciones.BaseD), .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}"}
        Dim TotalBaseCr As New DevExpress.Xpf.Grid.GridSummaryItem With {.FieldName = NameOf(InformeResumenRetenciones.BaseC), .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}"}
        listaTotales.Add(TotalValorDe)
        listaTotales.Add(TotalValorCr)
        listaTotales.Add(TotalBaseDe)
        listaTotales.Add(TotalBaseCr)
        grillaCuentas.AgregarSumasTotalesAgrid(listaTotales)
    End Sub

#Region "Consulta de Datos Combos"
    ''' <summary>
    ''' The API call runs on a worker thread. On failure the existing office list stays and a
    ''' message is shown. The result is True in both cases, so callers only await completion.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim consultaOficinas = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0L, True))
        If consultaOficinas.Item1.Resultado = ApiEstado.OK Then
            Me.txbOficina.ListaDatos = consultaOficinas.Item2
        Else
            PeldenixMensaje.Mostrar(consultaOficinas.Item1.DetalleTexto, "Error cargando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Public Async Function CargarListaCuentas() As Task(Of Boolean)
        ' The plan of accounts is fetched on a worker thread with the filter arguments shown.
        Dim ConsultaPlan = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, "R", Nothing, True, True, 0, Nothing, Nothing, Nothing, Nothing, Nothing))

        If ConsultaPlan.Item1.Resultado = ApiEstado.OK Then
            Me.ListaCuentas = ConsultaPlan.Item2
            ' The field always takes the new result. The controls get it only when it is
            ' non-empty, so an empty reply leaves their previous lists in place while ListaCuentas
            ' becomes empty.
            If Me.ListaCuentas.Count > 0 Then
                Me.txbCuentaDesde.ListaDatos = Me.ListaCuentas
                Me.txbCuentaHasta.ListaDatos = Me.ListaCuentas
            End If
        Else
            PeldenixMensaje.Mostrar(ConsultaPlan.Item1.DetalleTexto, "Error Consultando Plan de Cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Leaving the office box blank falls back to the login office code.
    ''' </summary>
    Private Sub TxbOficina_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(Me.txbOficina.ValordelControl) Then
            Me.txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        End If
    End Sub

    Private Sub TxbCuentaDesde_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(Me.txbCuentaDesde.ValordelControl) Then
            If Me.ListaCuentas.Count > 0 Then
                ' A blank start account becomes the lowest Codigo in the loaded list, by that
                ' type's default ordering. With no accounts loaded, the box stays blank.
                Me.txbCuentaDesde.ValordelControl = Me.ListaCuentas.Min(Function(C) C.Codigo)
            End If
        End If
    End Sub

    Private Sub TxbCuentaHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(Me.txbCuentaHasta.ValordelControl) Then
            If Me.ListaCuentas.Count > 0 Then
                ' A blank end account becomes the highest Codigo, which makes the range cover
                ' every loaded account. Focus then moves to the Consultar button.
                Me.txbCuentaHasta.ValordelControl = Me.ListaCuentas.Max(Function(C) C.Codigo)
            End If
        End If
        Helpers.EnfocarControlAsync(Me.btnConsultar)
    End Sub
#End Region

#Region "Impresion"
#End Region

    ''' <summary>
    ''' Restores the values set on load, clears both accounts and the grid, and disables printing
    ''' until a new query returns rows.
    ''' </summary>
    Private Sub LimpiarFormulario()
        Me.txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        Me.txbFechaDesde.ValordelControl = Me.fechaDesde
        Me.txbFechaHasta.ValordelControl = Me.fechaHasta
        Me.txbCuentaDesde.ValordelControl = Nothing
        Me.txbCuentaHasta.ValordelControl = Nothing
        Me.grillaCuentas.Datos = Nothing
        Me.btnImprimir.IsEnabled = False
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#Region "Metodos Interface IObserver"
    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        If Me.estaConsultando = False Then
            Me.estaConsultando = True
            ' Every input is read before the first Await, so the query uses the values shown at
            ' click time even if the user edits them while it runs.
            Dim oficina = Me.txbOficina.ValordelControl
            Dim desde = Me.txbCuentaDesde.ValordelControl
            Dim hasta = Me.txbCuentaHasta.ValordelControl
            Dim fdesde = Me.txbFechaDesde.ValordelControl
            Dim fhasta = Me.txbFechaHasta.ValordelControl

            ' The grid is emptied and printing disabled before the call, so a failed query shows
            ' no rows from an earlier run.
            Me.grillaCuentas.Datos = Nothing
            Me.btnImprimir.IsEnabled = False
            Dim listo As Boolean = False

            ' Only the account range is checked here. The office and both dates are passed to the
            ' API as they stand.
            If Not String.IsNullOrWhiteSpace(desde) And Not String.IsNullOrWhiteSpace(hasta) Then
                listo = True

                If listo Then

                    PeldenixCargando.SetCargando(Me, "Consultando...")
                    ' The server query runs on a worker thread while the overlay blocks the form.
                    Dim respuestaResumen = Await Task.Run(Function() ApiContabilidad.GetInformeResumenRetencion(fdesde, fhasta, desde, hasta, oficina))
                    PeldenixCargando.RemoveCargando(Me)

                    If respuestaResumen.Item1.Resultado = ApiEstado.OK Then
                        ' The list and the inputs that produced it are stored only on an OK
                        ' result. After a failure, both keep the values of the previous successful
                        ' query.
                        Me.listaResumenRetenciones = respuestaResumen.Item2
                        Me.desdeConsulta = desde
                        Me.hastaConsulta = hasta
                        Me.fdesdeConsulta = fdesde
                        Me.fhastaConsulta = fhasta
                        ' An empty result leaves the grid cleared and the print button disabled.
                        If Me.listaResumenRetenciones.Count > 0 Then
                            Me.grillaCuentas.Datos = Me.listaResumenRetenciones
                            Me.btnImprimir.IsEnabled = True
                        Else
                            Me.btnImprimir.IsEnabled = False
                        End If
                        PeldenixCargando.RemoveCargando(Me)
                    Else
                        PeldenixMensaje.Mostrar(respuestaResumen.Item1.DetalleTexto, "Error Consultando Saldos", MessageBoxButton.OK, MessageBoxImage.Error)
                    End If
                    Me.btnConsultar.Focus()

                Else
                    PeldenixMensaje.Mostrar("Debe seleccionar todos los campos", "Error Consultando Saldos", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            Else
                PeldenixMensaje.Mostrar("Debe seleccionar las Cuentas", "Error Consultando Saldos", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
            ' Reached after every branch above, so the next click can query again.
            Me.estaConsultando = False
        End If
    End Sub

    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        ' Printing needs rows. The button is enabled only when the last query returned some.
        If Me.listaResumenRetenciones.Count > 0 Then


            ' The header values are those of the last successful query, like the list. The
            ' dates become short date strings in the current culture.
            Dim desdeCuenta As String = Me.desdeConsulta
            Dim hastaCuenta As String = Me.hastaConsulta
            ' CDate throws if the queried value cannot be converted to a date.
            Dim fDesde As String = CDate(Me.fdesdeConsulta).ToShortDateString
            Dim fHasta As String = CDate(Me.fhastaConsulta).ToShortDateString

            PeldenixCargando.SetCargando(Me, "Preparando La Impresión...")
            ' The report is built off the UI thread from the stored rows, the stored header values
            ' and the session data from Parametros.GetReportSesion, and is then shown in the
            ' preview window.
            Dim reporte = Await Task.Run(Function() ReportControllerContabilidad.GetRptInformeResumenRetencion(Me.listaResumenRetenciones, desdeCuenta, hastaCuenta, fDesde, fHasta, Parametros.GetReportSesion()))
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(reporte, Nothing, True)
        End If
    End Sub

    ''' <summary>
    ''' Columns are created before their totals, and the dates are set before the slow loads.
    ''' Offices load before accounts, with the overlay text changing between the two steps.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not Me.cargoForm Then ' Si no esta cargado el formulario 
            Me.cargoForm = True
            CargarImagenesFormulario()
            CrearGrillaCuentas()
            AgregarTotalGrid()
            Me.txbFechaDesde.ValordelControl = Me.fechaDesde
            Me.txbFechaHasta.ValordelControl = Me.fechaHasta

            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            Await CargarOficinas()
            ' The default office is assigned after its list has loaded.
            Me.txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo

            PeldenixCargando.SetText("Cargando Listado de Cuentas...", Me)
            Await CargarListaCuentas()
            PeldenixCargando.RemoveCargando(Me)

            ' Attaching only after both lists have loaded means no update event reaches this form
            ' during its initial load.
            Observable.Attach(Me)
            Me.txbOficina.Enfocar()
        End If
    End Sub

    ''' <summary>
    ''' Only account and office events reload a list, and other event types are ignored. As an Async
    ''' Sub, it returns to Observable at the first Await, without waiting for the reload to finish.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCuentas
                Await CargarListaCuentas()
            Case TiposEventosObservables.ActualizarOficinas
                Await Me.CargarOficinas()
        End Select
    End Sub
#End Region

End Class
