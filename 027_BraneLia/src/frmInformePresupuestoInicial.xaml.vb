' Shows the stored initial budget document for a chosen funds situation (CSF or SSF) as a grid
' with a total, and lets the user print it as a report. On load the control sets up icons, grid
' columns and the fixed option list, then loads executing units, budget accounts and areas one
' after another under a loading overlay, and subscribes to the observable. A query fetches the
' generated document, turns its movements into rows using the account and area lists, and records
' the situation and detail flag it used. Printing reuses those recorded values, and observer
' notifications reload accounts or areas.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports BelneLio
Imports GarroRa
Imports MelnoLia
Imports AlbeNor
Imports AlbeNor.Helpers

Public Class frmInformePresupuestoInicial
    Implements IObserver

    ''' <summary>
    ''' Used only when printing, to label the report with the document's unit; if loading failed it
    ''' stays empty and the label is blank.
    ''' </summary>
    Private ListaUnidadesEjecutoras As New List(Of UnidadEjecutora)
    ''' <summary>
    ''' Passed to the row builder on each query; a failed reload keeps the previous list rather than
    ''' clearing it.
    ''' </summary>
    Private ListaCuentasPresupuestales As New List(Of CuentaPto)
    Private ListaAreas As New List(Of Area)

    ''' <summary>
    ''' Nothing until a query succeeds and again after clearing; ArmarInforme and printing depend on
    ''' it being set.
    ''' </summary>
    Private DocumentoConsultado As DocumentoPresupuesto
    ''' <summary>
    ''' Never Nothing, only replaced with a new empty list, so the Count checks in the print path
    ''' are always valid.
    ''' </summary>
    Private ListaInforme As New List(Of PresupuestoInicialReporte)

    ''' <summary>
    ''' Loaded can fire again when the control re-enters the visual tree; this flag stops a second
    ''' round of loading and a second Attach.
    ''' </summary>
    Dim cargoForm As Boolean
    ''' <summary>
    ''' The async click handler yields at each Await, so without this flag a second click could
    ''' start a parallel query.
    ''' </summary>
    Dim estaConsultando As Boolean = False
    ''' <summary>
    ''' Snapshot of the filters behind the current rows, so a report printed after changing the
    ''' controls still matches the grid.
    ''' </summary>
    Dim situacionConsultada As String = String.Empty
    Dim detalladoConsultado As Boolean

#Region "Inicio Ventana y Form"

    Private Sub CargarImagenesFormulario()
        btnLimpiar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        btnConsultar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        btnImprimir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CargarListasFijas()
        ' CSF and SSF are the only codes offered; CSF is the default wherever the value is empty.
        txbSituacionFondos.ListaDatos = New List(Of OpcionInforme) From {
            New OpcionInforme With {.Codigo = "CSF", .Nombre = "Con Situación de Fondos"},
            New OpcionInforme With {.Codigo = "SSF", .Nombre = "Sin Situación de Fondos"}
        }

        ' The menu tag parameter can preselect the option; with no tag the null-conditional gives
        ' Nothing and the default CSF applies, and ToUpper lets "ssf" match the code.
        Dim parametro = Helpers.GetTagPeldenixMenu(Me)?.Parametro
        If String.IsNullOrWhiteSpace(parametro) Then parametro = "CSF"
        txbSituacionFondos.ValordelControl = parametro.ToUpper
    End Sub

    Private Sub CrearGrillaPresupuesto()
        ' Each Dato must match a property name of PresupuestoInicialReporte, or that column stays
        ' empty.
        Dim columnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {
                .Dato = "TipoPresupuesto",
                .Titulo = "Tipo",
                .TipoDato = TipoDatoGrilla.Texto,
                .Ancho = 90,
                .Alineacion = HorizontalAlignment.Center,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "CtaPto",
                .Titulo = "Rubro",
                .TipoDato = TipoDatoGrilla.Texto,
                .Ancho = 130,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "NombreCuenta",
                .Titulo = "Nombre del Rubro",
                .TipoDato = TipoDatoGrilla.Texto,
                .AutoAncho = True,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "NombreArea",
                .Titulo = "Área",
                .TipoDato = TipoDatoGrilla.Texto,
                .Ancho = 180,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "Valor",
                .Titulo = "Valor",
                .TipoDato = TipoDatoGrilla.Moneda,
                .Ancho = 140,
                .Alineacion = HorizontalAlignment.Right,
                .AlineacionHeader = HorizontalAlignment.Center
            }
            }

        grillaPresupuesto.Columnas = columnas

        ' Footer total of Valor in currency with two decimals, shown under the Valor column.
        Dim sumaTotal As New DevExpress.Xpf.Grid.GridSummaryItem() With {.FieldName = "Valor",
                                                                         .SummaryType = DevExpress.Data.SummaryItemType.Sum,
                                                                         .DisplayFormat = "{0:c2}",
                                                                         .ShowInColumn = "Valor"}

        grillaPresupuesto.AgregarSumasTotalesAgrid(New List(Of DevExpress.Xpf.Grid.GridSummaryItem) From {sumaTotal})

    End Sub

