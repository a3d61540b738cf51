' Lets the user pick a format and version in a popup, loads that format's column definitions and
' configuration from ApiGeneral, derives the grid columns from both, and fetches the final data
' table into the grid on request. The form-level fields carry state between the steps. The popup
' sets FormatoActual and VersionActual. CargoElementos then fills listaColumnas and
' listaConfiguracion before CargarColumnasDinamicas combines them, so that order must be kept. The
' Generar button sends all four pieces of state back to the API.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports BelneLio
Imports AlbeNor
Public Class frmExogenaDatosFinales

    Dim FormatoActual As ExogenaFormatoPorVersionConsulta
    Dim VersionActual As ExogenaVersionFormato

    Dim listaConfiguracion As List(Of ExogenaConfiguracionConsulta)
    Dim listaColumnas As List(Of ExogenaColumnas)
    Dim listaColumnasDinamicas As List(Of ListaNombreColumnas)
    ''' <summary>
    ''' Guards the Loaded handler, because WPF can raise Loaded more than once for the same control.
    ''' Set only after a successful first load.
    ''' </summary>
    Dim cargoForm As Boolean
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm = False Then
            CargarImagenesBotones()
            ' If the popup is cancelled on first load, the form closes itself instead of showing
            ' an empty grid.
            Dim cargoFormatoVersion As Boolean = SeleccionarFormatoyVersion()
            If cargoFormatoVersion = False Then
                PeldenixVentana.Cerrar(Nothing, Me)
                Return
            End If
            CargoElementos()
            cargoForm = True
        End If
    End Sub

    Private Sub CargarImagenesBotones()
        imgBtnGenerar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/barita_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        imgBtnCambiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Transferir_32x32.png", UriKind.Relative))
    End Sub


    ''' <summary>
    ''' Rebuilds the grid's whole column set from the server-derived list. Alinear "right" gives
    ''' right alignment, and every other value, including Nothing or unknown text, stays Left.
    ''' </summary>
    Private Sub CrearColumnasDinamicas(lista As List(Of ListaNombreColumnas))
        Dim listaColumnas As New ListaColumnaGrilla
        For Each columna In lista
            Dim alinear As HorizontalAlignment = HorizontalAlignment.Left
            If columna.Alinear = "left" Then
                alinear = HorizontalAlignment.Left
            ElseIf columna.Alinear = "right" Then
                alinear = HorizontalAlignment.Right
            End If
            listaColumnas.Add(New ColumnaGrilla With {.Dato = columna.Name, .Titulo = columna.Nombre, .Visible = columna.Visible, .Alineacion = alinear, .FormatoDato = columna.Formato, .AutoAncho = True})
        Next
        gridDatosFinales.Columnas = listaColumnas
    End Sub


    Private Function SeleccionarFormatoyVersion() As Boolean
        ' The popup yields a FormatoVersion, or Nothing when the user dismisses it. Fields change
        ' only when a selection comes back.
        Dim formatoVersion As FormatoVersion = PeldenixVentana.Mostrar(New frmPopUpExogenaVersionFormato, "Seleccione La version y el formato ", Me, 500, 850, False, False, 0, SizeToContent.Manual)
        If IsNothing(formatoVersion) = False Then
            FormatoActual = formatoVersion.Formato
            VersionActual = (formatoVersion.Version)
        Else
            Return False
        End If
        Return True
    End Function

    Private Sub btnCambiar_Click(sender As Object, e As RoutedEventArgs)
        ' On cancel the current format, version and rows stay as they are.
        If SeleccionarFormatoyVersion() = False Then Exit Sub
        ' Clears rows from the previous format so they are not shown under the new format's
        ' columns.
        gridDatosFinales.Datos = Nothing
        CargoElementos()
    End Sub


    ''' <summary>
    ''' Async Sub, so Loaded and btnCambiar_Click return before loading ends. The three awaits run
    ''' strictly in order under a single loading overlay, whose text changes at each step.
    ''' </summary>
    Private Async Sub CargoElementos()
        ' Builds the grid title from the current format code, the year part of VersionActual.Año,
        ' and the format name.
        gridDatosFinales.Titulo = $"Datos finales Formato {FormatoActual.CodigoFormato} AÑO {Year(VersionActual.Año)} | {FormatoActual.NombreFormato}"
        PeldenixCargando.SetCargando(Me, "Cargando Columnas")
        Await CargarColumnas()
        PeldenixCargando.SetText("Cargando Configuracion", Me)
        Await CargarConfiguracionFormato()
        PeldenixCargando.SetText("Cargando Columnas Dinamicas", Me)
        Await CargarColumnasDinamicas()
        PeldenixCargando.RemoveCargando(Me)
        ' Checked after the overlay is removed, so the message is not hidden behind it.
        If IsNothing(listaConfiguracion) OrElse listaConfiguracion.Count <= 0 Then
            PeldenixMensaje.Mostrar("No existen parametrizacion configuradas", "ERROR")
            Exit Sub
        End If
    End Sub


    Private Async Function CargarColumnas() As Task(Of Boolean)
        ' Task.Run keeps the blocking API call off the UI thread. After Await, execution resumes
        ' on the UI context, where the field can be set. On failure the field keeps its earlier
        ' value. Both paths return True.
        Dim respuesta As (ApiResponse, List(Of ExogenaColumnas)) = Await Task.Run(Function() ApiGeneral.GetExogenaColumnas(FormatoActual.Secuencial, 0))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            listaColumnas = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function
    Private Async Function CargarColumnasDinamicas() As Task(Of Boolean)
        ' Needs both lists non-empty. If either is empty, the grid columns are not rebuilt and
        ' listaColumnasDinamicas keeps its earlier value.
        If listaColumnas IsNot Nothing AndAlso listaConfiguracion IsNot Nothing AndAlso listaColumnas.Count > 0 AndAlso listaConfiguracion.Count > 0 Then
            ' The combined column list depends on FormatoActual.InformaCuantiasMenores as well as
            ' on the columns and configuration.
            Dim respuesta As (ApiResponse, List(Of ListaNombreColumnas)) = Await Task.Run(Function() ApiGeneral.GetColumnasSegunExogenaColumnas(listaColumnas, True, listaConfiguracion, FormatoActual.InformaCuantiasMenores))
            If respuesta.Item1.Resultado = ApiEstado.OK Then
                listaColumnasDinamicas = respuesta.Item2
                CrearColumnasDinamicas(listaColumnasDinamicas)
            Else
                PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Hand)
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Called between CargarColumnas and CargarColumnasDinamicas, because the latter reads
    ''' listaConfiguracion.
    ''' </summary>
    Public Async Function CargarConfiguracionFormato() As Task(Of Boolean)
        Dim respuesta As (ApiResponse, List(Of ExogenaConfiguracionConsulta)) = Await Task.Run(Function() ApiGeneral.GetExogenaConfiguracionPorFormato(FormatoActual.Secuencial))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            listaConfiguracion = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error cargando configuraciones", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function


    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub BtnGenerar_Click(sender As Object, e As RoutedEventArgs)
        ' The overlay surrounds the whole fetch and is removed whether or not the call succeeded,
        ' since CargarInformacionFinal does not throw on an API error.
        PeldenixCargando.SetCargando(Me, "Cargando Datos Finales")
        Await CargarInformacionFinal()
        PeldenixCargando.RemoveCargando(Me)
    End Sub

    Public Async Function CargarInformacionFinal() As Task(Of Boolean)
        ' Sends the current format plus the configuration, columns and dynamic columns loaded by
        ' CargoElementos. A successful DataTable replaces the grid's rows.
        Dim respuesta As (ApiResponse, DataTable) = Await Task.Run(Function() ApiGeneral.GetExogenaInformacionFinal(FormatoActual, listaConfiguracion, listaColumnas, listaColumnasDinamicas))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            gridDatosFinales.Datos = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error generandoInformacion", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function
End Class
