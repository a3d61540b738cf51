' Shows the trámites started within a date range in a grid, and for each row lets the user open
' its step history in a window or print a report of its steps. On load the control configures
' logging, builds the grid columns, defaults the range to the last seven days and queries the
' trámites API. The search button checks both dates and the required fields before it queries
' again. The two public lists hold the latest API results. Printing compares list references to
' tell whether the step load succeeded.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports DevExpress.XtraReports.UI
Imports Newtonsoft.Json
Imports VelraRo
Imports BelneLio
Imports SolvoTra
Imports MelnoLia
Imports AlbeNor

''' -----------------------------------------------------------------------------
'''  Project	 : PritaVio
'''  Class	 : frmHistorialTramite
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' Interaction logic for frmHistorialTramite.xaml
''' </summary>
Partial Public Class frmHistorialTramite
    Inherits UserControl

#Region "Propiedades"

    ''' <summary>
    ''' Set after the first full load so that later Loaded events skip building the grid and
    ''' reloading; rebuilding would add the four columns again.
    ''' </summary>
    Private CargoForm As Boolean = False
    Public ListaTramites As New List(Of Tramite)
    ''' <summary>
    ''' Replaced only when a step query returns Ok, so an error leaves the previous object in place;
    ''' printing relies on this.
    ''' </summary>
    Public listaHistorialTramite As New List(Of TramitePasosHistorial)
