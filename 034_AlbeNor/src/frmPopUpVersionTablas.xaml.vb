' Shows the company's database table versions in a grid and lets the user filter them by error
' state. On load, the grid's columns and its row-highlight rule are built first, then the version
' list is fetched off the UI thread behind a loading indicator. That full list is held in
' listaVersionTablas. FiltrarLista derives the displayed subset from it whenever a checkbox
' changes. Selecting a row validates that table's fields, reloads the list and reapplies the
' filter.
Imports System.Windows
Imports System.Windows.Controls

Public Class frmPopUpVersionTablas
    ''' <summary>
    ''' When True, Loaded unchecks the no-error checkbox after the first load.
    ''' </summary>
    Public mostrarTablasError As Boolean
    ''' <summary>
    ''' Starts empty so FiltrarLista has something to query before the first load completes;
    ''' replaced wholesale on each successful load.
    ''' </summary>
    Dim listaVersionTablas As List(Of BelneLio.DatabaseVersion) = New List(Of BelneLio.DatabaseVersion)

    Private Sub CrearColumnasGrilla()
        Dim columnas As ListaColumnaGrilla

        columnas = New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {
            .Dato = "Nombre",
            .Titulo = "Nombre Tabla",
            .TipoDato = TipoDatoGrilla.Texto,
            .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {
            .Dato = "Version",
            .Titulo = "Version Tabla",
            .TipoDato = TipoDatoGrilla.Texto,
            .Alineacion = System.Windows.HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {
            .Dato = "Comando",
            .Titulo = "Comando Error",
            .TipoDato = TipoDatoGrilla.Texto})
        columnas.Add(New ColumnaGrilla With {
            .Dato = "MensajeError",
            .Titulo = "MensajeError",
            .TipoDato = TipoDatoGrilla.Texto})
        GridTablasVersion.Columnas = columnas
    End Sub

    Private Sub CrearCondicionGrilla()
        Dim ptCondicion As DevExpress.Xpf.Grid.FormatCondition

        ptCondicion = New DevExpress.Xpf.Grid.FormatCondition
        ptCondicion.ApplyToRow = True
        ' A row is highlighted when either field has text. For example, Comando "X" with an empty
        ' MensajeError is shown bold on coral.
        ptCondicion.Expression = "((NOT IsNullOrEmpty([Comando])) OR (NOT IsNullOrEmpty([MensajeError])))"
        ptCondicion.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format
        ptCondicion.Format.FontWeight = System.Windows.FontWeights.Bold
        ptCondicion.Format.Background = System.Windows.Media.Brushes.LightCoral

        GridTablasVersion.FormatoCondiciones.Add(ptCondicion)
    End Sub

    Private Sub FiltrarLista()
        Dim listaFiltrada As List(Of BelneLio.DatabaseVersion)

        ' Each checkbox adds its rows to the result, and if both are unchecked the grid becomes
        ' empty.
        listaFiltrada = listaVersionTablas.Where(Function(v)
                                                     Dim filtrarInsert As Boolean

                                                     filtrarInsert = False

                                                     If chbErrorVersionTablas.Seleccionado Then
                                                         ' Requires both fields to have text, so a row with
                                                         ' only one of them filled matches neither checkbox,
                                                         ' even though the format condition highlights it.
                                                         If Not String.IsNullOrEmpty(v.Comando) AndAlso Not String.IsNullOrEmpty(v.MensajeError) Then
                                                             filtrarInsert = True
                                                         End If
                                                     End If

                                                     If chbTablasVersionSinError.Seleccionado Then
                                                         ' Matches only rows where both fields are empty or
                                                         ' null.
                                                         If String.IsNullOrEmpty(v.Comando) AndAlso String.IsNullOrEmpty(v.MensajeError) Then
                                                             filtrarInsert = True
                                                         End If
                                                     End If

                                                     Return filtrarInsert
                                                 End Function).ToList()

        GridTablasVersion.Datos = listaFiltrada
    End Sub

    Private Sub chbVersionTablas_CambiaSeleccion(sender As Object, e As EventArgs)
        FiltrarLista()
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        ' Columns and the format condition must be in place before data arrives, so they are built
        ' before the awaited load.
        CrearColumnasGrilla()
        CrearCondicionGrilla()
        PeldenixCargando.SetCargando(Me, "Cargando información")
        Await CargarTablasLocales()

        PeldenixCargando.RemoveCargando(Me)
        ' Runs after the load, so the list exists by the time any filter reacts to the checkbox
        ' change.
        If mostrarTablasError Then
            chbTablasVersionSinError.Seleccionado = False
        End If

    End Sub

    Private Async Function CargarTablasLocales() As Task(Of Boolean)
        Dim resultadoApi As (Resultado As VelraRo.ApiResponse, Resultado2 As List(Of BelneLio.DatabaseVersion))

        ' The API call runs on a worker thread, while the grid and message assignments after the
        ' Await run back on the UI context.
        resultadoApi = Await Task.Run(Function() BelneLio.ApiGeneral.GetVersionTablasEmpresa())

        If resultadoApi.Resultado.Resultado = VelraRo.ApiEstado.Ok Then
            listaVersionTablas = resultadoApi.Resultado2
            ' Shows the unfiltered list, so any checkbox filter is not applied here.
            GridTablasVersion.Datos = listaVersionTablas
        Else
            ' On failure, the previous list and grid contents are left as they were.
            PeldenixMensaje.Mostrar(resultadoApi.Resultado.DetalleTexto(), "Error consultando Versiones", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        ' Returns True whether or not the API call succeeded.
        Return True
    End Function

    Private Async Sub GridTablasVersion_SeleccionaItem(sender As Object, e As EventArgs)
        Dim version As BelneLio.DatabaseVersion

        version = GridTablasVersion.ItemSeleccionado

        If version IsNot Nothing Then
            Dim resultadoValidacion As VelraRo.ApiResponse
            PeldenixCargando.SetCargando(Me, "Validando Campos de la tabla")
            ' The loading indicator is removed before the result is checked, so it clears even
            ' when validation reports an error.
            resultadoValidacion = Await Task.Run(Function() BelneLio.ApiGeneral.ValidarCamposTabla(version.Nombre))
            PeldenixCargando.RemoveCargando(Me)
            If resultadoValidacion.Resultado <> VelraRo.ApiEstado.Ok Then
                PeldenixMensaje.Mostrar(resultadoValidacion.DetalleTexto(), "Error validando campos", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
            ' Reloads after validation whatever its outcome, then refilters because the reload
            ' replaced the grid data with the full list.
            Await CargarTablasLocales()
            FiltrarLista()
        End If

    End Sub

End Class
