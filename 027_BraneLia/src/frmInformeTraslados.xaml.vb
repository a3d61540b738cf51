' Lists budget transfer documents for a date range, split into origin and destination rows, in a
' grid, and prints the transfer the user selects. On the first load the control builds the grid
' and then loads, in order, the transfer document type, the executing units, the budget accounts
' and the areas. If the type cannot be resolved, the window closes. A query asks the server only
' by date range and document type. Unit, account and area filters are applied locally after
' `TrasladoPresupuestalHelper` splits the documents into rows. The unfiltered rows are kept for
' printing, so a printed transfer always includes every line of its document, even lines hidden by
' the filters.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Grid
Imports DevExpress.Data
Imports VelraRo
Imports BelneLio
Imports GarroRa
Imports MelnoLia
Imports AlbeNor

''' <summary>
''' Implements `IObserver` so it can reload catalogs when notified; it is attached to `Observable`
''' only at the end of the first successful load.
''' </summary>
Public Class frmInformeTraslados
    Implements IObserver

    ''' <summary>
    ''' Holds only the real units returned by the API, without the "all units" entry added to the
    ''' combo; printing looks up the selected row's unit here.
    ''' </summary>
    Private ListaUnidadesEjecutoras As New List(Of UnidadEjecutora)
    Private ListaCuentasPresupuestales As New List(Of CuentaPto)
    Private ListaAreas As New List(Of Area)

    ''' <summary>
    ''' Rows currently bound to the grid, after the account and area filters; may be the same list
    ''' instance as `ListaDesglose` when no such filter is set.
    ''' </summary>
    Private ListaInforme As New List(Of TrasladoInformeFila)
    ''' <summary>
    ''' Every row produced by the split of the queried documents, after the unit filter but before
    ''' the account and area filters; printing reads lines from here.
    ''' </summary>
    Private ListaDesglose As New List(Of TrasladoInformeFila)

    ''' <summary>
    ''' Sentinel unit ID meaning "no unit filter"; it is also the ID of the synthetic first combo
    ''' entry.
    ''' </summary>
    Private Const UnidadTodas As Short = 0
    ''' <summary>
    ''' Evaluated once per instance from the working date: the default range runs from January 1 of
    ''' the working year to the working date, with the time part dropped.
    ''' </summary>
    Private ReadOnly FechaDesdePorDefecto As Date = New Date(Parametros.FechaTrabajo.Year, 1, 1)
    Private ReadOnly FechaHastaPorDefecto As Date = Parametros.FechaTrabajo.Date

    ''' <summary>
    ''' Set by `CargarTipoTraslado`; its `IDTipoDoc` is the only document type the query requests.
    ''' </summary>
    Private TipoTraslado As TipoDocumentoPresupuesto

    ''' <summary>
    ''' Guards the one-time initialisation in `UserControl_Loaded`, which can fire more than once;
    ''' it is set only after every load step has run.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Re-entry flags for the `Async Sub` query and print routines, so a second click while one is
    ''' awaiting is ignored.
    ''' </summary>
    Private estaConsultando As Boolean
    Private estaImprimiendo As Boolean

    Private Sub CargarImagenesFormulario()
        btnLimpiar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        btnConsultar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        btnImprimir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Defines the grid columns and a sum of `Valor`; the texts passed to `ColumnaTexto` with width
    ''' 0 get automatic width.
    ''' </summary>
    Private Sub CrearGrillaTraslados()

        Dim columnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {
                .Dato = "NumeroDocumentoVigencia",
                .Titulo = "Documento",
                .TipoDato = TipoDatoGrilla.Texto,
                .Ancho = 110,
                .Alineacion = HorizontalAlignment.Center,
                .AlineacionHeader = HorizontalAlignment.Center,
                .FormatoEnExcel = FormatoColumna.Texto,
                .Nota = "Número del traslado con su vigencia."
            },
            New ColumnaGrilla With {
                .Dato = "FechaDoc",
                .Titulo = "Fecha",
                .TipoDato = TipoDatoGrilla.Fecha,
                .Ancho = 90,
                .Alineacion = HorizontalAlignment.Center,
                .AlineacionHeader = HorizontalAlignment.Center,
                .FormatoEnExcel = FormatoColumna.Fecha,
                .Nota = "Fecha del acto administrativo que ordenó el traslado."
            },
            New ColumnaGrilla With {
                .Dato = "Par",
                .Titulo = "Linea",
                .TipoDato = TipoDatoGrilla.Numero,
                .Ancho = 55,
                .Alineacion = HorizontalAlignment.Center,
                .AlineacionHeader = HorizontalAlignment.Center,
                .FormatoEnExcel = FormatoColumna.Numero,
                .Nota = "Consecutivo del traslado dentro de su documento."
            },
            ColumnaTexto("CtaPtoOrigen", "Rubro Origen", 130,
                "Rubro del que sale la apropiación (contracrédito)."),
            ColumnaTexto("NombreCuentaOrigen", "Nombre Rubro Origen", 0,
                "Nombre del rubro que cede la apropiación."),
            ColumnaTexto("AreaOrigenTexto", "Area Origen", 160,
                "Área o dependencia que cede la apropiación."),
            ColumnaTexto("CtaPtoDestino", "Rubro Destino", 130,
                "Rubro que recibe la apropiación (crédito)."),
            ColumnaTexto("NombreCuentaDestino", "Nombre Rubro Destino", 0,
                "Nombre del rubro que recibe la apropiación."),
            ColumnaTexto("AreaDestinoTexto", "Area Destino", 160,
                "Área o dependencia que recibe la apropiación."),
            New ColumnaGrilla With {
                .Dato = "NombreFuente",
                .Titulo = "Fuente",
                .TipoDato = TipoDatoGrilla.Texto,
                .Ancho = 170,
                .AlineacionHeader = HorizontalAlignment.Center,
                .FormatoEnExcel = FormatoColumna.Texto,
                .Nota = "Fuente de financiación, la misma para el origen y el destino: un traslado no cruza fuentes."
            },
            New ColumnaGrilla With {
                .Dato = "Valor",
                .Titulo = "Valor",
                .TipoDato = TipoDatoGrilla.Moneda,
                .Ancho = 150,
                .Alineacion = HorizontalAlignment.Right,
                .AlineacionHeader = HorizontalAlignment.Center,
                .FormatoEnExcel = FormatoColumna._decimal,
                .FormatoDatoEnExcel = "$ #,##0.00",
                .Nota = "Apropiación que se mueve del rubro origen al rubro destino."
            },
            New ColumnaGrilla With {
                .Dato = "DetalleDocumento",
                .Titulo = "Detalle del Documento",
                .TipoDato = TipoDatoGrilla.Texto,
                .Ancho = 260,
                .AlineacionHeader = HorizontalAlignment.Left,
                .FormatoEnExcel = FormatoColumna.Texto,
                .Nota = "Detalle del documento que ordenó el traslado."
            }
        }

        ' Columns must be assigned before the summary item refers to the `Valor` field.
        grillaTraslados.Columnas = columnas

        ' The total sums `Valor` over the rows bound to the grid, so it reflects the account and
        ' area filters.
        Dim sumaValor As New GridSummaryItem With {
            .FieldName = "Valor",
            .SummaryType = SummaryItemType.Sum,
            .DisplayFormat = "{0:c2}",
            .ShowInColumn = "Valor"
        }

        grillaTraslados.AgregarSumasTotalesAgrid(New List(Of GridSummaryItem) From {sumaValor})

    End Sub

    ''' <summary>
    ''' Builds a left-aligned text column whose note doubles as the header tooltip; an `ancho` of 0
    ''' turns on `AutoAncho`, so the two name columns size themselves.
    ''' </summary>
    Private Function ColumnaTexto(ByVal dato As String, ByVal titulo As String, ByVal ancho As Integer, ByVal nota As String) As ColumnaGrilla

        Return New ColumnaGrilla With {
            .Dato = dato,
            .Titulo = titulo,
            .TipoDato = TipoDatoGrilla.Texto,
            .Ancho = ancho,
            .AutoAncho = (ancho = 0),
            .AlineacionHeader = HorizontalAlignment.Left,
            .FormatoEnExcel = FormatoColumna.Texto,
            .Nota = nota,
            .EncabezadoTooltip = nota
        }

    End Function

    ''' <summary>
    ''' Enter in the end-date field only moves focus to the query button; it does not run the query.
    ''' </summary>
    Private Sub TxbFechaHasta_PresionaTecla(sender As Object, e As KeyEventArgs)

        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnConsultar)
        End If

    End Sub

    Private Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)

        ConsultarTraslados()

    End Sub

    ''' <summary>
    ''' Applies each filter only when it is given: an empty account text or a missing area skips
    ''' that step, so with no filters the input list itself is returned. Account matching trims the
    ''' row value, treats a null value as empty and ignores case, so a row holding " abc " matches
    ''' the filter "ABC". Area matching is exact on the integer IDs. Filters combine with AND.
    ''' </summary>
    Private Shared Function FiltrarPorRubroYArea(ByVal filas As List(Of TrasladoInformeFila), ByVal rubroOrigen As String,
            ByVal rubroDestino As String, ByVal areaOrigen As Integer?, ByVal areaDestino As Integer?) As List(Of TrasladoInformeFila)

        Dim resultado As List(Of TrasladoInformeFila) = filas

        If rubroOrigen <> "" Then
            resultado = resultado.Where(Function(f) String.Equals(If(f.CtaPtoOrigen, "").Trim(), rubroOrigen, StringComparison.OrdinalIgnoreCase)).ToList()
        End If

        If rubroDestino <> "" Then
            resultado = resultado.Where(Function(f) String.Equals(If(f.CtaPtoDestino, "").Trim(), rubroDestino, StringComparison.OrdinalIgnoreCase)).ToList()
        End If

        If areaOrigen.HasValue Then
            resultado = resultado.Where(Function(f) f.AreaOrigen = areaOrigen.Value).ToList()
        End If

        If areaDestino.HasValue Then
            resultado = resultado.Where(Function(f) f.AreaDestino = areaDestino.Value).ToList()
        End If

        Return resultado

    End Function

    ''' <summary>
    ''' Converts a control value into an optional integer: empty or non-numeric text yields Nothing,
    ''' which `FiltrarPorRubroYArea` treats as no filter. For example, "12" becomes 12, while "x"
    ''' disables the area filter instead of failing.
    ''' </summary>
    Private Shared Function EnteroOpcional(ByVal valor As Object) As Integer?

        Dim texto As String = TextoDe(valor)
        If texto = "" Then Return Nothing

        Dim resultado As Integer
        If Integer.TryParse(texto, resultado) Then Return resultado
        Return Nothing

    End Function

    ''' <summary>
    ''' Null-tolerant trimmed text of a control value; empty text is what turns off the account
    ''' filters.
    ''' </summary>
    Private Shared Function TextoDe(ByVal valor As Object) As String

        If valor Is Nothing Then Return ""
        Return valor.ToString().Trim()

    End Function

    ''' <summary>
    ''' Accepts a `Date` as is, otherwise parses its text with the current culture; anything
    ''' unparsable returns Nothing, which the query reports as a missing date.
    ''' </summary>
    Private Shared Function LeerFecha(ByVal valor As Object) As Date?

        If valor Is Nothing Then Return Nothing
        If TypeOf valor Is Date Then Return CDate(valor)

        Dim fecha As Date
        If Date.TryParse(valor.ToString(), fecha) Then Return fecha
        Return Nothing

    End Function

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)

        Call LimpiarFormulario()
        txbUnidadEjecutora.Enfocar()

    End Sub

    ''' <summary>
    ''' Resets every filter to its default, empties both row lists and the grid, and disables
    ''' printing. The unit value "0" selects the synthetic "all units" entry once the combo is
    ''' filled.
    ''' </summary>
    Private Sub LimpiarFormulario()

        txbUnidadEjecutora.ValordelControl = CStr(UnidadTodas)
        txbRubroOrigen.ValordelControl = Nothing
        txbRubroDestino.ValordelControl = Nothing
        txbAreaOrigen.ValordelControl = Nothing
        txbAreaDestino.ValordelControl = Nothing
        txbFechaDesde.ValordelControl = FechaDesdePorDefecto
        txbFechaHasta.ValordelControl = FechaHastaPorDefecto

        ListaInforme = New List(Of TrasladoInformeFila)
        ListaDesglose = New List(Of TrasladoInformeFila)
        grillaTraslados.Datos = Nothing

        btnImprimir.IsEnabled = False

    End Sub

    Private Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)

        ImprimirTrasladoSeleccionado()

    End Sub

    ''' <summary>
    ''' Picking a row in the grid goes through the same print path as the button, including its
    ''' re-entry guard.
    ''' </summary>
    Private Sub GrillaTraslados_SeleccionaItem(sender As Object, e As EventArgs)

        ImprimirTrasladoSeleccionado()

    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)

        PeldenixVentana.Cerrar(Nothing, Me)

    End Sub

    Private Sub txbAreaDestino_PresionaTecla(sender As Object, e As KeyEventArgs)

        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnConsultar)
        End If

    End Sub

    ''' <summary>
    ''' Order matters. The grid is built before any data arrives, and the document type is loaded
    ''' first because the query depends on it. If that load fails, `CargarTipoTraslado` has already
    ''' closed the window, so the routine stops. The other three loads report their own errors and
    ''' loading continues. The form is reset and attached to notifications only after all loads have
    ''' run.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        If Not cargoForm Then

            CargarImagenesFormulario()
            CrearGrillaTraslados()

            PeldenixCargando.SetCargando(Me, "Cargando Tipos de Documento...")
            Dim cargoTipoTraslado As Boolean = Await CargarTipoTraslado()
            If Not cargoTipoTraslado Then
                PeldenixCargando.RemoveCargando(Me)
                Exit Sub
            End If

            PeldenixCargando.SetText("Cargando Unidades Ejecutoras...", Me)
            Await CargarUnidadesEjecutoras()

            PeldenixCargando.SetText("Cargando Cuentas Presupuestales...", Me)
            Await CargarCuentasPresupuestales()

            PeldenixCargando.SetText("Cargando Áreas...", Me)
            Await CargarAreas()

            PeldenixCargando.RemoveCargando(Me)

            Me.lbEncabezado.Text = $"Informe de Traslados Presupuestales - Vigencia {Parametros.FechaTrabajo.Year}"

            LimpiarFormulario()
            Observable.Attach(Me)

            cargoForm = True
            txbUnidadEjecutora.Enfocar()

        End If

    End Sub

    ''' <summary>
    ''' Only account and area refresh events are handled; any other event type is ignored. Each
    ''' reload replaces the combo lists only when the API call succeeds.
    ''' </summary>
    Public Async Sub UpdateFromObservable(ByVal tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable

        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCuentasPresupuestales
                Await CargarCuentasPresupuestales()
            Case TiposEventosObservables.ActualizarAreaTercero
                Await CargarAreas()
        End Select

    End Sub

    ''' <summary>
    ''' Runs the API call on the thread pool and reads the (response, list) tuple. On an API error,
    ''' or when no type's `CodigoTipoMov` matches `CodigoTrasladoPresupuestal` ignoring case, it
    ''' shows a message, closes the window and returns False.
    ''' </summary>
    Private Async Function CargarTipoTraslado() As Task(Of Boolean)

        Dim resultado = Await Task.Run(Function() ApiPresupuesto.CargarTipoDocumentos(True))
        Dim resp As ApiResponse = resultado.Item1
        Dim lista As List(Of TipoDocumentoPresupuesto) = resultado.Item2
        If resp.Resultado <> ApiEstado.Ok Then
            PeldenixMensaje.Mostrar(resp.DetalleTexto(), "Error Cargando Tipos de Documento", MessageBoxButton.OK, MessageBoxImage.Error)
            PeldenixVentana.Cerrar(Nothing, Me)
            Return False
        End If

        TipoTraslado = lista.FirstOrDefault(Function(t) String.Equals(t.CodigoTipoMov, CodigoTrasladoPresupuestal, StringComparison.OrdinalIgnoreCase))

        If TipoTraslado Is Nothing Then
            PeldenixMensaje.Mostrar($"El tipo de documento presupuestal ""TR"" no está parametrizado.", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            PeldenixVentana.Cerrar(Nothing, Me)
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' On an API error it shows a message and leaves the combo untouched. On success the combo gets
    ''' the "all units" entry first, then the real units, and is reset to that first entry.
    ''' </summary>
    Private Async Function CargarUnidadesEjecutoras() As Task

        Dim resultado = Await Task.Run(Function() ApiPresupuesto.CargarUnidadesEjecutoras())
        Dim resp As ApiResponse = resultado.Item1
        Dim lista As List(Of UnidadEjecutora) = resultado.Item2
        If resp.Resultado <> ApiEstado.Ok Then
            PeldenixMensaje.Mostrar(resp.DetalleTexto(), "Error Cargando Unidades Ejecutoras", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Function
        End If

        ListaUnidadesEjecutoras = lista

        Dim listaCombo As New List(Of UnidadEjecutora) From {
            New UnidadEjecutora With {.UnidadID = UnidadTodas, .NombreUnidad = "TODAS LAS UNIDADES"}
        }

        listaCombo.AddRange(ListaUnidadesEjecutoras)

        txbUnidadEjecutora.ListaDatos = listaCombo
        txbUnidadEjecutora.ValordelControl = CStr(UnidadTodas)

    End Function

    ''' <summary>
    ''' On failure the previous account list stays on both account fields; the same list instance
    ''' feeds both origin and destination.
    ''' </summary>
    Private Async Function CargarCuentasPresupuestales() As Task

        Dim resultado = Await Task.Run(Function() ApiPresupuesto.GetCuentasPto(True, False))
        Dim resp As ApiResponse = resultado.Item1
        Dim lista As List(Of CuentaPto) = resultado.Item2
        If resp.Resultado <> ApiEstado.Ok Then
            PeldenixMensaje.Mostrar(resp.DetalleTexto(), "Error Cargando Cuentas Presupuestales", MessageBoxButton.OK, MessageBoxImage.Error)
        Else

            ListaCuentasPresupuestales = lista
            txbRubroOrigen.ListaDatos = ListaCuentasPresupuestales
            txbRubroDestino.ListaDatos = ListaCuentasPresupuestales

        End If

    End Function

    ''' <summary>
    ''' Like the account load: on error the previous areas remain, and on success one shared list
    ''' feeds both area fields.
    ''' </summary>
    Private Async Function CargarAreas() As Task

        Dim resultado = Await Task.Run(Function() ApiGeneral.GetAreas(0, 0, True, Nothing))
        Dim resp As ApiResponse = resultado.Item1
        Dim lista As List(Of Area) = resultado.Item2
        If resp.Resultado <> ApiEstado.Ok Then
            PeldenixMensaje.Mostrar(resp.DetalleTexto(), "Error Cargando Áreas", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Function
        End If

        ListaAreas = lista
        txbAreaOrigen.ListaDatos = ListaAreas
        txbAreaDestino.ListaDatos = ListaAreas

    End Function

    ''' <summary>
    ''' Validates both dates and their order before taking the re-entry flag, so a validation
    ''' failure never leaves the flag set. A unit value that does not parse leaves `unidad` at 0,
    ''' which means all units.
    ''' </summary>
    Private Async Sub ConsultarTraslados()

        If estaConsultando Then Exit Sub

        Dim fechaDesde As Date? = LeerFecha(txbFechaDesde.ValordelControl)
        Dim fechaHasta As Date? = LeerFecha(txbFechaHasta.ValordelControl)

        If Not fechaDesde.HasValue Then
            PeldenixMensaje.Mostrar("Debe indicar la fecha desde la cual desea consultar.", "Error Consultando Traslados", MessageBoxButton.OK, MessageBoxImage.Error)
            txbFechaDesde.Enfocar()
            Exit Sub
        End If

        If Not fechaHasta.HasValue Then
            PeldenixMensaje.Mostrar("Debe indicar la fecha hasta la cual desea consultar.", "Error Consultando Traslados", MessageBoxButton.OK, MessageBoxImage.Error)
            txbFechaHasta.Enfocar()
            Exit Sub
        End If

        If fechaDesde.Value.Date > fechaHasta.Value.Date Then
            PeldenixMensaje.Mostrar("La fecha desde no puede ser mayor que la fecha hasta.", "Error Consultando Traslados", MessageBoxButton.OK, MessageBoxImage.Error)
            txbFechaDesde.Enfocar()
            Exit Sub
        End If

        Dim unidad As Short = 0
        Short.TryParse(txbUnidadEjecutora.ValordelControl, unidad)

        Dim rubroOrigen As String = TextoDe(txbRubroOrigen.ValordelControl)
        Dim rubroDestino As String = TextoDe(txbRubroDestino.ValordelControl)
        Dim areaOrigen As Integer? = EnteroOpcional(txbAreaOrigen.ValordelControl)
        Dim areaDestino As Integer? = EnteroOpcional(txbAreaDestino.ValordelControl)

        ' Set just before the `Try`, so the `Finally` always clears it, including after the early
        ' `Exit Sub` on an API error.
        estaConsultando = True

        Try

            ' Clearing before the call means a failed or empty query leaves an empty grid with
            ' printing disabled, not stale rows.
            grillaTraslados.Datos = Nothing
            ListaInforme = New List(Of TrasladoInformeFila)
            ListaDesglose = New List(Of TrasladoInformeFila)
            btnImprimir.IsEnabled = False

            PeldenixCargando.SetCargando(Me, "Consultando Traslados...")

            ' The server is asked only by date range, with the time part dropped, and by the
            ' transfer type. Unit, account and area filtering happen below on the returned
            ' documents.
            Dim resultado = Await Task.Run(Function() ApiPresupuesto.GetDocumentosPresupuesto(fechaDesde.Value.Date, fechaHasta.Value.Date,
                TipoTraslado.IDTipoDoc, 0, 0))
            Dim resp As ApiResponse = resultado.Item1
            Dim lista As List(Of DocumentoPresupuesto) = resultado.Item2

            PeldenixCargando.RemoveCargando(Me)

            If resp.Resultado <> ApiEstado.Ok Then
                PeldenixMensaje.Mostrar(resp.DetalleTexto(), "Error Consultando Traslados", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            End If

            Dim listaPorUnidad As List(Of DocumentoPresupuesto) = lista

            ' Unit filtering works on whole documents before they are split, so every line of a
            ' kept document shares its unit.
            If unidad <> UnidadTodas Then
                listaPorUnidad = listaPorUnidad.Where(Function(d) d.UnidadID = unidad).ToList()
            End If

            ' `Item1` holds the origin and destination rows; `Item2` counts documents that could
            ' not be split and were left out.
            Dim informe = TrasladoPresupuestalHelper.ArmarInformeTraslados(listaPorUnidad)
            ListaDesglose = informe.Item1
            ' The full breakdown is kept separately because printing needs every line of a
            ' document, not only the lines that pass the filters.
            ListaInforme = FiltrarPorRubroYArea(ListaDesglose, rubroOrigen, rubroDestino, areaOrigen, areaDestino)

            grillaTraslados.Datos = ListaInforme
            btnImprimir.IsEnabled = (ListaInforme.Count > 0)

            If ListaInforme.Count = 0 Then
                PeldenixMensaje.Mostrar("No hay traslados con los filtros seleccionados.", "Sin Información", MessageBoxButton.OK, MessageBoxImage.Information)
                txbUnidadEjecutora.Enfocar()
            End If

            ' This warning can appear together with the "no transfers" message or with rows shown,
            ' since skipped documents are counted before any filter is applied.
            If informe.Item2 > 0 Then
                PeldenixMensaje.Mostrar($"{informe.Item2} documento(s) de traslado no se pudieron desglosar en parejas de origen y destino y quedaron por fuera del informe. Ábralos desde ""Consulta y Modificación de Documentos"" para revisarlos.",
                    "Documentos No Desglosables", MessageBoxButton.OK, MessageBoxImage.Warning)
            End If

        Catch ex As Exception

            PeldenixMensaje.Mostrar($"Error consultando los traslados: {ex.Message}", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)

        Finally

            ' Clears the loading state again on every path, including exceptions and the early
            ' `Exit Sub`, and releases the re-entry flag.
            PeldenixCargando.RemoveCargando(Me)
            estaConsultando = False

        End Try

    End Sub

    ''' <summary>
    ''' The selected row only identifies the document. All of its lines are taken from
    ''' `ListaDesglose` and ordered by `Par`. For example, if a document has pairs 1, 2 and 3 and
    ''' the filters show only pair 2, selecting it still prints three lines.
    ''' </summary>
    Private Async Sub ImprimirTrasladoSeleccionado()

        If estaImprimiendo Then Exit Sub

        Dim trasladoSeleccionado As TrasladoInformeFila = TryCast(grillaTraslados.ItemSeleccionado, TrasladoInformeFila)
        If trasladoSeleccionado Is Nothing Then
            PeldenixMensaje.Mostrar("Seleccione el traslado que desea imprimir.", "Sin Traslado Seleccionado", MessageBoxButton.OK, MessageBoxImage.Information)
            Exit Sub
        End If

        Dim listaLineas As List(Of TrasladoInformeFila) = ListaDesglose.Where(Function(f) f.IdDocumento = trasladoSeleccionado.IdDocumento).OrderBy(Function(f) f.Par).ToList()
        If listaLineas.Count = 0 Then
            PeldenixMensaje.Mostrar("El traslado no tiene líneas para imprimir.", "Sin Información", MessageBoxButton.OK, MessageBoxImage.Information)
            Exit Sub
        End If

        ' The unit description is "code - name" when the unit is in `ListaUnidadesEjecutoras`, and
        ' empty otherwise, for example after a failed unit load.
        Dim unidad As UnidadEjecutora = ListaUnidadesEjecutoras.FirstOrDefault(Function(u) u.UnidadID = trasladoSeleccionado.UnidadID)
        Dim descripcionUnidad As String = If(unidad IsNot Nothing, $"{unidad.CodigoUnidad} - {unidad.NombreUnidad}", String.Empty)

        estaImprimiendo = True

        Try

            PeldenixCargando.SetCargando(Me, "Preparando La Impresión...")

            ' The report is built on the thread pool from the ordered lines, the unit description
            ' and the report session parameters; the preview is opened back on the UI thread.
            Dim informeTraslado As DevExpress.XtraReports.UI.XtraReport = Await Task.Run(Function() ReportControllerPresupuesto.GetRptTrasladoPresupuestal(listaLineas, descripcionUnidad, Parametros.GetReportSesion()))

            PeldenixCargando.RemoveCargando(Me)

            PeldenixRptVisualizar.PrevisualizarReporte(informeTraslado, $"Traslado Presupuestal No. {trasladoSeleccionado.NumeroDocumentoVigencia}", True, False)

        Catch ex As Exception

            PeldenixMensaje.Mostrar($"Error imprimiendo el traslado presupuestal: {ex.Message}", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)

        Finally

            ' Always clears the loading state and the re-entry flag, whether the preview opened or
            ' an exception was shown.
            PeldenixCargando.RemoveCargando(Me)
            estaImprimiendo = False

        End Try

    End Sub

End Class
