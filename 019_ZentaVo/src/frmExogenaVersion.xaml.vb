' A WPF form for keeping yearly format versions: it loads the versions from ApiGeneral into a grid
' and an import-year combo, and lets the user open one by selecting a grid row or typing a year
' that already exists. Saves and deletes go through ApiGeneral on a worker thread, and each
' success calls LimpiarFormulario, which resets the controls and reloads the list.
' VersionFormatoActual is the shared record: SetVersionFormato points it at a loaded item,
' GetVersionFormato copies the controls into it, and LimpiarFormulario replaces it with a new
' instance.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports BelneLio
Imports AlbeNor
Partial Public Class frmExogenaVersion

    ''' <summary>
    ''' Replaced on each successful load, and the same list is bound to both the grid and the
    ''' import-year combo.
    ''' </summary>
    Private listaVersiones As New List(Of ExogenaVersionFormato)
    ''' <summary>
    ''' Delete only proceeds while this record's Secuencial is greater than zero.
    ''' </summary>
    Private VersionFormatoActual As New ExogenaVersionFormato
    Private cargoForm As Boolean
    Private Sub CargarDatosInicio()
        ' Starts at 2000, the lowest year ValidarAño accepts.
        txbAño.ValordelControl = 2000
        txbAño.Enfocar()
    End Sub

    Private Sub CargarImagenesBotones()
        imgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        imgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' The year column is a date shown with the yyyy format, so a stored 2024-01-01 appears as
    ''' 2024.
    ''' </summary>
    Private Sub CrearGrillaVersiones()
        Dim Columnas As New ListaColumnaGrilla
        Columnas.Add(New ColumnaGrilla With {
                     .Dato = "Año",
                     .Titulo = "Año",
                     .TipoDato = TipoDatoGrilla.Fecha,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .Alineacion = HorizontalAlignment.Left,
                     .FormatoDato = "yyyy"
                     })

        Columnas.Add(New ColumnaGrilla With {
                    .Dato = "Descripcion",
                     .Titulo = "Descripción",
                     .TipoDato = TipoDatoGrilla.Texto,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .Alineacion = HorizontalAlignment.Left,
                     .AutoAncho = True
                     })

        gridVersionesFormato.Columnas = Columnas
    End Sub

    ''' <summary>
    ''' Writes into the current object rather than a copy, so when it came from the list the loaded
    ''' item itself is edited; year 2024 becomes 2024-01-01, and an empty year becomes
    ''' Date.MinValue.
    ''' </summary>
    Private Function GetVersionFormato() As ExogenaVersionFormato

        If Not IsNothing(txbAño.ValordelControl) Then

            VersionFormatoActual.Año = New Date(CInt(txbAño.ValordelControl), 1, 1)
        Else
            VersionFormatoActual.Año = Date.MinValue
        End If

        VersionFormatoActual.Descripcion = CStr(txbDescripcion.ValordelControl)

        Return VersionFormatoActual
    End Function

    ''' <summary>
    ''' Locks the year so an opened record keeps its year; only LimpiarFormulario unlocks it.
    ''' </summary>
    Private Sub SetVersionFormato(versionActual As ExogenaVersionFormato)
        VersionFormatoActual = versionActual
        txbAño.ValordelControl = VersionFormatoActual.Año.Year
        txbDescripcion.ValordelControl = VersionFormatoActual.Descripcion

        'inhabilita los datos ya cargados
        txbAño.SoloLectura = True
        txbDescripcion.Enfocar()

    End Sub

    Private Sub GridVersionesFormato_SeleccionaItem(sender As Object, e As EventArgs)
        Dim item = gridVersionesFormato.ItemSeleccionado
        VersionFormatoActual = CType(item, ExogenaVersionFormato)
        SetVersionFormato(VersionFormatoActual)
    End Sub
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub
    ''' <summary>
    ''' If the typed year is valid and matches a loaded version, the first match is opened. Typing
    ''' 2021 while a 2021 version is loaded switches the form to edit that record.
    ''' </summary>
    Private Sub TxbAño_SaleControl(sender As Object, e As EventArgs)
        If ValidarAño() Then
            Dim año = txbAño.ValordelControl
            If Not IsNothing(año) Then
                If listaVersiones.Count > 0 Then
                    Dim lista = listaVersiones.Where(Function(v) v.Año.Year = año).ToList
                    If lista.Count > 0 Then
                        VersionFormatoActual = lista.Item(0)
                        SetVersionFormato(VersionFormatoActual)
                    End If
                End If
            End If
        End If

    End Sub

    Private Function ValidarAño() As Boolean
        Dim año = txbAño.ValordelControl
        If Not IsNothing(año) Then
            ' Accepted range is 2000 to 2050 inclusive, and an empty year passes. An out-of-range
            ' year is reset to 2000 and returns False, so the caller skips the lookup.
            If año < 2000 Or año > 2050 Then
                AlbeNor.PeldenixMensaje.Mostrar("Lo sentimos, ha insertado un año no valido", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                txbAño.ValordelControl = 2000
                txbAño.Enfocar()
                Return False
            End If
        End If
        Return True
    End Function
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    Private Sub MuestroElementosExp()
        If chbImportDtos.IsChecked Then
            PanelImportDatos.Visibility = Visibility.Visible
        Else
            PanelImportDatos.Visibility = Visibility.Collapsed
        End If
    End Sub
    ''' <summary>
    ''' Enables the checkboxes as a chain: columns only when formats is checked, parameters only
    ''' when columns is checked. Unchecking a box also clears the boxes after it. Columns is settled
    ''' first so the parameters check reads its updated state.
    ''' </summary>
    Private Sub Condicion()
        Try


            If chbImportFormatos.IsChecked Then
                chbImportColumnas.IsEnabled = True
            Else
                chbImportColumnas.IsChecked = False
                chbImportColumnas.IsEnabled = False

            End If
            If chbImportColumnas.IsChecked Then
                chbImportParametros.IsEnabled = True
            Else
                chbImportParametros.IsChecked = False
                chbImportParametros.IsEnabled = False

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Async Sub, so callers continue before the reload finishes. The year is unlocked here so a
    ''' new record can be typed.
    ''' </summary>
    Private Async Sub LimpiarFormulario()
        VersionFormatoActual = New ExogenaVersionFormato
        txbAño.ValordelControl = Nothing
        txbDescripcion.ValordelControl = Nothing

        'check datos a importar
        chbImportDtos.IsChecked = False
        cbxAñoAImport.ValordelControl = Nothing
        chbImportFormatos.IsChecked = False
        chbImportColumnas.IsChecked = False

        'Habilita la edicion 
        txbAño.SoloLectura = False

        PeldenixCargando.SetCargando(Me, "Cargando Versiones")
        Await CargarVersionesFormato()
        PeldenixCargando.RemoveCargando(Me)
        txbAño.Enfocar()

    End Sub

    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)

        Await GuardarVersionFormato()

    End Sub

    ''' <summary>
    ''' When importing data is requested, a source year and the formats option are both required.
    ''' Otherwise it returns without saving. The result is True on every path.
    ''' </summary>
    Private Async Function GuardarVersionFormato() As Task(Of Boolean)
        Dim versionActual = GetVersionFormato()
        Dim importDtos = chbImportDtos.IsChecked
        Dim añoImport = cbxAñoAImport.ValordelControl
        Dim importFormatos = chbImportFormatos.IsChecked
        Dim importColumnas = chbImportColumnas.IsChecked
        Dim importParametros = chbImportParametros.IsChecked
        ' Collects the failures so that both checks run and both problems are shown before the
        ' early return.
        Dim existio = False
        If importDtos Then
            If IsNothing(añoImport) Then
                existio = True
                cbxAñoAImport.TieneErrorControl = True
            End If
            If Not importFormatos Then
                AlbeNor.PeldenixMensaje.Mostrar("Si desea Importar datos de un Año, debe elegir los Datos a Importar.", "Información")
                existio = True
            End If
        End If
        If existio Then Return True

        AlbeNor.PeldenixCargando.SetCargando(Me, "Guardando Datos...")
        ' Every control value is read above on the UI thread, because only the API call runs on
        ' the worker thread.
        Dim response = Await Task.Run(Function() ApiGeneral.GuardarExogenaVersionFormato(versionActual, importDtos, añoImport, importFormatos, importColumnas, importParametros))
        AlbeNor.PeldenixCargando.RemoveCargando(Me)
        ' On success the form is cleared and the list reloaded; on failure the API message is
        ' shown and the entered data stays.
        If response.Item1.Resultado = ApiEstado.OK Then
            LimpiarFormulario()
        Else
            AlbeNor.PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)
        ' When Secuencial is not positive the click does nothing and shows no message.
        If VersionFormatoActual.Secuencial > 0 Then
            Dim res = AlbeNor.PeldenixMensaje.Mostrar("Seguro que desea eliminar la version seleccionada?", "Mensaje", System.Windows.MessageBoxButton.YesNo, System.Windows.MessageBoxImage.Information)
            If res = Windows.MessageBoxResult.Yes Then
                AlbeNor.PeldenixCargando.SetCargando(Me, "Eliminando version...")
                Dim response = Await Task.Run(Function() ApiGeneral.EliminarExogenaVersionFormato(VersionFormatoActual))
                AlbeNor.PeldenixCargando.RemoveCargando(Me)
                If response.Item1.Resultado = ApiEstado.OK Then
                    LimpiarFormulario()
                Else
                    AlbeNor.PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' cargoForm limits setup to the first Loaded event, since WPF can raise Loaded again when the
    ''' control is re-added. The grid columns are created before the data arrives, and the default
    ''' year is set after the load.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesBotones()
            CrearGrillaVersiones()
            AlbeNor.PeldenixCargando.SetCargando(Me, "Cargando Versiones")
            Await CargarVersionesFormato()
            AlbeNor.PeldenixCargando.RemoveCargando(Me)
            CargarDatosInicio()
            txbDescripcion.ControlDestinoFoco = btnGuardar
            PanelImportDatos.Visibility = Visibility.Collapsed
            cargoForm = True
        End If
    End Sub

    Private Async Function CargarVersionesFormato() As Task(Of Boolean)
        ' On failure the previous list stays bound and an error is shown; the function returns
        ' True either way.
        Dim response = Await Task.Run(Function() ApiGeneral.GetExogenaVersionFormato(Date.MinValue))
        If response.Item1.Resultado = ApiEstado.OK Then
            listaVersiones = response.Item2
            gridVersionesFormato.Datos = listaVersiones

            ' The same loaded versions serve as the years that data can be imported from.
            cbxAñoAImport.ItemsSource = listaVersiones
        Else
            AlbeNor.PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

End Class
