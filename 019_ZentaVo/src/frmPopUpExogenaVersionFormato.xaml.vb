' Pop-up control that lets the user pick a version and then one of that version's formats. On its
' first load it defines the columns of both grids and fills the version grid. Focusing a version
' fetches that version's formats into the second grid, and the accept button is enabled only when
' that list is non-empty. Pressing accept, or selecting a format, hands both selections to
' Selecionado, which closes the pop-up. FormatoActual and VersionActual hold the latest lists, and
' CargoForm stops later Loaded events from repeating the setup.
Imports BelneLio
Imports VelraRo
Imports AlbeNor

''' <summary>
''' Pop-up that returns the chosen version and format as a FormatoVersion through
''' PeldenixVentana.Cerrar.
''' </summary>
Public Class frmPopUpExogenaVersionFormato

    ''' <summary>
    ''' Replaced on every CargarFormato call: the returned list on success, or a new empty list on
    ''' failure.
    ''' </summary>
    Dim FormatoActual As New List(Of ExogenaFormatoPorVersionConsulta)
    Dim VersionActual As New List(Of ExogenaVersionFormato)
    ''' <summary>
    ''' Set only after the first load completes, so later Loaded events skip rebuilding the columns
    ''' and reloading the versions.
    ''' </summary>
    Dim CargoForm As Boolean

    Private Sub CrearGrillaColumnasVersion()
        Dim Columnas As New ListaColumnaGrilla

        ' The year column is typed as a date with format "yyyy", so only the year part of the
        ' value is shown.
        Columnas.Add(New ColumnaGrilla With {.Dato = "Año", .Titulo = "Año", .TipoDato = TipoDatoGrilla.Fecha, .FormatoDato = "yyyy", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripcion", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        GridVersion.Columnas = Columnas

    End Sub
    Private Sub CrearGrillaColumnasFormato()
        Dim Columnas As New ListaColumnaGrilla

        Columnas.Add(New ColumnaGrilla With {.Dato = "CodigoFormato", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        Columnas.Add(New ColumnaGrilla With {.Dato = "NombreFormato", .Titulo = "Nombre Formato", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = "SecVersion", .Titulo = "Version", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .TipoDato = TipoDatoGrilla.Texto})
        Columnas.Add(New ColumnaGrilla With {.Dato = "DesVersion", .Titulo = "Descripcion Version", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        GridFormatos.Columnas = Columnas

    End Sub

    ''' <summary>
    ''' Closes only when both grids have a selection; otherwise nothing happens and the pop-up stays
    ''' open. The casts assume the grid items are of these types, and any exception is swallowed
    ''' without closing.
    ''' </summary>
    Private Sub Selecionado()
        Dim DatoVersion = GridVersion.ItemSeleccionado
        Dim DatoFormato = GridFormatos.ItemSeleccionado
        Try
            If Not IsNothing(DatoVersion) Then
                If Not IsNothing(DatoFormato) Then
                    Dim RetonarObjeto As New FormatoVersion With {.Formato = CType(DatoFormato, ExogenaFormatoPorVersionConsulta), .Version = CType(DatoVersion, ExogenaVersionFormato)}

                    PeldenixVentana.Cerrar(RetonarObjeto, Me)
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If CargoForm Then
            Exit Sub
        End If
        ' Columns are defined before CargarVersion binds the data to the grid.
        CrearGrillaColumnasVersion()
        CrearGrillaColumnasFormato()

        Await CargarVersion()

        CargoForm = True
    End Sub

    ''' <summary>
    ''' Always returns True, whatever the outcome; a failure is reported only through the error
    ''' message box.
    ''' </summary>
    Public Async Function CargarVersion() As Task(Of Boolean)

        ' The API call runs on a background task so the UI stays responsive. Item1 of the result
        ' carries the status and detail text, and Item2 carries the list.
        Dim ResultadoLlamada = Await Task.Run(Function() ApiGeneral.GetExogenaVersionFormato(Date.MinValue))

        If ResultadoLlamada.Item1.Resultado = ApiEstado.OK Then
            VersionActual = ResultadoLlamada.Item2
            GridVersion.Datos = VersionActual
        Else
            ' On failure the grid is cleared instead of keeping the previous versions.
            GridVersion.Datos = Nothing
            PeldenixMensaje.Mostrar(ResultadoLlamada.Item1.DetalleTexto, "Error Consultando", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Public Async Function CargarFormato(Version As Integer) As Task(Of List(Of ExogenaFormatoPorVersionConsulta))

        PeldenixCargando.SetCargando(Me, "Cargando...")
        Dim ResultadoLlamada = Await Task.Run(Function() ApiGeneral.GetExogenaFormatoPorVersion(Version))

        ' The loading indicator is removed before the result is checked, so both branches run
        ' without it.
        PeldenixCargando.RemoveCargando(Me)
        ' On a failed call the error is shown and FormatoActual is emptied, so no formats are
        ' returned or shown.
        If ResultadoLlamada.Item1.Resultado = ApiEstado.OK Then
            FormatoActual = ResultadoLlamada.Item2
        Else
            FormatoActual = New List(Of ExogenaFormatoPorVersionConsulta)
            PeldenixMensaje.Mostrar(ResultadoLlamada.Item1.DetalleTexto, "Error Consultando", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return FormatoActual
    End Function
    Private Async Sub GridVersion_EnfocaItem(sender As Object, e As EventArgs)

        If Not IsNothing(GridVersion.ItemSeleccionado) Then

            Dim itemSeleccionado = CType(GridVersion.ItemSeleccionado, ExogenaVersionFormato)

            ' The version's Secuencial is the number passed to the format query.
            Dim Datos = Await CargarFormato(itemSeleccionado.Secuencial)

            ' A failed call also lands in the else branch, because CargarFormato returns an empty
            ' list. For example, a version whose query fails clears the format grid and disables
            ' accept.
            If Datos.Count > 0 Then
                btnAceptar.IsEnabled = True
                GridFormatos.Datos = Datos
            Else
                GridFormatos.Datos = Nothing
                btnAceptar.IsEnabled = False
            End If
        End If

    End Sub
    Private Sub btnAceptar_Click(sender As Object, e As RoutedEventArgs)
        Selecionado()
    End Sub
    ''' <summary>
    ''' Selecting a format closes the pop-up immediately through the same path as the accept button.
    ''' </summary>
    Private Sub GridFormatos_SeleccionaItem(sender As Object, e As EventArgs)
        Selecionado()
    End Sub
End Class