#End Region

    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

    End Sub

    Private Sub SetLogger()

        ' Runs on every Loaded event, before the CargoForm check, so logging is set up even when
        ' the rest of the load is skipped.
        AppLogger.Configure(New ApiAppLogWriter("/Flujos/SetFlujos.asmx/GuardarLog"), Parametros.UsuarioIngreso.Login)
    End Sub

    Private Sub SetearFecha()
        ' For example, on the 15th the range becomes the 8th through the 15th, both carrying the
        ' current time of day.
        fechaInicio.ValordelControl = Date.Now.AddDays(-7)
        fechaFin.ValordelControl = Date.Now
    End Sub

    Private Sub CrearGrillaHistorial()


        ' The four fixed columns go first and any columns the grid already has are appended after
        ' them, so the data columns lead. The grid receives a new collection rather than having
        ' its own collection changed in place.
        Dim ColumnasAux As New ListaColumnaGrilla

        ColumnasAux.Add(New ColumnaGrilla With {
                        .Dato = "NombreFlujo",
                        .Titulo = "Nombre Tramite",
                        .TipoDato = TipoDatoGrilla.Texto,
                        .AlineacionHeader = HorizontalAlignment.Left,
                        .AutoAncho = True
                         })

        ColumnasAux.Add(New ColumnaGrilla With {
                        .Dato = "FechaHoraInicio",
                        .Titulo = "Fecha Inicio",
                        .TipoDato = TipoDatoGrilla.FechaHora,
                        .AlineacionHeader = HorizontalAlignment.Center,
                        .AutoAncho = True
                         })
        ColumnasAux.Add(New ColumnaGrilla With {
                         .Dato = "UsuarioInicia",
                         .Titulo = "Iniciado por",
                         .TipoDato = TipoDatoGrilla.Texto,
                         .AlineacionHeader = HorizontalAlignment.Center
                          })
        ColumnasAux.Add(New ColumnaGrilla With {
                         .Dato = "EstadoTramite",
                         .Titulo = "Estado",
                         .TipoDato = TipoDatoGrilla.Texto,
                         .AlineacionHeader = HorizontalAlignment.Center
                          })

        For Each Col In gridHistorial.Columnas
            ColumnasAux.Add(Col)
        Next
        gridHistorial.Columnas = ColumnasAux

    End Sub

    Private Function ValidarControles(ByVal grid As DependencyObject) As Boolean

        ' The function name doubles as an error flag inside the body. True while looping means "an
        ' error was found", and the final Not turns it into True only when every required field in
        ' the subtree is filled.
        ValidarControles = False
        For i = 0 To VisualTreeHelper.GetChildrenCount(grid) - 1
            Dim child As DependencyObject = VisualTreeHelper.GetChild(grid, i)


            If TypeOf child Is PeldenixTexto Then
                Dim txt = CType(child, PeldenixTexto)
                ' A required PeldenixTexto or PeldenixBusq holding only spaces counts as empty and
                ' is marked; a filled or optional one has its error mark cleared.
                If txt.EsObligatorio = True AndAlso String.IsNullOrWhiteSpace(txt.ValordelControl) Then
                    txt.TieneErrorControl = True
                    ValidarControles = True
                Else
                    txt.TieneErrorControl = False
                End If
            End If
            If TypeOf child Is PeldenixBusq Then
                Dim Bus = CType(child, PeldenixBusq)
                If Bus.EsObligatorio = True AndAlso String.IsNullOrWhiteSpace(Bus.ValordelControl) Then
                    Bus.TieneErrorControl = True
                    ValidarControles = True
                Else
                    Bus.TieneErrorControl = False
                End If
            End If


            ' The recursive call returns False when the child subtree holds an empty required
            ' control, which sets this level's flag. Every control is still visited, so all empty
            ' fields get marked, not just the first one.
            If VisualTreeHelper.GetChildrenCount(child) > 0 Then
                If ValidarControles(child) = False Then
                    ValidarControles = True
                End If
            End If

        Next

        Return Not ValidarControles
    End Function


    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub btnVerPasosHistorial_Click(sender As Object, e As RoutedEventArgs)
        Dim TramiteSelec As New Tramite
        ' The row that owns the clicked button (its cell's RowData.Row), not the grid's selected item.
        Dim fila = DirectCast(sender, FrameworkElement).DataContext?.RowData.Row
        If fila IsNot Nothing Then


            TramiteSelec = fila

            ' The new window gets the row's Id and IdPasoActual, so it can show the steps of that
            ' trámite.
            PeldenixVentana.Mostrar(New frmHistorialPasos With {
            .IdTramite = TramiteSelec.Id,
            .IdPasoId = TramiteSelec.IdPasoActual
        },
                                        "Historial de pasos",
                                      Me,
                                        0,
                                        0,
                                        False,
                                        False,
                                        0,
                                        SizeToContent.Manual,
                                        90,
                                        0,
                                        0)

        End If

    End Sub
    Private Sub CargarImagenesFormulario()
        ' This relative pack URI loads the icon embedded in the AlbeNor assembly.
        btnSalir.Icono = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub

    Private Async Sub btnVerHistorial_Click(sender As Object, e As RoutedEventArgs)

        'Validacion de fechas 

        Dim sFechaIni As String = fechaInicio.ValordelControl
        Dim sFechaFin As String = fechaFin.ValordelControl
        Dim dFechaInicio As DateTime
        Dim dFechaFin As DateTime

        ' TryParse uses the current culture. Text it cannot read as a date stops the search before
        ' any query is sent.
        If Not DateTime.TryParse(sFechaIni, dFechaInicio) Then
            PeldenixMensaje.Mostrar("La fecha inicio no tiene un formato válido.", "Validación")
            Exit Sub
        End If

        If Not DateTime.TryParse(sFechaFin, dFechaFin) Then
            PeldenixMensaje.Mostrar("La fecha fin no tiene un formato válido.", "Validación")
            Exit Sub
        End If

        ' For example, a start of the 10th and an end of the 1st is rejected here, and the grid
        ' keeps its old data.
        If dFechaInicio > dFechaFin Then
            PeldenixMensaje.Mostrar("La fecha inicio no puede ser mayor que la fecha fin.", "Validación")
            Exit Sub
        End If


        If ValidarControles(gridContenedorFechas) = False Then
            PeldenixMensaje.Mostrar("Complete los campos obligatorios.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            Exit Sub
        End If

        ' The query sends the raw control text, not the parsed dates.
        Await cargarHistorialTramites()

    End Sub


    Private Async Function cargarHistorialPasosTramites(idTramite As String) As Task

        ' Serialized as a JSON object with a single TramiteId property.
        Dim info = New With {.TramiteId = idTramite}
        Dim respuesta As (ApiResponse, List(Of TramitePasosHistorial))

        Dim JsonSend = JsonConvert.SerializeObject(info)
        ' The API call runs on a pool thread so the UI stays responsive, and execution resumes on
        ' the UI thread to update the field and show messages.
        respuesta = Await Task.Run(Function() SolvoTra.ApiTramites.GetHistorialPasosDelTramites(JsonSend))

        If respuesta.Item1.Resultado = ApiEstado.Ok Then
            listaHistorialTramite = respuesta.Item2

            ' An empty result still replaces the field, so printing goes ahead with an empty step
            ' list after this notice.
            If (listaHistorialTramite.Count = 0) Then
                PeldenixNotificacion.Mostrar("No hay pasos en ese trámite", "Trámites", 3)
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error cargando pasos del trámite", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Function

    Private Async Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)

        Dim tramiteselecionado As New Tramite
        ' The row that owns the clicked button (its cell's RowData.Row), not the grid's selected item.
        Dim fila = DirectCast(sender, FrameworkElement).DataContext?.RowData.Row
        If fila Is Nothing Then
            PeldenixMensaje.Mostrar("Seleccione un trámite.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            Exit Sub
        End If

        tramiteselecionado = fila
        ' The error branch of the step load leaves the field untouched. If it still refers to the
        ' same list object afterwards, the load failed and no report is built.
        Dim listaAnterior = listaHistorialTramite
        Await cargarHistorialPasosTramites(tramiteselecionado.Id)
        If listaHistorialTramite Is listaAnterior Then Exit Sub


        ' The report is built only from the steps just loaded for the selected row.
        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Historial del trámite...")

        ' The report is built on a pool thread while the loading overlay is shown. The overlay is
        ' removed before the preview opens.
        Dim Reporte As XtraReport = Await Task.Run(Function() ReportControllerTramite.ImprimirHistorialTramite(Parametros.GetReportSesion, listaHistorialTramite))

        PeldenixCargando.RemoveCargando(Me)

        PeldenixRptVisualizar.PrevisualizarReporte(Reporte)

    End Sub
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        SetLogger()

        ' WPF can raise Loaded again when the control is re-added to the visual tree. The flag
        ' makes the grid setup and the first query run once.
        If CargoForm Then Exit Sub

        CrearGrillaHistorial()
        SetearFecha()
        ' The overlay covers only the initial query. Searches started from the button show no
        ' overlay.
        PeldenixCargando.SetCargando(Me, "cargando..")
        Await cargarHistorialTramites()
        PeldenixCargando.RemoveCargando(Me)

        ' The close button's icon is loaded only after the first query finishes.
        CargarImagenesFormulario()

        CargoForm = True

    End Sub

    Private Async Function cargarHistorialTramites() As Task

        ' The query object carries the controls' current values as they stand. It is serialized
        ' with FechaInicio and FechaFin property names.
        Dim consultaTramite = New With {.FechaInicio = fechaInicio.ValordelControl, .FechaFin = fechaFin.ValordelControl}
        Dim respuesta As (ApiResponse, List(Of Tramite))
        Dim JsonSend = JsonConvert.SerializeObject(consultaTramite)

        respuesta = Await Task.Run(Function() SolvoTra.ApiTramites.GetHistorialDeTramites(JsonSend))
        If respuesta.Item1.Resultado = ApiEstado.Ok Then

            ListaTramites = respuesta.Item2

            ' An empty result clears the grid by setting its data to Nothing rather than to an
            ' empty list. On an API error the grid and ListaTramites keep their previous contents.
            If ListaTramites.Count = 0 Then

                PeldenixNotificacion.Mostrar("No hay trámites en ese rango de fechas", "Trámites", 3)
                gridHistorial.Datos = Nothing
            Else
                gridHistorial.Datos = ListaTramites
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error cargando trámites", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function



End Class