#End Region

#Region "Acciones formulario"

    Private Sub TxbSituacionFondos_SaleControl(sender As Object, e As EventArgs)
        ' Restores CSF when the user leaves the box empty, so a query normally has a value.
        If String.IsNullOrWhiteSpace(txbSituacionFondos.ValordelControl) Then txbSituacionFondos.ValordelControl = "CSF"
    End Sub

    ''' <summary>
    ''' Resets filters and results but keeps the loaded lookup lists; the old snapshot stays, but
    ''' printing is disabled and the row list is empty, so it is not used.
    ''' </summary>
    Private Sub LimpiarFormulario()
        txbSituacionFondos.ValordelControl = "CSF"
        chbDetallado.IsChecked = True
        DocumentoConsultado = Nothing
        ListaInforme = New List(Of PresupuestoInicialReporte)
        grillaPresupuesto.Datos = Nothing
        btnImprimir.IsEnabled = False
        txbSituacionFondos.Enfocar()
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    Private Function ArmarInforme() As List(Of PresupuestoInicialReporte)
        ' Precondition: DocumentoConsultado is not Nothing, which BtnConsultar checks first.
        Dim movimientos = DocumentoConsultado.Movimientos
        ' A document with no movements gives an empty list, and the caller then shows the
        ' no-movements message.
        If movimientos Is Nothing Then Return New List(Of PresupuestoInicialReporte)

        Return Helper.ArmarFilasPresupuestoInicial(
            movimientos,
            ListaCuentasPresupuestales,
            ListaAreas,
            chbDetallado.IsChecked.Value)
    End Function

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

#Region "Comunes"

    Private Sub txbSituacionFondos_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            ' Enter only moves focus to the query button; the user still has to press it.
            EnfocarControlAsync(btnConsultar)
        End If
    End Sub

#End Region

