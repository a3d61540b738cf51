' Shows the saved versions of one budget document and lets the user print their change history.
' When the control loads, it fetches the document's audit records on a background task. It sorts
' them newest first, turns each stored JSON snapshot into a VersionDocumento, labels them, and
' binds them to the versions grid. Focusing a row in that grid fills the movements grid and
' updates VersionSeleccionada. ListaVersiones holds the state shared by loading, row focus, the
' Cambios button and printing, so printing only has data once CargarVersiones has completed. The
' print path rebuilds the versions oldest first and builds and previews the report on a background
' task.
Imports System.Windows
Imports DevExpress.Xpf.Grid
Imports DevExpress.XtraReports.UI
Imports MaterialDesignThemes.Wpf
Imports VelraRo
Imports BelneLio
Imports GarroRa
Imports MelnoLia
Imports AlbeNor

Public Class frmPopUpHistoricoDocumento
    'Viewer del historial de versiones de un documento: se muestra el
    'documento tal cual cuando se guardó, junto con los movimientos con
    'los que quedó.

    'CodigoModifica = id del documento.
    Public Property CodigoModifica As String
    ''' <summary>
    ''' Converted to Integer and sent, together with CodigoModifica, to the history query.
    ''' </summary>
    Public Property TipoObjeto As TipoObjetoJson
    ''' <summary>
    ''' Used in the header text and as the report title; when it is blank, both keep their defaults.
    ''' </summary>
    Public Property TituloDocumento As String

    ''' <summary>
    ''' Holds the snapshot of the focused version, or Nothing when no row is focused; it is
    ''' rewritten on every focus change.
    ''' </summary>
    Public Property VersionSeleccionada As DocumentoPresupuesto

    'Representación del documento dentro del historial.
    Public Class VersionDocumento
        ''' <summary>
        ''' Stays empty until NombrarVersiones runs over the whole list, because the label depends
        ''' on the version's position and on the total count.
        ''' </summary>
        Public Property NombreVersion As String
        Public Property FechaModifica As Date
        Public Property UsuarioModifica As String
        Public Property Terminal As String
        Public Property Documento As DocumentoPresupuesto
        Public Property Cambios As List(Of CambioAuditoria)

        Sub New(auditoria As AuditoriaObjeto)
            FechaModifica = auditoria.FechaModifica
            UsuarioModifica = auditoria.UsuarioModifica
            Terminal = auditoria.Terminal
            ' The helper never returns Nothing, so the read-only properties below can use
            ' Documento without checks.
            Documento = DeserializarDocumento(auditoria.Objeto)
            Cambios = auditoria.ListaCambios
            'NombreVersion se asigna después, según la posición y el total de la lista
        End Sub

        Public ReadOnly Property Detalle As String
            Get
                Return Documento.Detalle
            End Get
        End Property
        Public ReadOnly Property Valor As Decimal
            Get
                Return Documento.Valor
            End Get
        End Property
        Public ReadOnly Property EstadoDocumento As String
            Get
                Return Documento.EstadoDocumento
            End Get
        End Property
        Public ReadOnly Property TotalMovimientos As Integer
            Get
                ' For snapshots that deserialize, a missing movement list has already been
                ' replaced by an empty one, so this count is 0 instead of failing.
                Return Documento.Movimientos.Count
            End Get
        End Property
        ''' <summary>
        ''' Returns an empty document when the text is blank, when it deserializes to Nothing (for
        ''' example the JSON literal null), or when it cannot be parsed. A corrupt snapshot then
        ''' shows as a blank row instead of stopping the whole load.
        ''' </summary>
        Private Shared Function DeserializarDocumento(objeto As String) As DocumentoPresupuesto
            If String.IsNullOrWhiteSpace(objeto) Then
                Return New DocumentoPresupuesto()
            End If
            Try
                Dim documento As DocumentoPresupuesto = Newtonsoft.Json.JsonConvert.DeserializeObject(Of DocumentoPresupuesto)(objeto)
                If documento Is Nothing Then
                    Return New DocumentoPresupuesto()
                End If
                If documento.Movimientos Is Nothing Then
                    documento.Movimientos = New List(Of MovimientoPresupuesto)()
                End If
                Return documento
            Catch ex As Exception
                Return New DocumentoPresupuesto()
            End Try
        End Function
    End Class

    'Etiqueta cada versión según su posición: "Actual" para el último
    'guardado, "Original" para el primero y "Modificación N" para las
    'intermedias. La lista llega con la versión más reciente primero (índice 0).
    Private Shared Sub NombrarVersiones(versiones As List(Of VersionDocumento))
        Dim total As Integer = versiones.Count
        If total = 0 Then Exit Sub
        For i = 0 To total - 1
            ' Counts back from the end, because index 0 is the newest. With 3 versions, i=0 gets
            ' 2, i=1 gets 1 and i=2 gets 0 ("Original"); the check below then renames index 0, so
            ' the result is Actual, Modificación 1, Original.
            Dim numero As Integer = total - 1 - i
            versiones(i).NombreVersion = If(numero = 0, "Original", $"Modificación {numero}")
        Next
        ' A document with a single version keeps the label "Original" rather than "Actual".
        If total > 1 Then
            versiones(0).NombreVersion = "Actual"
        End If
    End Sub

    ''' <summary>
    ''' Replaced on each load. Printing and the print button's enabled state both read it, so they
    ''' only see data after the query succeeds.
    ''' </summary>
    Dim ListaVersiones As New List(Of VersionDocumento)
    Private cargoForm As Boolean
    Private estaImprimiendo As Boolean

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Loaded can fire more than once for the same control; the flag keeps the columns from
        ' being added twice and the query from running again.
        If cargoForm Then Exit Sub
        cargoForm = True
        ' The grids are configured before CargarVersiones assigns data to them.
        CrearGrillaVersiones()
        CrearGrillaMovimientos()
        If Not String.IsNullOrWhiteSpace(TituloDocumento) Then
            lbEncabezado.Text = $"Versiones del Documento - {TituloDocumento}"
        End If
        Await CargarVersiones()
    End Sub

    Private Async Function CargarVersiones() As Task
        'Consulta las auditorías del documento y arma la lista de versiones
        Try
            PeldenixCargando.SetCargando(Me, "Consultando Versiones...")
            ' The query runs on the thread pool so the UI stays responsive. Item1 carries the call
            ' status and Item2 carries the audit records.
            Dim respuesta As (ApiResponse, List(Of AuditoriaObjeto)) = Await Task.Run(Function() ApiGeneral.GetHistorioObjetos(CInt(TipoObjeto), CodigoModifica, True))
            ' The loading indicator is removed before any error message is shown. The Finally
            ' block removes it again for the exception path.
            PeldenixCargando.RemoveCargando(Me)
            If respuesta.Item1.Resultado <> ApiEstado.Ok Then
                PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error Consultando Versiones", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
                Exit Function
            End If
            ' Sorting newest first is required by NombrarVersiones, which treats index 0 as the
            ' latest save.
            ListaVersiones = respuesta.Item2.OrderByDescending(Function(a) a.FechaModifica).Select(Function(a) New VersionDocumento(a)).ToList()
            NombrarVersiones(ListaVersiones)
            grillaVersiones.Datos = ListaVersiones
            ' Syncs the movements grid and VersionSeleccionada with whatever row the versions grid
            ' holds right after binding; with an empty list, both are cleared.
            MostrarMovimientosVersion()
            ' Enabled only when at least one version has recorded changes, the same filter
            ' ArmarFilasHistorial applies, so the button is disabled whenever printing would find
            ' nothing.
            btnImprimir.IsEnabled = ListaVersiones.Any(Function(v) v.Cambios.Count > 0)
            If ListaVersiones.Count = 0 Then
                PeldenixMensaje.Mostrar("El documento no tiene versiones guardadas.", "Sin Información", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
            Else
                grillaVersiones.Focus()
                grillaVersiones.EnfocarPrimerItem()
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error consultando las versiones del documento: {ex.Message}", "ERROR", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Function

    Private Sub CrearGrillaVersiones()
        'Grilla 1 de la pantalla: las versiones registradas del documento
        Dim colsVersiones As New ListaColumnaGrilla
        ' The Dato values are VersionDocumento property names, including the read-only ones that
        ' pass through to the stored document.
        colsVersiones.Add(New ColumnaGrilla With {.Dato = "NombreVersion", .Titulo = "Versión", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center})
        colsVersiones.Add(New ColumnaGrilla With {.Dato = "FechaModifica", .Titulo = "Fecha y Hora", .TipoDato = TipoDatoGrilla.FechaHora, .Ancho = 150, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center})
        colsVersiones.Add(New ColumnaGrilla With {.Dato = "UsuarioModifica", .Titulo = "Usuario", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 150, .AlineacionHeader = HorizontalAlignment.Center})
        colsVersiones.Add(New ColumnaGrilla With {.Dato = "Terminal", .Titulo = "Terminal", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 150, .AlineacionHeader = HorizontalAlignment.Center})
        colsVersiones.Add(New ColumnaGrilla With {.Dato = "Detalle", .Titulo = "Detalle", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .AlineacionHeader = HorizontalAlignment.Center})
        colsVersiones.Add(New ColumnaGrilla With {.Dato = "TotalMovimientos", .Titulo = "Movs.", .TipoDato = TipoDatoGrilla.Numero, .Ancho = 60, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center})
        colsVersiones.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 140, .Alineacion = HorizontalAlignment.Right, .AlineacionHeader = HorizontalAlignment.Center})
        colsVersiones.Add(New ColumnaGrilla With {.Dato = "EstadoDocumento", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 90, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center})
        ' The button column has no Dato. Its click runs MostrarCambiosVersion, which reads the
        ' grid's selected item rather than receiving the clicked row.
        colsVersiones.Add(New ColumnaGrilla With {.TipoDato = TipoDatoGrilla.Boton, .Titulo = "Cambios", .Ancho = 80, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center, .IconoBoton = PackIconKind.Information, .ClickEvento = AddressOf MostrarCambiosVersion})
        grillaVersiones.Columnas = colsVersiones
    End Sub

    Private Sub CrearGrillaMovimientos()
        'Grilla 2 de la pantalla: los movimientos de la versión seleccionada
        Dim colsMovimientos As New ListaColumnaGrilla
        ' These Dato values bind to the properties of the items in a snapshot's movement list.
        colsMovimientos.Add(New ColumnaGrilla With {.Dato = "Item", .Titulo = "Ítem", .TipoDato = TipoDatoGrilla.Numero, .Ancho = 50, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center})
        colsMovimientos.Add(New ColumnaGrilla With {.Dato = "CtaPto", .Titulo = "Rubro", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 110, .AlineacionHeader = HorizontalAlignment.Center})
        colsMovimientos.Add(New ColumnaGrilla With {.Dato = "NombreCuenta", .Titulo = "Nombre del Rubro", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .AlineacionHeader = HorizontalAlignment.Center})
        colsMovimientos.Add(New ColumnaGrilla With {.Dato = "FuentePto", .Titulo = "Fuente", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 70, .AlineacionHeader = HorizontalAlignment.Center})
        colsMovimientos.Add(New ColumnaGrilla With {.Dato = "NombreArea", .Titulo = "Área", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 160, .AlineacionHeader = HorizontalAlignment.Center})
        colsMovimientos.Add(New ColumnaGrilla With {.Dato = "ValorD", .Titulo = "Valor Débito", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 130, .Alineacion = HorizontalAlignment.Right, .AlineacionHeader = HorizontalAlignment.Center})
        colsMovimientos.Add(New ColumnaGrilla With {.Dato = "ValorC", .Titulo = "Valor Crédito", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 130, .Alineacion = HorizontalAlignment.Right, .AlineacionHeader = HorizontalAlignment.Center})
        grillaMovimientos.Columnas = colsMovimientos

        ' Adds footer sums for the debit and credit columns, formatted as currency with two
        ' decimals in the current culture.
        Dim sumasDebitoCredito As New List(Of GridSummaryItem)
        sumasDebitoCredito.Add(New GridSummaryItem With {.FieldName = "ValorD", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "ValorD"})
        sumasDebitoCredito.Add(New GridSummaryItem With {.FieldName = "ValorC", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "ValorC"})
        grillaMovimientos.AgregarSumasTotalesAgrid(sumasDebitoCredito)
    End Sub

    Private Sub MostrarCambiosVersion()
        'Despliega en un mensaje el detalle de lo que cambió en la versión seleccionada
        Dim version As VersionDocumento = TryCast(grillaVersiones.ItemSeleccionado, VersionDocumento)
        If version IsNot Nothing Then
            Dim titulo As String = $"Cambios - {version.NombreVersion}"
            ' An empty change list marks a version saved before change details were captured.
            If version.Cambios.Count = 0 Then
                PeldenixMensaje.Mostrar("Esta versión se guardó antes de que el sistema registrara el detalle de los cambios.", titulo, Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
            Else
                ' The header line shows the save time on a 12-hour clock with AM/PM, followed by
                ' the user.
                Dim infoVersion As String = $"{version.FechaModifica:dd/MM/yyyy hh:mm tt} - {version.UsuarioModifica}"
                ' Each change becomes one bullet line, and they are joined with line breaks below
                ' the header.
                Dim detalle As IEnumerable(Of String) = version.Cambios.Select(Function(c) $"• {c.Descripcion}")
                PeldenixMensaje.Mostrar(infoVersion & Environment.NewLine & Environment.NewLine & String.Join(Environment.NewLine, detalle), titulo, Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the movements grid in step with the focused version.
    ''' </summary>
    Private Sub GrillaVersiones_EnfocaFila(sender As Object, e As FocusedRowChangedEventArgs)
        MostrarMovimientosVersion()
    End Sub

    Private Sub MostrarMovimientosVersion()
        'Muestra en la grilla 2 los movimientos de la versión enfocada en la grilla 1
        Dim version As VersionDocumento = TryCast(grillaVersiones.ItemSeleccionado, VersionDocumento)
        ' Clears both the grid and VersionSeleccionada so neither keeps data from an earlier row.
        If version Is Nothing Then
            VersionSeleccionada = Nothing
            grillaMovimientos.Datos = Nothing
            grillaMovimientos.Titulo = "Movimientos de la Versión"
        Else
            VersionSeleccionada = version.Documento
            grillaMovimientos.Datos = version.Documento.Movimientos
            grillaMovimientos.Titulo = $"Movimientos - {version.NombreVersion}"
        End If
    End Sub

    Private Function ArmarFilasHistorial() As List(Of HistorialVersionReporte)
        'Prepara las versiones con cambios registrados para el reporte, ordenadas
        'cronológicamente. La actual queda al tope de la grilla, pero se
        'reporta al final para conservar el orden histórico.
        Dim filas As New List(Of HistorialVersionReporte)
        Dim total As Integer = ListaVersiones.Count
        ' Walks from the last index, the oldest version, to index 0, so the report rows come out
        ' in chronological order.
        For i = total - 1 To 0 Step -1
            Dim version As VersionDocumento = ListaVersiones(i)
            'Las versiones sin cambios registrados (por ejemplo, las que se
            'guardaron antes de capturar el detalle) se omiten del reporte
            If version.Cambios.Count = 0 Then Continue For
            Dim fila As New HistorialVersionReporte With {
                .Orden = total - 1 - i,
                .NombreVersion = version.NombreVersion,
                .FechaModifica = version.FechaModifica,
                .UsuarioModifica = version.UsuarioModifica,
                .Terminal = version.Terminal,
                .ResumenDocumento = ArmarResumenDocumento(version.Documento),
                .Movimientos = version.Documento.Movimientos
            }
            For Each cambio As CambioAuditoria In version.Cambios
                ' Copies only the scope and description of each change into the report type.
                fila.Cambios.Add(New HistorialCambioReporte With {.Ambito = cambio.Ambito, .Descripcion = cambio.Descripcion})
            Next
            filas.Add(fila)
        Next
        Return filas
    End Function

    Private Shared Function ArmarResumenDocumento(documento As DocumentoPresupuesto) As String
        'Resumen de una sola línea con los datos del documento, para el
        'reporte. El detalle, si lo hay, va en una segunda línea.
        Dim partes As New List(Of String)
        ' Date, funds situation, value and status always appear; the third party is added only
        ' when it is not blank.
        partes.Add($"Fecha: {documento.FechaDoc:dd/MM/yyyy}")
        partes.Add($"Sit. Fondos: {documento.SituacionFondos}")
        ' The format string prints a literal dollar sign, so 1234.5 becomes "$1,234.50" (the group
        ' separator follows the current culture).
        partes.Add($"Valor: {documento.Valor:$#,##0.00}")
        partes.Add($"Estado: {documento.EstadoDocumento}")
        ' Treats a null name as empty, and trims it so a name made only of spaces is left out.
        Dim tercero As String = If(documento.NombreTercero, "").Trim()
        If tercero <> "" Then
            ' Inserting at index 1 places the third party right after the date.
            partes.Insert(1, $"Tercero: {tercero}")
        End If
        ' Parts are separated by five spaces so they read as columns on a single line.
        Dim linea As String = String.Join("     ", partes)
        Dim detalle As String = If(documento.Detalle, "").Trim()
        If detalle <> "" Then
            Return linea & Environment.NewLine & $"Detalle: {detalle}"
        End If
        Return linea
    End Function

    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        'Genera y previsualiza el reporte con el historial de cambios
        If estaImprimiendo Then Exit Sub
        Dim filas As List(Of HistorialVersionReporte) = ArmarFilasHistorial()
        ' Checks for content before setting the flag, so this early exit does not have to reset
        ' it.
        If filas.Count = 0 Then
            PeldenixMensaje.Mostrar("El documento no tiene cambios registrados para imprimir.", "Sin Información", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
            Exit Sub
        End If
        estaImprimiendo = True
        Try
            Dim titulo As String = If(String.IsNullOrWhiteSpace(TituloDocumento), "Historial de Cambios", TituloDocumento)
            Dim incluirDocumento As Boolean = chbIncluirDocumento.IsChecked.Value
            PeldenixCargando.SetCargando(Me, "Preparando La Impresión...")
            ' The rows are built on the UI thread beforehand; only the report generation runs in
            ' the background.
            Dim reporte As XtraReport = Await Task.Run(Function() ReportControllerPresupuesto.GetRptHistoricoDocumento(titulo, filas, CType(Parametros.GetReportSesion(), ReportSesionInfo), incluirDocumento))
            PeldenixCargando.RemoveCargando(Me)
            ' Previews the report once it is ready, after the loading indicator has been removed.
            PeldenixRptVisualizar.PrevisualizarReporte(reporte, Nothing, True, False)
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error imprimiendo el historial del documento: {ex.Message}", "ERROR", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
            ' Reset in Finally so a failed generation still allows another attempt.
            estaImprimiendo = False
        End Try
    End Sub

    Private Sub BtnCerrar_Click(sender As Object, e As RoutedEventArgs)
        ' Closes the window that hosts this control.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
End Class
