' Query screen for budget documents within a date range, optionally narrowed by document type,
' executing unit and third party. On first load it builds two grids and fills the three lookup
' selectors one after another behind a loading overlay. A query validates the filters, fetches
' documents on a background task and drops transfer-type documents, using the same EsTraslado test
' that trims the type selector. The focused document's movements fill the second grid; printing
' builds a report off the UI thread and previews it. Re-entry is blocked by two flags,
' estaConsultando and estaImprimiendo, that stay set across each await.
Imports DevExpress.XtraReports.UI
Imports VelraRo
Imports BelneLio
Imports GarroRa
Imports MelnoLia
Imports AlbeNor
Imports System.Threading.Tasks
Imports System.Windows

''' <summary>
''' Code-behind for the WPF user control; event handlers named here are wired from the XAML, and
''' shared state lives in the private fields below.
''' </summary>
Public Class frmConsultaDocumentosPresupuesto
    ' -------------------------
    '   Campos Privados
    Private ReadOnly FechaDesde As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
    ''' <summary>
    ''' Date drops the time part so the default upper bound is the working day itself, matching how
    ''' the query dates are truncated later.
    ''' </summary>
    Private ReadOnly FechaHasta As Date = Parametros.FechaTrabajo.Date
    Private ListaTipoDocumentos As New List(Of TipoDocumentoPresupuesto)
    Private ListaUnidadesEjecutoras As New List(Of UnidadEjecutora)
    ''' <summary>
    ''' Holds the last query result; the export guard and the enabled state of Export and Print
    ''' depend on its count, so it is replaced with an empty list whenever the grid is cleared.
    ''' </summary>
    Private ListaDocumentos As New List(Of DocumentoPresupuesto)
    ''' <summary>
    ''' Set only at the end of the Loaded handler so that a later Loaded event does not rebuild
    ''' grids or reload lists.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Stays True from before the awaited API call until the Finally block, so a second click
    ''' during the query is ignored.
    ''' </summary>
    Private estaConsultando As Boolean = False
    ' -------------------------
    '   Constructor
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Icons are loaded by relative pack URIs from the AlbeNor assembly's resources.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnConsultar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnExportar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub
    ''' <summary>
    ''' Each Dato must match a property name of DocumentoPresupuesto, because the grid is bound to
    ''' that list through Datos.
    ''' </summary>
    Private Sub CrearGrillaDocumentos()
        ' -------------------------
        '   Estructura de la Grilla
        Dim Grilla = New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "FechaDoc", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .Ancho = 90, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "NombreTipoDocumento", .Titulo = "Tipo de Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "NumeroDocumentoVigencia", .Titulo = "Número", .TipoDato = TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Detalle", .Titulo = "Detalle", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "SituacionFondos", .Titulo = "Sit. Fondos", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 80, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda, .Alineacion = HorizontalAlignment.Right, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "EstadoDocumento", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center}
        }
        grillaDocumentos.Columnas = Grilla
        ' -------------------------
        '   Sumas Totales
        Dim SumaTotal = New DevExpress.Xpf.Grid.GridSummaryItem With {
            .FieldName = "Valor",
            .SummaryType = DevExpress.Data.SummaryItemType.Sum,
            .DisplayFormat = "{0:c2}",
            .ShowInColumn = "Valor"
        }
        ' The summary sums the Valor field over the grid's rows and shows it under the Valor
        ' column as currency with two decimals.
        grillaDocumentos.AgregarSumasTotalesAgrid(New List(Of DevExpress.Xpf.Grid.GridSummaryItem) From {SumaTotal})
    End Sub
    ''' <summary>
    ''' Columns bind to MovimientoPresupuesto properties; ValorD and ValorC are each given their own
    ''' currency total below.
    ''' </summary>
    Private Sub CrearGrillaMovimientos()
        ' -------------------------
        '   Estructura de la Grilla
        Dim Grilla = New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "Item", .Titulo = "Ítem", .TipoDato = TipoDatoGrilla.Numero, .Ancho = 50, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "CtaPto", .Titulo = "Rubro", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "NombreCuenta", .Titulo = "Nombre del Rubro", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .AlineacionHeader = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "NombreFuente", .Titulo = "Nombre Fuente", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .AlineacionHeader = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "NombreArea", .Titulo = "Nombre Área", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 200, .AlineacionHeader = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "ValorD", .Titulo = "Valor Ingresos", .TipoDato = TipoDatoGrilla.Moneda, .Alineacion = HorizontalAlignment.Right, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "ValorC", .Titulo = "Valor Gastos", .TipoDato = TipoDatoGrilla.Moneda, .Alineacion = HorizontalAlignment.Right, .AlineacionHeader = HorizontalAlignment.Center}
        }
        grillaMovimientos.Columnas = Grilla
        ' -------------------------
        '   Sumas Totales
        grillaMovimientos.AgregarSumasTotalesAgrid(New List(Of DevExpress.Xpf.Grid.GridSummaryItem) From {
            New DevExpress.Xpf.Grid.GridSummaryItem With {.FieldName = "ValorD", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "ValorD"},
            New DevExpress.Xpf.Grid.GridSummaryItem With {.FieldName = "ValorC", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "ValorC"}
        })
    End Sub
    ''' <summary>
    ''' Accepts either a Date already held by the control or text parsed with the current culture;
    ''' null or unparsable input returns an empty Date? rather than a default date, which lets the
    ''' caller show a message.
    ''' </summary>
    Private Shared Function LeerFecha(valor As Object) As Date?
        If valor Is Nothing Then Return Nothing
        If TypeOf valor Is Date Then Return CDate(valor)
        Dim fecha As Date
        If Date.TryParse(valor.ToString(), fecha) Then Return fecha
        Return Nothing
    End Function
    ''' <summary>
    ''' Enter in the end date jumps to the executing unit field, chaining keyboard entry through the
    ''' filters.
    ''' </summary>
    Private Sub TxbFechaHasta_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Input.Key.Enter Then txbUnidadEjecutora.Enfocar()
    End Sub
    Private Sub TxbTercero_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        ' Enter on the last filter hands the query button to the focus helper, so the next Enter
        ' can start a query.
        If e.Key = Input.Key.Enter Then Helpers.EnfocarControlAsync(btnConsultar)
    End Sub
    ''' <summary>
    ''' Restores default dates and empty filters, and clears results; calling
    ''' MostrarMovimientosDocumento after the grid is emptied clears the movements grid too, since
    ''' no row is selected.
    ''' </summary>
    Private Sub LimpiarFormulario()
        txbTipoDocumento.ValordelControl = Nothing
        txbUnidadEjecutora.ValordelControl = Nothing
        txbTercero.ValordelControl = Nothing
        txbFechaDesde.ValordelControl = FechaDesde
        txbFechaHasta.ValordelControl = FechaHasta
        ListaDocumentos = New List(Of DocumentoPresupuesto)
        grillaDocumentos.Datos = Nothing
        MostrarMovimientosDocumento()
        btnExportar.IsEnabled = False
        btnImprimir.IsEnabled = False
        txbTipoDocumento.Enfocar()
    End Sub
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub
    ''' <summary>
    ''' Checks ListaDocumentos rather than the grid; after a query both hold the same list, so an
    ''' empty result exports nothing.
    ''' </summary>
    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        ' -------------------------
        '   Debe haber Datos en la grilla para Exportar
        If ListaDocumentos.Count = 0 Then Return
        grillaDocumentos.ExportarExcel("", Nothing)
    End Sub
    Private Sub GrillaDocumentos_SeleccionaItem(sender As Object, e As EventArgs)
        ' Selecting an item in the documents grid takes the same print path as the Print button.
        ImprimirDocumentoSeleccionado()
    End Sub
    Private Sub GrillaDocumentos_EnfocaFila(sender As Object, e As DevExpress.Xpf.Grid.FocusedRowChangedEventArgs)
        MostrarMovimientosDocumento()
    End Sub
    Private Const TituloMovimientos As String = "Movimientos del Documento"
    ''' <summary>
    ''' TryCast yields Nothing when no row is focused, which resets the movements grid to its plain
    ''' title; otherwise the title appends the type name and number, e.g. "Movimientos del Documento
    ''' &lt;type&gt; No. 12".
    ''' </summary>
    Private Sub MostrarMovimientosDocumento()
        Dim Documento = TryCast(grillaDocumentos.ItemSeleccionado, DocumentoPresupuesto)
        If Documento Is Nothing Then
            grillaMovimientos.Datos = Nothing
            grillaMovimientos.Titulo = TituloMovimientos
        Else
            grillaMovimientos.Datos = Documento.Movimientos
            grillaMovimientos.Titulo = $"{TituloMovimientos} {Documento.NombreTipoDocumento} No. {Documento.NumeroDocumentoVigencia}"
        End If
    End Sub
    Private Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        ImprimirDocumentoSeleccionado()
    End Sub
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    Private estaImprimiendo As Boolean = False
    ''' <summary>
    ''' Async Sub event path; the guards below run before estaImprimiendo is set, so a rejected
    ''' attempt never leaves the flag stuck.
    ''' </summary>
    Private Async Sub ImprimirDocumentoSeleccionado()
        ' -------------------------
        '   No debe estar imprimiendo
        If estaImprimiendo Then Return
        ' -------------------------
        '   Debe haber un Documento Seleccionado
        Dim Documento As DocumentoPresupuesto = grillaDocumentos.ItemSeleccionado
        If Documento Is Nothing Then
            PeldenixMensaje.Mostrar("Seleccione el documento que desea imprimir.", "Sin Documento Seleccionado", MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If
        ' -------------------------
        '   El Documento debe tener movimientos
        Dim Movimientos = If(Documento.Movimientos, New List(Of MovimientoPresupuesto))
        If Movimientos.Count = 0 Then
            PeldenixMensaje.Mostrar("El documento no tiene movimientos para imprimir.", "Sin Información", MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If
        ' -------------------------
        '   Imprimir Documento
        estaImprimiendo = True
        Try
            PeldenixCargando.SetCargando(Me, "Preparando La Impresión...")
            ' The report, including the session data from Parametros.GetReportSesion, is built on
            ' a thread-pool task; the UI thread only awaits it.
            Dim Reporte = Await Task.Run(Function() ReportControllerPresupuesto.GetRptDocumentoPresupuesto(Documento, Movimientos, Parametros.GetReportSesion()))
            ' -------------------------
            '   Previsualizar Reporte
            PeldenixCargando.RemoveCargando(Me)
            Dim Titulo = $"Reporte de {Documento.NombreTipoDocumento}"
            PeldenixRptVisualizar.PrevisualizarReporte(Reporte, Titulo, True, False)
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error imprimiendo el documento presupuestal: {ex.Message}", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
            estaImprimiendo = False
        End Try
    End Sub
    ''' <summary>
    ''' Item1 carries the API status and Item2 the data; on failure the selector keeps whatever list
    ''' it had.
    ''' </summary>
    Private Async Function CargarTipoDocumentos() As Task
        ' -------------------------
        '   Ejecutar la carga asíncrona
        Dim result = Await Task.Run(Function() ApiPresupuesto.CargarTipoDocumentos(True))
        ' -------------------------
        '   Resultado y Respuesta
        Dim Response = result.Item1
        If Response.Resultado = ApiEstado.OK Then
            ' Transfer types are removed and the rest ordered by OrdenTipoMov, so the selector
            ' lists them in that order.
            ListaTipoDocumentos = result.Item2.Where(Function(t) Not EtapaEjecucionHelper.EsTraslado(t.IDTipoDoc)).OrderBy(Function(t) t.OrdenTipoMov).ToList()
            Me.txbTipoDocumento.ListaDatos = ListaTipoDocumentos
        Else
            PeldenixMensaje.Mostrar(Response.DetalleTexto, "Error Cargando Tipos de Documento", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function
    ''' <summary>
    ''' Fills the executing unit selector; on error only a message is shown and the previous list
    ''' stays.
    ''' </summary>
    Private Async Function CargarUnidadesEjecutoras() As Task
        Dim result = Await Task.Run(Function() ApiPresupuesto.CargarUnidadesEjecutoras())
        Dim response = result.Item1
        If response.Resultado = ApiEstado.OK Then
            ' -------------------------
            '   Cargar los Datos y Asignar al Buscador
            ListaUnidadesEjecutoras = result.Item2
            Me.txbUnidadEjecutora.ListaDatos = ListaUnidadesEjecutoras
        Else
            PeldenixMensaje.Mostrar(response.DetalleTexto, "Error Cargando Unidades Ejecutoras", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function
    Private Async Function CargarTerceros() As Task
        ' Loads third parties of every person type; the result is assigned straight to the
        ' selector without being kept in a field.
        Dim resultado = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing, TipoPersona.Todos))
        Dim response = resultado.Item1
        If response.Resultado = ApiEstado.OK Then
            Me.txbTercero.ListaDatos = resultado.Item2
        Else
            PeldenixMensaje.Mostrar(response.DetalleTexto, "Error Cargando Terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function
    ''' <summary>
    ''' Validation runs in order: start date, end date, range, type, unit, third party. Each failure
    ''' shows a message, focuses the offending control and returns before estaConsultando is set.
    ''' </summary>
    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        ' -------------------------
        '   Evitar consultas simultaneas
        If estaConsultando Then Return
        ' -------------------------
        '   Fecha Desde
        Dim valorDesde = LeerFecha(txbFechaDesde.ValordelControl)
        If Not valorDesde.HasValue Then
            PeldenixMensaje.Mostrar("Debe indicar la fecha desde la cual desea consultar.", "Error Consultando Documentos", MessageBoxButton.OK, MessageBoxImage.Error)
            txbFechaDesde.Enfocar()
            Return
        End If
        ' Time parts are dropped so both bounds compare as whole days.
        Dim FechaDesdeConsulta As Date = valorDesde.Value.Date

        ' -------------------------
        '   Fecha Hasta
        Dim valorHasta = LeerFecha(txbFechaHasta.ValordelControl)
        If Not valorHasta.HasValue Then
            PeldenixMensaje.Mostrar("Debe indicar la fecha hasta la cual desea consultar.", "Error Consultando Documentos", MessageBoxButton.OK, MessageBoxImage.Error)
            txbFechaHasta.Enfocar()
            Return
        End If
        Dim FechaHastaConsulta As Date = valorHasta.Value.Date
        ' -------------------------
        '   La Fecha Desde No Puede ser mayor que la fecha hasta
        If FechaDesdeConsulta > FechaHastaConsulta Then
            PeldenixMensaje.Mostrar("La fecha desde no puede ser mayor que la fecha hasta.", "Error Consultando Documentos", MessageBoxButton.OK, MessageBoxImage.Error)
            txbFechaDesde.Enfocar()
            Return
        End If
        ' -------------------------
        '   Filtro de Tipo de Documento
        Dim TipoDoc As Short = 0
        If Not String.IsNullOrWhiteSpace(txbTipoDocumento.ValordelControl) Then
            Dim tipoSeleccionado As TipoDocumentoPresupuesto = txbTipoDocumento.ItemSeleccionado
            If tipoSeleccionado IsNot Nothing Then
                TipoDoc = tipoSeleccionado.IDTipoDoc
            ElseIf Not Short.TryParse(txbTipoDocumento.ValordelControl, TipoDoc) Then
                PeldenixMensaje.Mostrar("El tipo de documento seleccionado no es válido.", "Error Consultando Documentos", MessageBoxButton.OK, MessageBoxImage.Error)
                txbTipoDocumento.Enfocar()
                Return
            End If
        End If

        ' -------------------------
        '   Filtro de Unidad Ejecutora
        Dim unidadSeleccionada As UnidadEjecutora = txbUnidadEjecutora.ItemSeleccionado
        ' Typed text with no matching item is rejected; an empty field passes and sends 0 as the
        ' unit.
        If unidadSeleccionada Is Nothing AndAlso Not String.IsNullOrWhiteSpace(txbUnidadEjecutora.ValordelControl) Then
            PeldenixMensaje.Mostrar("La unidad ejecutora seleccionada no es válida.", "Error Consultando Documentos", MessageBoxButton.OK, MessageBoxImage.Error)
            txbUnidadEjecutora.Enfocar()
            Return
        End If
        Dim unidad As Short = If(unidadSeleccionada Is Nothing, CShort(0), unidadSeleccionada.UnidadID)
        ' -------------------------
        '   Filtro de Tercero
        Dim terceroSeleccionado As Cliente = txbTercero.ItemSeleccionado
        If terceroSeleccionado Is Nothing AndAlso Not String.IsNullOrWhiteSpace(txbTercero.ValordelControl) Then
            PeldenixMensaje.Mostrar("El tercero seleccionado no es válido.", "Error Consultando Documentos", MessageBoxButton.OK, MessageBoxImage.Error)
            txbTercero.Enfocar()
            Return
        End If
        ' Same rule as the unit: an empty field sends 0, a matched item sends its Identificacion.
        Dim tercero As Long = If(terceroSeleccionado Is Nothing, 0L, terceroSeleccionado.Identificacion)
        ' -------------------------
        '   Consultar Documentos
        estaConsultando = True
        Try
            ' -------------------------
            '   Limpiar Grilla de Documentos
            grillaDocumentos.Datos = Nothing
            MostrarMovimientosDocumento()
            btnExportar.IsEnabled = False
            ListaDocumentos = New List(Of DocumentoPresupuesto)
            PeldenixCargando.SetCargando(Me, "Consultando Documentos Presupuestales...")
            ' Filter arguments are passed in the order dates, type, third party, unit; the dates
            ' are captured locals, not control values.
            Dim result = Await Task.Run(Function() ApiPresupuesto.GetDocumentosPresupuesto(FechaDesdeConsulta, FechaHastaConsulta, TipoDoc, tercero, unidad))
            PeldenixCargando.RemoveCargando(Me)
            If result.Item1.Resultado <> ApiEstado.OK Then
                PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error Consultando Documentos", MessageBoxButton.OK, MessageBoxImage.Error)
                ' Returning inside Try still runs Finally, which removes the overlay and resets
                ' estaConsultando.
                Return
            End If
            ' Transfer documents are also removed here by IDSysTipo, matching the type selector,
            ' which never offers them.
            ListaDocumentos = result.Item2.Where(Function(d) Not EtapaEjecucionHelper.EsTraslado(d.IDSysTipo)).ToList
            grillaDocumentos.Datos = ListaDocumentos
            ' Refreshes the movements grid for whichever row the grid focuses after the new data
            ' is bound.
            MostrarMovimientosDocumento()
            btnExportar.IsEnabled = ListaDocumentos.Count > 0
            btnImprimir.IsEnabled = ListaDocumentos.Count > 0
            ' An empty result is reported as information rather than an error, and Export and
            ' Print stay disabled.
            If ListaDocumentos.Count = 0 Then PeldenixMensaje.Mostrar("No hay documentos presupuestales con los filtros seleccionados.", "Sin Información", MessageBoxButton.OK, MessageBoxImage.Information)
            btnConsultar.Focus()
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error consultando los documentos presupuestales: {ex.Message}", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
            estaConsultando = False
        End Try
    End Sub
    ''' <summary>
    ''' Async Sub on Loaded: grids and default dates are set up first, then the three lists load one
    ''' after another, each awaited, with the overlay text changing between steps.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Return
        CargarImagenesFormulario()
        CrearGrillaDocumentos()
        CrearGrillaMovimientos()
        ' -------------------------
        '   Inicializar Formulario
        txbFechaDesde.ValordelControl = FechaDesde
        txbFechaHasta.ValordelControl = FechaHasta
        ' -------------------------
        '   Cargar Listas
        PeldenixCargando.SetCargando(Me, "Cargando Tipos de Documento...")
        ' A failed load shows its own message and the sequence continues with the next list.
        Await CargarTipoDocumentos()
        PeldenixCargando.SetText("Cargando Unidades Ejecutoras...", Me)
        Await CargarUnidadesEjecutoras()
        PeldenixCargando.SetText("Cargando Terceros...", Me)
        Await CargarTerceros()
        PeldenixCargando.RemoveCargando(Me)
        ' -------------------------
        '   Mostrar Encabezado
        lbEncabezado.Text = $"Consulta de Documentos Presupuestales - Vigencia {Parametros.FechaTrabajo.Year}"
        ' -------------------------
        '   Enfocar
        txbTipoDocumento.Enfocar()
        ' Marked only after every load has finished, so later Loaded events skip the setup.
        cargoForm = True
    End Sub
End Class