#Region "Cargar Parámetros"

    Private Async Function CargarUnidadesEjecutoras() As Task
        ' The API runs on a worker thread and returns a status and data pair; after the Await the
        ' code resumes on the UI thread, so the message box and list assignment happen there.
        Dim res = Await Task.Run(Function() ApiPresupuesto.CargarUnidadesEjecutoras())
        If res.Item1.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(res.Item1.DetalleTexto, "Error Cargando Unidades Ejecutoras", MessageBoxButton.OK, MessageBoxImage.Error)
            ' On error the previous list is kept and loading continues with the next step.
            Exit Function
        End If
        ListaUnidadesEjecutoras = res.Item2
    End Function

    Private Async Function CargarCuentasPresupuestales() As Task
        Dim res = Await Task.Run(Function() ApiPresupuesto.GetCuentasPto(True, False))
        If res.Item1.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(res.Item1.DetalleTexto, "Error Cargando Cuentas Presupuestales", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Function
        End If
        ListaCuentasPresupuestales = res.Item2
    End Function

    Private Async Function CargarAreas() As Task
        Dim res = Await Task.Run(Function() ApiGeneral.GetAreas(0, 0, True, Nothing))
        If res.Item1.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(res.Item1.DetalleTexto, "Error Cargando Áreas", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Function
        End If
        ListaAreas = res.Item2
    End Function

#End Region

#Region "Consultar Informe"

    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)

        ' Ignores clicks while a query is in progress.
        If estaConsultando Then Exit Sub

        Dim situacionFondos = txbSituacionFondos.ValordelControl
        If String.IsNullOrWhiteSpace(situacionFondos) Then
            PeldenixMensaje.Mostrar("Debe seleccionar la Situación de Fondos.", "Error Consultando Presupuesto", MessageBoxButton.OK, MessageBoxImage.Error)
            txbSituacionFondos.Enfocar()
            Exit Sub
        End If

        ' Set only after validation, so the early exit above cannot leave it stuck; Finally clears
        ' it.
        estaConsultando = True

        Try
            ' Old rows and the print button are cleared first, so a failed or empty query leaves
            ' nothing stale to print.
            grillaPresupuesto.Datos = Nothing
            btnImprimir.IsEnabled = False
            ListaInforme = New List(Of PresupuestoInicialReporte)

            PeldenixCargando.SetCargando(Me, "Consultando Presupuesto Inicial...")

            DocumentoConsultado = Await CargarPresupuestoGenerado(situacionFondos)

            'garantiza que muestre el txt y quite el set cargando
            PeldenixCargando.RemoveCargando(Me)

            ' Nothing also comes back after an API error that CargarPresupuestoGenerado has
            ' already reported, in which case this warning follows that message.
            If DocumentoConsultado Is Nothing Then
                PeldenixMensaje.Mostrar(
                    $"Todavía no se ha generado el presupuesto inicial para la situación de fondos '{situacionFondos.ToUpper}'." &
                    vbCrLf & vbCrLf &
                    "Este informe muestra el documento definitivo, así que hay que generarlo desde el formulario de Presupuesto Inicial antes de poder consultarlo.",
                    "Presupuesto Inicial No Generado",
                    MessageBoxButton.OK,
                    MessageBoxImage.Warning)
                Exit Sub
            End If

            ListaInforme = ArmarInforme()
            ' The snapshot is taken only after the rows are built, so it always describes what the
            ' grid shows.
            situacionConsultada = situacionFondos.ToUpper
            detalladoConsultado = chbDetallado.IsChecked.Value

            grillaPresupuesto.Datos = ListaInforme

            ' Printing is allowed only when there are rows, for example 0 rows leaves it disabled
            ' and shows the message below.
            btnImprimir.IsEnabled = ListaInforme.Count > 0

            If ListaInforme.Count = 0 Then
                PeldenixMensaje.Mostrar(
                    "El presupuesto inicial no tiene movimientos con los filtros seleccionados.",
                    "Sin Información",
                    MessageBoxButton.OK,
                    MessageBoxImage.Information)
            End If

            btnConsultar.Focus()

        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error consultando el presupuesto inicial: {ex.Message}", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
            estaConsultando = False
        End Try

    End Sub

    Private Async Function CargarPresupuestoGenerado(situacion As String) As Task(Of DocumentoPresupuesto)

        ' Returns Nothing on API failure after showing the error, so the caller treats failure
        ' like a missing document.
        Dim res = Await Task.Run(Function() ApiPresupuesto.GetPresupuestoInicialGenerado(situacion, 1))

        If res.Item1.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(res.Item1.DetalleTexto, "Error Cargando Documento", MessageBoxButton.OK, MessageBoxImage.Error)
            Return Nothing
        End If

        Return res.Item2

    End Function

#End Region

#Region "Imprimir Informe"

    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        ' Rows exist only after a successful query, so DocumentoConsultado is set whenever this
        ' passes.
        If ListaInforme.Count = 0 Then Exit Sub

        ' Uses the snapshot from the last query, not the current controls.
        Dim situacionFondos = situacionConsultada
        Dim detallado = detalladoConsultado

        Dim unidadEjecutora = ListaUnidadesEjecutoras.FirstOrDefault(Function(u) u.UnidadID = DocumentoConsultado.UnidadID)
        ' If the unit is missing from the loaded list, the report gets an empty unit label instead
        ' of failing.
        Dim unidadNombre = If(unidadEjecutora IsNot Nothing, $"{unidadEjecutora.CodigoUnidad} - {unidadEjecutora.NombreUnidad}", String.Empty)

        Try
            PeldenixCargando.SetCargando(Me, "Preparando La Impresión...")

            ' The report is built on a worker thread; the session parameters are read inside the
            ' lambda, on that thread.
            Dim reporte As DevExpress.XtraReports.UI.XtraReport =
                    Await Task.Run(Function() ReportControllerPresupuesto.GetRptPresupuestoInicial(
                                                                                                   ListaInforme,
                                                                                                   situacionFondos,
                                                                                                   unidadNombre,
                                                                                                   detallado,
                                                                                                   Parametros.GetReportSesion()))
            PeldenixCargando.RemoveCargando(Me)

            ' Preview opens on the UI thread after the overlay has been removed.
            PeldenixRptVisualizar.PrevisualizarReporte(reporte, Nothing, True, False)
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error preparando la impresión: {ex.Message}", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try

    End Sub

#End Region

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Return
        ' Grid and option list are set up before the network loads so the form can be used even if
        ' a load fails.
        CargarImagenesFormulario()

        CrearGrillaPresupuesto()

        CargarListasFijas()

        ' The loads run one after another so the overlay text always names the current step; a
        ' failed load only shows a message.
        PeldenixCargando.SetCargando(Me, "Cargando Unidades Ejecutoras...")
        Await CargarUnidadesEjecutoras()

        PeldenixCargando.SetText("Cargando Cuentas Presupuestales...", Me)
        Await CargarCuentasPresupuestales()

        PeldenixCargando.SetText("Cargando Áreas...", Me)
        Await CargarAreas()

        PeldenixCargando.RemoveCargando(Me)

        lbEncabezado.Text = $"Informe de Presupuesto Inicial - Vigencia {Parametros.FechaTrabajo.Year}"

        ' Subscribes only after the first loads finish, so notifications cannot overlap the
        ' initial loading.
        Observable.Attach(Me)

        txbSituacionFondos.Enfocar()

        ' Set last, so the whole sequence runs once per control instance.
        cargoForm = True
    End Sub

    ''' <summary>
    ''' Async Sub: the caller returns before the reload finishes; other event types are ignored, and
    ''' rows already in the grid are not rebuilt.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCuentasPresupuestales
                Await CargarCuentasPresupuestales()

            Case TiposEventosObservables.ActualizarAreaTercero
                Await CargarAreas()
        End Select
    End Sub

End Class
