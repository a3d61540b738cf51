' A WPF user control for exogenous-format information. On its first load it asks for a format and
' version in a popup, then runs three background API loads in a fixed order: the column list, the
' format's configuration, and grid columns built from both. The generate button sends the current
' format, configuration and columns to the API and shows the returned rows in the grid. Changing
' the format repeats the selection and reload. Selecting a row opens the account auxiliary view
' for that row's third party and account.
Imports ElreNor
Imports AlbeNor
Imports VelraRo
Imports System.Windows
Imports BelneLio

Public Class frmExogenaProcesaInformacion
    Private FormatoActual As ExogenaFormatoPorVersionConsulta
    Private VersionActual As ExogenaVersionFormato
    Private listaConfiguracion As List(Of ExogenaConfiguracionConsulta)
    Private listaColumnas As List(Of ExogenaColumnas)
    ''' <summary>
    ''' This flag makes later Loaded events do nothing once the form has loaded. It is set only
    ''' after a selection succeeds.
    ''' </summary>
    Private cargoForm As Boolean

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm = True Then Exit Sub
        CargarImagenesBotones()
        Dim result As Boolean = SeleccionarFormatoyVersion()
        If result = False Then
            ' Without a chosen format nothing can be loaded, so cancelling the popup closes the
            ' view.
            PeldenixVentana.Cerrar(Nothing, Me)
            Exit Sub
        Else
            CargoElementos()
        End If

        cargoForm = True
    End Sub
    Private Sub CargarImagenesBotones()
        imgBtnGenerar.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/barita_32x32.png", UriKind.Relative))
        imgBtnResumen.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/cajaHerramientas_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        imgBtnCambiar.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Transferir_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearColumnasDinamicas(lista As List(Of ListaNombreColumnas))
        ' This local shadows the listaColumnas field of the same name, so the field is never
        ' touched here.
        Dim listaColumnas As New AlbeNor.ListaColumnaGrilla
        For Each col As ListaNombreColumnas In lista
            ' Only the exact lowercase "right" gives right alignment. "Right", an empty value or
            ' any other text keeps Left.
            Dim alinear As HorizontalAlignment = HorizontalAlignment.Left
            If col.Alinear = "left" Then
                alinear = HorizontalAlignment.Left
            ElseIf col.Alinear = "right" Then
                alinear = HorizontalAlignment.Right
            End If
            listaColumnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = col.Name, .Titulo = col.Nombre, .Visible = col.Visible, .Alineacion = alinear, .FormatoDato = col.Formato, .AutoAncho = True})
        Next
        gridInformacion.Columnas = listaColumnas
    End Sub

    Private Function SeleccionarFormatoyVersion() As Boolean
        ' A Nothing result counts as a cancellation. The current format and version then stay
        ' unchanged.
        Dim formatoVersion As FormatoVersion = AlbeNor.PeldenixVentana.Mostrar(New frmPopUpExogenaVersionFormato(), "Seleccione La version y el formato ", Me, 500, 850)
        If Not IsNothing(formatoVersion) Then
            FormatoActual = formatoVersion.Formato
            VersionActual = formatoVersion.Version
        Else
            Return False
        End If
        Return True
    End Function

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub BtnResumen_Click(sender As Object, e As RoutedEventArgs)
        Dim frm As New frmExogenaResumenInformacion With {.FormatoActual = FormatoActual}
        AlbeNor.PeldenixVentana.Mostrar(frm, "Resumen Informacion", Me, 550, 980)

    End Sub

    Private Sub btnCambiar_Click(sender As Object, e As RoutedEventArgs)
        ' On cancellation the grid and the loaded lists keep the previous format's data. Otherwise
        ' the grid is cleared so old rows don't appear under the new title and columns.
        If SeleccionarFormatoyVersion() = False Then Exit Sub
        gridInformacion.Datos = Nothing
        CargoElementos()
    End Sub

    Private Sub gridInformacion_SeleccionaItem(sender As Object, e As EventArgs)
        Dim dataRow = DirectCast(gridInformacion.ItemSeleccionado, DataRowView)
        Dim fechaInicial As Date
        Dim fechaFinal As Date
        Dim cuenta As String = ""
        Dim tercero As Integer
        Try
            If (Not IsNothing(dataRow)) Then
                ' The range runs from January 1 of the working date's year to the working date.
                ' Converting through the short date string drops the time part.
                fechaInicial = New Date(Parametros.FechaTrabajo.Year, 1, 1)
                fechaFinal = CDate(Parametros.FechaTrabajo.ToShortDateString)
                ' The third party is read from the row's first column, and the account from the
                ' column named "Cuenta".
                tercero = CInt(dataRow.Row.ItemArray.First)
                Dim pCuenta = dataRow.Row.Table.Columns.IndexOf("Cuenta")
                cuenta = CStr(dataRow.Row.ItemArray.GetValue(pCuenta))
            End If
            ' This line also runs when no row is selected. Then cuenta is "" and CLng throws. The
            ' catch shows a message only when a row exists, so an empty selection does nothing
            ' visible.
            frmMovimientoAuxiliarOpciones.AbrirAuxiliaresCuenta(Me, CLng(cuenta), fechaInicial, fechaFinal, 0, tercero)
        Catch ex As Exception
            If Not IsNothing(dataRow) Then
                PeldenixMensaje.Mostrar(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End Try

    End Sub

    Private Async Function CargarColumnasDinamicas() As Task(Of Boolean)
        ' Both lists must be filled by CargarColumnas and CargarConfiguracionFormato first. If
        ' either load failed, the list is Nothing and no columns are built.
        If listaColumnas IsNot Nothing AndAlso listaConfiguracion IsNot Nothing AndAlso listaColumnas.Count > 0 AndAlso listaConfiguracion.Count > 0 Then
            Dim respuestaColumnas = Await Task.Run(Function() BelneLio.ApiGeneral.GetColumnasSegunExogenaColumnas(listaColumnas, False, listaConfiguracion))
            If respuestaColumnas.Item1.Resultado = ApiEstado.OK Then
                ' This local shadows the listaColumnas field again. The API's column names only
                ' feed the grid and do not replace the field.
                Dim listaColumnas As List(Of ListaNombreColumnas) = respuestaColumnas.Item2
                CrearColumnasDinamicas(listaColumnas)
            Else
                PeldenixMensaje.Mostrar(respuestaColumnas.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
        Return True
    End Function
    Public Async Function CargarConfiguracionFormato() As Task(Of Boolean)
        ' On failure listaConfiguracion is not reset. After a format change it can still hold the
        ' previous format's configuration.
        Dim result = Await Task.Run(Function() BelneLio.ApiGeneral.GetExogenaConfiguracionPorFormato(FormatoActual.Secuencial))
        If result.Item1.Resultado = ApiEstado.OK Then
            listaConfiguracion = result.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(result.Item1.DetalleTexto(), "Error cargando configuraciones", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        ' True is returned whether the load succeeded or not. Callers learn the outcome only
        ' through the field's contents.
        Return True
    End Function
    Public Async Function CargarInformacion() As Task(Of Boolean)
        ' This uses whatever the loaders left in the fields. If a load failed, a list may be
        ' Nothing or may belong to an earlier format.
        Dim result = Await Task.Run(Function() BelneLio.ApiGeneral.GetExogenaProcesaInformacion(FormatoActual, listaConfiguracion, listaColumnas))
        If result.Item1.Resultado = ApiEstado.OK Then
            gridInformacion.Datos = result.Item2
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto(), "Error generando Informacion", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function
    Private Async Sub BtnGenerar_Click(sender As Object, e As RoutedEventArgs)
        ' The loading overlay covers the form during the awaited call and is removed whether or
        ' not an error message was shown.
        PeldenixCargando.SetCargando(Me, "Cargando Informacion")
        Await CargarInformacion()

        PeldenixCargando.RemoveCargando(Me)
    End Sub

    ''' <summary>
    ''' Async Sub: Loaded and btnCambiar_Click do not wait for it. In UserControl_Loaded, cargoForm
    ''' is set before these loads finish.
    ''' </summary>
    Private Async Sub CargoElementos()
        ' Año goes through Year, so only its year appears in the title.
        gridInformacion.Titulo = String.Format("Resultado de informacion Formato {0}  AÑO {1}  | {2}", FormatoActual.CodigoFormato, Year(VersionActual.Año), FormatoActual.NombreFormato)
        PeldenixCargando.SetCargando(Me, "Cargando Columnas")
        ' The order matters. CargarColumnasDinamicas needs both lists that the two earlier steps
        ' fill.
        Await CargarColumnas()
        PeldenixCargando.SetText("Cargando Configuracion", Me)
        Await CargarConfiguracionFormato()
        PeldenixCargando.SetText("Cargando Columnas Dinamicas", Me)
        Await CargarColumnasDinamicas()
        PeldenixCargando.RemoveCargando(Me)
        ' The missing-configuration warning comes after all steps have run and after the overlay
        ' has been removed.
        If listaConfiguracion Is Nothing OrElse listaConfiguracion.Count <= 0 Then
            PeldenixMensaje.Mostrar("No existen parametrizacion configuradas", "ERROR")
            Exit Sub
        End If
    End Sub

    Private Async Function CargarColumnas() As Task(Of Boolean)
        Dim result = Await Task.Run(Function() BelneLio.ApiGeneral.GetExogenaColumnas(FormatoActual.Secuencial))

        ' As with the configuration load, a failure leaves the earlier listaColumnas in place.
        If result.Item1.Resultado = ApiEstado.OK Then
            listaColumnas = result.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(result.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
End Class
