' A WPF user control for maintaining the columns of one Exogena format version. On first load it
' asks for a format and version through a popup, then fetches that format's columns and the shared
' column-information catalogue from ApiGeneral on worker threads, and shows the columns in a grid
' sorted by Numero. Picking a grid row, or typing an existing number, fills the editor through
' SetColumna, and GetColumna reads the editor back into ColumnaActual for saving. Save, delete and
' clear all end in LimpiarFormulario, which resets the editor and reloads the grid. The Tipo combo
' is filtered by the category held in txbCategoria, and the format combo offers date, currency,
' number and percent patterns with a live sample.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports BelneLio
Imports ElreNor
Imports AlbeNor

Public Class frmExogenaColumna
    ''' <summary>
    ''' Format chosen in the popup; its Secuencial selects which columns are loaded and is stamped
    ''' on every saved column as CodigoFormato.
    ''' </summary>
    Private FormatoActual As ExogenaFormatoPorVersionConsulta
    ''' <summary>
    ''' Version chosen together with FormatoActual; here only its Año is read, for the grid title.
    ''' </summary>
    Private VersionActual As BelneLio.ExogenaVersionFormato
    ''' <summary>
    ''' Columns last fetched for FormatoActual, kept unsorted; TxbCodigoColumna_SaleControl searches
    ''' it by Numero, and it stays Nothing until a load succeeds.
    ''' </summary>
    Private listaColumnas As List(Of ExogenaColumnas)
    ''' <summary>
    ''' Column being edited. After a grid pick it is the grid's own object, so GetColumna writes
    ''' editor values straight into that instance; LimpiarFormulario replaces it with a fresh
    ''' instance.
    ''' </summary>
    Private ColumnaActual As New ExogenaColumnas
    ''' <summary>
    ''' Catalogue of information types; a column's Tipo matches an entry's Secuencial, and each
    ''' entry's Categoria drives the Tipo filter.
    ''' </summary>
    Private listaInfoColumnas As New List(Of InfoColumnaMostrar)
    ''' <summary>
    ''' Set once first-load setup finishes, so a repeated Loaded event does not reopen the popup or
    ''' rebuild the grid.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Date patterns for the format combo; the sample renders Date.Now with the current culture, so
    ''' day and month names follow that culture.
    ''' </summary>
    Private ReadOnly FormatosFecha As String() = {
        "dd/MM/yyyy",
        "dd/MM/yy",
        "d/MM/yyyy",
        "d/M/yy",
        "dd-MM-yyyy",
        "dd-MM-yy",
        "d-MM-yyyy",
        "d-M-yy",
        "yyyy-MM-dd",
        "dddd, dd' de 'MMMM' de 'yyyy",
        "dddd, d' de 'MMMM' de 'yyyy",
        "d' de 'MMMM' de 'yyyy",
        "dd MMMM",
        "MMMM' de 'yyyy",
        "hh:mm:ss tt",
        "h:mm:ss tt",
        "d/M/yy HH:mm:ss",
        "d-M-yy HH:mm:ss"
    }

    ''' <summary>
    ''' Currency patterns; the "c" variants take the symbol from the current culture, while "$" in
    ''' the custom patterns is a literal character.
    ''' </summary>
    Private ReadOnly FormatosMoneda As String() = {
        "$0.00",
        "$0",
        "c",
        "c1",
        "c2"
    }

    ''' <summary>
    ''' Number patterns, previewed against 123456789 with separators from the current culture; "f1",
    ''' for example, shows one decimal place after the integer part.
    ''' </summary>
    Private ReadOnly FormatosNumero As String() = {
        "#.00",
        "#,#",
        "n",
        "n1",
        "n2",
        "f",
        "f1",
        "e",
        "e1"
    }

    ''' <summary>
    ''' Percent patterns; the preview formats zero, so the sample is always a zero in the chosen
    ''' layout.
    ''' </summary>
    Private ReadOnly FormatosPorcentaje As String() = {
        "0.00%",
        "0%"
    }
    ''' <summary>
    ''' Pack URIs load the button icons from resources in the AlbeNor assembly.
    ''' </summary>
    Private Sub CargarImagenesBotones()
        imgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        imgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        imgBtnCambiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Transferir_32x32.png", UriKind.Relative))
    End Sub
    ''' <summary>
    ''' Each Dato names an ExogenaColumnas property bound to that grid column; the Información
    ''' column shows the stored Tipo value, not the catalogue text.
    ''' </summary>
    Private Sub CrearGrillaColumnas()

        Dim listaColumnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "Numero", .Titulo = "Numero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left},
             New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre de la columna", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "Tipo", .Titulo = "Información", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left},
             New ColumnaGrilla With {.Dato = "Formato", .Titulo = "Formato Columna", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left}
        }
        gridColumnas.Columnas = listaColumnas
    End Sub
    ''' <summary>
    ''' Fills ColumnaActual from the editor and returns that same instance. A non-numeric or
    ''' out-of-range Numero or Tipo (Short, or 0–255) makes CShort or CByte throw. FormatoActual
    ''' must already be set.
    ''' </summary>
    Private Function GetColumna() As ExogenaColumnas
        ColumnaActual.Numero = CShort(txbCodigoColumna.ValordelControl)
        ColumnaActual.Nombre = CStr(txbNombre.ValordelControl)
        ColumnaActual.Descripcion = CStr(txbDescripcion.ValordelControl)
        ColumnaActual.Tipo = CByte(txbTipo.ValordelControl)
        ColumnaActual.Formato = CStr(txbFormato.ValordelControl)
        ColumnaActual.CodigoFormato = FormatoActual.Secuencial
        Return ColumnaActual
    End Function
    Private Sub SetColumna(ByVal columna As ExogenaColumnas)
        ColumnaActual = columna
        txbCodigoColumna.ValordelControl = ColumnaActual.Numero
        txbNombre.ValordelControl = ColumnaActual.Nombre
        txbDescripcion.ValordelControl = ColumnaActual.Descripcion
        ' Finds the catalogue entry for the column's Tipo; if none matches, txbCategoria keeps its
        ' previous category.
        Dim infoColumnaLista = (From i In listaInfoColumnas Where i.Secuencial = ColumnaActual.Tipo).ToList
        If infoColumnaLista.Count > 0 Then
            txbCategoria.ValordelControl = infoColumnaLista(0).Categoria
        End If
        ' The Tipo list is rebuilt for the category before Tipo is assigned below, so the value
        ' can be found among the items.
        AgregarInformacionAMostrarCombo()

        txbTipo.ValordelControl = ColumnaActual.Tipo
        txbFormato.ValordelControl = ColumnaActual.Formato
        ' The number is locked while an existing column is edited; LimpiarFormulario unlocks it.
        txbCodigoColumna.SoloLectura = True
        txbNombre.Enfocar()
    End Sub
    ''' <summary>
    ''' Before closing, checks the grid rows for Tipo 1 and Tipo 2; if either is missing, the user
    ''' must confirm closing, otherwise the window closes at once.
    ''' </summary>
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        Dim lista As List(Of ExogenaColumnas)
        lista = gridColumnas.Datos
        Dim existeColumna56 As Boolean = False
        Dim existeColumna57 As Boolean = False
        ' Datos may be Nothing before any load; an empty list then counts as both types missing.
        For Each item In If(lista, New List(Of ExogenaColumnas))
            If item.Tipo = 1 Then
                existeColumna56 = True
            End If
            If item.Tipo = 2 Then
                existeColumna57 = True
            End If

        Next
        If existeColumna56 = False Or existeColumna57 = False Then
            Dim respuesta As MessageBoxResult = PeldenixMensaje.Mostrar(String.Format("Falta Agregar las Columnas con los Datos de Tipo de Documento* o Documento del Tercero* En 'Información a Mostrar', Si no se tiene esta informacion del Tercero, puede dar error al momento de Procesar la Información. {0} -Desea cerrar la ventana?", vbLf), "Datos Incompletos", MessageBoxButton.YesNo, MessageBoxImage.Information)
            If respuesta = MessageBoxResult.Yes Then
                PeldenixVentana.Cerrar(Nothing, Me)
            End If
        Else

            PeldenixVentana.Cerrar(Nothing, Me)
        End If
    End Sub
    ''' <summary>
    ''' The selected object goes into ColumnaActual directly, so later edits and saves act on the
    ''' grid row's own instance.
    ''' </summary>
    Private Sub GridColumnas_SeleccionaItem(sender As Object, e As EventArgs)
        Dim objeto As Object = gridColumnas.ItemSeleccionado
        ColumnaActual = objeto
        SetColumna(ColumnaActual)

    End Sub
    ''' <summary>
    ''' Each entry's Codigo records its group, which CbxFormato_ComboSelectionChanged uses to choose
    ''' the sample value.
    ''' </summary>
    Private Sub AgregarFormatosCombo()
        Dim listaFormatos As New List(Of FormatosColumna)
        For Each itemDatos In FormatosFecha
            listaFormatos.Add(New FormatosColumna With {.Codigo = "Fecha", .Nombre = itemDatos})
        Next
        For Each itemDatos In FormatosMoneda
            listaFormatos.Add(New FormatosColumna With {.Codigo = "Moneda", .Nombre = itemDatos})
        Next
        For Each itemDatos In FormatosNumero
            listaFormatos.Add(New FormatosColumna With {.Codigo = "Numero", .Nombre = itemDatos})
        Next
        For Each itemDatos In FormatosPorcentaje
            listaFormatos.Add(New FormatosColumna With {.Codigo = "Porcentaje", .Nombre = itemDatos})
        Next
        cbxFormato.ItemsSource = listaFormatos
    End Sub
    Private Sub AgregarInformacionAMostrarCombo()
        Dim infoColumnaAMostrar As Object = txbCategoria.ValordelControl
        If Not IsNothing(infoColumnaAMostrar) Then
            ' The Tipo list is filtered by category. It is only rebuilt when this method runs,
            ' which happens in UserControl_Loaded, SetColumna and LimpiarFormulario.
            Dim listaInfo = (From i In listaInfoColumnas Where i.Categoria = infoColumnaAMostrar).ToList
            txbTipo.ItemsSource = listaInfo
        Else
            txbTipo.ItemsSource = Nothing
        End If


    End Sub
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub
    ''' <summary>
    ''' On leaving the number box, a number already in listaColumnas loads that column into the
    ''' editor; an unknown or empty number leaves the form as typed.
    ''' </summary>
    Private Sub TxbCodigoColumna_SaleControl(sender As Object, e As EventArgs)
        Dim codigotxb As Object = txbCodigoColumna.ValordelControl
        If Not IsNothing(codigotxb) Then
            If listaColumnas IsNot Nothing AndAlso listaColumnas.Count > 0 Then
                Dim codigoListaColumnas = (From c In listaColumnas Where c.Numero = codigotxb).ToList()
                If codigoListaColumnas.Count > 0 Then
                    ColumnaActual = codigoListaColumnas(0)
                    SetColumna(ColumnaActual)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Copies the chosen pattern into txbFormato and shows a sample: dates format now, currency and
    ''' number format 123456789, percent formats 0. If clearing the combo raises this handler again,
    ''' SelectedItem is Nothing and the Catch absorbs the error, leaving the fields as they were.
    ''' </summary>
    Private Sub CbxFormato_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Try
            Dim formatoTipo As FormatosColumna = cbxFormato.SelectedItem
            txbFormato.ValordelControl = formatoTipo.Nombre
            If formatoTipo.Codigo = "Fecha" Then
                txbEjemploFormato.ValordelControl = Date.Now.ToString(formatoTipo.Nombre)
            ElseIf (formatoTipo.Codigo = "Moneda") Then
                txbEjemploFormato.ValordelControl = 123456789.ToString(formatoTipo.Nombre)
            ElseIf (formatoTipo.Codigo = "Numero") Then
                txbEjemploFormato.ValordelControl = 123456789.ToString(formatoTipo.Nombre)
            Else : txbEjemploFormato.ValordelControl = 0.ToString(formatoTipo.Nombre)
            End If
        Catch ex As Exception

        End Try
        ' Clearing the selection lets the same pattern be picked again and still raise a change.
        cbxFormato.ValordelControl = Nothing

    End Sub

    Private Sub txbTipo_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Key.Return Then
            cbxFormato.Enfocar()
        End If
    End Sub

    ''' <summary>
    ''' A description left empty takes the name's value.
    ''' </summary>
    Private Sub txbDescripcion_SaleControl(sender As Object, e As EventArgs)
        If IsNothing(txbDescripcion.ValordelControl) Then
            txbDescripcion.ValordelControl = txbNombre.ValordelControl
        End If
    End Sub

    Private Sub cbxFormato_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Key.Return Then
            Helpers.EnfocarControlAsync(btnGuardar)
        End If
    End Sub
    ''' <summary>
    ''' Loads FormatoActual's columns off the UI thread and puts a Numero-sorted copy in the grid.
    ''' It returns True even on failure, so callers learn of an error only through the message
    ''' shown.
    ''' </summary>
    Private Async Function CargarColumnas() As Task(Of Boolean)
        Dim resultado As (ApiResponse, List(Of ExogenaColumnas)) = Await Task.Run(Function() BelneLio.ApiGeneral.GetExogenaColumnas(FormatoActual.Secuencial, 0))
        If resultado.Item1.Resultado = ApiEstado.OK Then
            listaColumnas = resultado.Item2
            gridColumnas.Datos = listaColumnas.OrderBy(Function(c) c.Numero).ToList
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Loads the whole catalogue, then refreshes the grid if columns are already present. Like
    ''' CargarColumnas, it returns True whatever the outcome.
    ''' </summary>
    Private Async Function CargarInfoColumna() As Task(Of Boolean)
        Dim resultado As (ApiResponse, List(Of InfoColumnaMostrar)) = Await Task.Run(Function() BelneLio.ApiGeneral.GetExogenaInfoColumnas(0, 0))
        If resultado.Item1.Resultado = ApiEstado.OK Then
            listaInfoColumnas = resultado.Item2
            If listaColumnas IsNot Nothing Then
                gridColumnas.Datos = listaColumnas.OrderBy(Function(c) c.Numero).ToList
            End If
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function
    ''' <summary>
    ''' The popup returns a FormatoVersion, or Nothing on cancel; on cancel this returns False and
    ''' leaves the previous format and columns in place. On success the category is reset to "1".
    ''' </summary>
    Private Async Function SeleccionarFormatoYVersion() As Task(Of Boolean)
        Dim formatoVersion As FormatoVersion = PeldenixVentana.Mostrar(New frmPopUpExogenaVersionFormato, "Seleccione La version y el formato ", Me, 500, 850, False, False, 0, SizeToContent.Manual)
        If Not IsNothing(formatoVersion) Then
            FormatoActual = formatoVersion.Formato
            VersionActual = formatoVersion.Version
            ' Año is read as a date; Year extracts only the year number for the title.
            gridColumnas.Titulo = String.Format("Columnas del Formato {0} AÑO {1} | {2}", FormatoActual.CodigoFormato, Year(VersionActual.Año), FormatoActual.NombreFormato)
            PeldenixCargando.SetCargando(Me, "Cargando Columnas")
            Await CargarColumnas()
            PeldenixCargando.RemoveCargando(Me)
            txbCodigoColumna.Enfocar()
            txbCategoria.ValordelControl = "1"
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Async Sub, so callers cannot await it; the grid reload finishes after the caller has moved
    ''' on. It resets every editor field, sets the category to "1", rebuilds the Tipo list, then
    ''' reloads the columns.
    ''' </summary>
    Private Async Sub LimpiarFormulario()
        ColumnaActual = New ExogenaColumnas
        txbCodigoColumna.ValordelControl = Nothing
        txbCodigoColumna.SoloLectura = False
        txbNombre.ValordelControl = Nothing
        txbDescripcion.ValordelControl = Nothing

        txbTipo.ValordelControl = Nothing
        txbFormato.ValordelControl = Nothing
        txbEjemploFormato.ValordelControl = Nothing
        txbCategoria.ValordelControl = "1"
        AgregarInformacionAMostrarCombo()
        PeldenixCargando.SetCargando(Me, "Cargando Columnas")
        Await CargarColumnas()
        PeldenixCargando.RemoveCargando(Me)
        txbCodigoColumna.Enfocar()
    End Sub
    ''' <summary>
    ''' GetColumna runs before the loading indicator, so a conversion error stops the save before
    ''' any API call. On success the form is cleared and the grid reloaded; on error the editor
    ''' keeps its values. Always returns True.
    ''' </summary>
    Private Async Function GuardarColumna() As Task(Of Boolean)
        Dim columna = GetColumna()
        PeldenixCargando.SetCargando(Me, "Guardando Columna...")
        Dim resultado As (ApiResponse, ExogenaColumnas) = Await Task.Run(Function() BelneLio.ApiGeneral.GuardarExogenaColumna(columna))
        PeldenixCargando.RemoveCargando(Me)
        If resultado.Item1.Resultado = ApiEstado.OK Then
            LimpiarFormulario()
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Await GuardarColumna()
    End Sub

    ''' <summary>
    ''' Acts only when ColumnaActual.Secuencial is above zero and the user confirms; success clears
    ''' the form and reloads the grid.
    ''' </summary>
    Private Async Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)
        If ColumnaActual.Secuencial > 0 Then
            Dim mensajeDialogo As MessageBoxResult = PeldenixMensaje.Mostrar("Seguro que desea eliminar la columna seleccionado?", "Mensaje", MessageBoxButton.YesNo, MessageBoxImage.Information)
            If mensajeDialogo = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Eliminando Columna...")
                Dim Resultado = Await Task.Run(Function() BelneLio.ApiGeneral.EliminarExogenaColumna(ColumnaActual))
                PeldenixCargando.RemoveCargando(Me)
                If Resultado.Item1.Resultado = ApiEstado.OK Then
                    LimpiarFormulario()
                Else
                    PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' LimpiarFormulario runs even when the popup is cancelled, reloading the columns of the format
    ''' still in use.
    ''' </summary>
    Private Async Sub btnCambiar_Click(sender As Object, e As RoutedEventArgs)
        Await SeleccionarFormatoYVersion()
        LimpiarFormulario()
    End Sub

    ''' <summary>
    ''' First-load order: icons, grid columns, then the format popup, where a cancel closes the
    ''' control. After a choice the catalogue loads, the Tipo and format combos are filled, and
    ''' cargoForm is set. The catalogue arrives after the columns, so CargarInfoColumna re-assigns
    ''' the grid once the catalogue is present.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        Dim resultadoSeleccion As Boolean
        If Not Me.cargoForm Then
            CargarImagenesBotones()
            CrearGrillaColumnas()

            resultadoSeleccion = Await SeleccionarFormatoYVersion()
            If resultadoSeleccion = False Then
                PeldenixVentana.Cerrar(Nothing, Me)
            Else
                PeldenixCargando.SetCargando(Me, "Cargando Infor Columnas")
                Await CargarInfoColumna()
                PeldenixCargando.RemoveCargando(Me)
                Me.txbTipo.ControlDestinoFoco = btnGuardar
                AgregarInformacionAMostrarCombo()
                AgregarFormatosCombo()
                Me.cargoForm = True
            End If
        End If

    End Sub

End Class
