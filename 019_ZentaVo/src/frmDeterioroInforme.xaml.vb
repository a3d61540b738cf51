' Shows a deterioration report by configuration and posts portfolio deterioration to accounting.
' On load it fills the office and deterioration-configuration lists and defaults every date input
' to the working date. Three radio buttons choose how the query date is built, and
' GetFechaConsulta turns that choice into the single date that both the query and the posting use.
' Consultar fetches rows into the grid. Contabilizar first requires office, configuration and
' voucher type. Each remote call runs on a background task between SetCargando and RemoveCargando.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports AlbeNor
Imports ElreNor
Imports BelneLio
Imports VelraRo

Public Class frmDeterioroInforme
    ''' <summary>
    ''' Guards the one-time setup in Loaded, which can fire more than once; the office and
    ''' configuration lists still reload on every Loaded.
    ''' </summary>
    Dim Cargoform As Boolean = False
    ''' <summary>
    ''' Handed to PeldenixVentana.Cerrar on exit; Loaded falls back to this control when nothing was
    ''' assigned from outside.
    ''' </summary>
    Public FormularioPadre As UserControl

    Private Sub CargarImagenesBotones()
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        imgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        imgBtnContabilizar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Documentos_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each of the three date-mode handlers unchecks the other two radio buttons, shows only the
    ''' input GetFechaConsulta will read for that mode, and moves focus to it.
    ''' </summary>
    Private Sub ChbCualquierFecha_Checked(sender As Object, e As RoutedEventArgs)
        rbnSaldoActual.IsChecked = False
        rbnAunCorte.IsChecked = False
        cbxMesCorte.Visibility = Visibility.Collapsed
        txbFecha.Visibility = Visibility.Visible
        txbFecha.Enfocar()
    End Sub

    Private Sub ChbAunCorte_Checked(sender As Object, e As RoutedEventArgs)
        rbnSaldoActual.IsChecked = False
        rbnCualquierFecha.IsChecked = False
        cbxMesCorte.Visibility = Visibility.Visible
        ' Drops an error mark left from an earlier attempt now that the month box is shown again.
        cbxMesCorte.TieneErrorControl = False
        txbFecha.Visibility = Visibility.Collapsed
        cbxMesCorte.Enfocar()
    End Sub

    Private Sub ChbSaldoActual_Checked(sender As Object, e As RoutedEventArgs)
        rbnCualquierFecha.IsChecked = False
        rbnAunCorte.IsChecked = False
        cbxMesCorte.Visibility = Visibility.Collapsed
        ' The date box is hidden in this mode, so an error mark on it would otherwise linger
        ' unseen.
        txbFecha.TieneErrorControl = False
        txbFecha.Visibility = Visibility.Collapsed
        txbOficina.Enfocar()
    End Sub

    Private Sub txbTipo_PresionaTecla(sender As Object, e As KeyEventArgs)
        ' Enter on the voucher type jumps focus to Consultar.
        If e.Key = Key.Enter Then Helpers.EnfocarControlAsync(btnConsultar)
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, FormularioPadre)
    End Sub

    ''' <summary>
    ''' Checks the modes in order: current balance gives the working date, and any-date gives the
    ''' typed date. Otherwise it gives the last day of the chosen month in the working date's year.
    ''' For month 4 that is day 30, and month 2 yields 28 or 29 through DaysInMonth.
    ''' </summary>
    Private Function GetFechaConsulta() As Date
        If rbnSaldoActual.IsChecked Then
            Return Parametros.FechaTrabajo
        ElseIf rbnCualquierFecha.IsChecked Then
            Return txbFecha.ValordelControl
        End If
        Return New Date(Parametros.FechaTrabajo.Year, cbxMesCorte.ValordelControl, Date.DaysInMonth(Parametros.FechaTrabajo.Year, cbxMesCorte.ValordelControl))
    End Function

    ''' <summary>
    ''' Checks all three fields instead of stopping at the first gap, so every missing one is
    ''' flagged at once. Only Contabilizar calls it.
    ''' </summary>
    Private Function ValidarDatos() As Boolean
        Dim Resultado As Boolean = True
        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            txbOficina.TieneErrorControl = True
            Resultado = False
        End If
        If String.IsNullOrWhiteSpace(txbDeterioroConfig.ValordelControl) Then
            txbDeterioroConfig.TieneErrorControl = True
            Resultado = False
        End If
        If IsNothing(txbTipo.ItemSeleccionado) Then
            txbTipo.TieneErrorControl = True
            Resultado = False
        End If

        Return Resultado
    End Function

#Region "Botones"

    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim NumOficina As Integer = 0
            Dim NumDeterioroCuenta As Integer = 0
            ' TryParse leaves 0 when the text is blank or not numeric, so such values reach the
            ' API as 0.
            Integer.TryParse(txbOficina.ValordelControl, NumOficina)
            Integer.TryParse(txbDeterioroConfig.ValordelControl, NumDeterioroCuenta)
            Dim FechaConsulta As Date = GetFechaConsulta()

            PeldenixCargando.SetCargando(Me, "Cargando Deterioro por Configuracion")
            ' Item1 carries the API status and detail text, and Item2 carries the report rows
            ' bound to the grid.
            Dim Resultado = Await Task.Run(Function() ApiContabilidad.GetReporteDeterioroPorConfiguracion(NumOficina, NumDeterioroCuenta, FechaConsulta))
            PeldenixCargando.RemoveCargando(Me)

            If Resultado.Item1.Resultado = ApiEstado.OK Then
                gridDeterioroRango.Datos = Resultado.Item2
            Else
                PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto, "Error Consultando", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Catch exc As Exception
            ' An exception skips the RemoveCargando above, so the indicator is cleared here too.
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar(exc.Message, "Error Consultando", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        txbOficina.Enfocar()
    End Sub

    Private Async Sub BtnContabilizar_Click(sender As Object, e As RoutedEventArgs)
        If ValidarDatos() = False Then
            PeldenixMensaje.Mostrar("Faltan Datos por Ingresar", "Error Contabilizando", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        Dim TipoComprobante As String = txbTipo.ValorTipoComprobante
        Dim NumeroComprobante As Integer = txbTipo.ValorNumeroComprobante
        Dim NumOficina As Integer = txbOficina.ValordelControl
        Dim Usuario As String = Parametros.UsuarioIngreso.Login
        ' Always True here and passed straight through to the posting call.
        Dim ConsiderarCorreciones = True
        ' Same date rule as the query, so posting matches what the current mode would report.
        Dim FechaConsulta As Date = GetFechaConsulta()

        PeldenixCargando.SetCargando(Me, "Contabilizando Deterioro de Cartera")
        Dim Resultado = Await Task.Run(Function() ApiContabilidad.ContabilizarDeterioroCartera(FechaConsulta, TipoComprobante, NumeroComprobante, NumOficina, Usuario, ConsiderarCorreciones))
        PeldenixCargando.RemoveCargando(Me)

        If Resultado.Item1.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Deterioro de Cartera Contabilizado Correctamente.", "", MessageBoxButton.OK, MessageBoxImage.Information)
        Else
            PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto, "Error Contabilizando", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub
#End Region

#Region "CargarDatos"
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        Try
            If Cargoform = False Then
                FormularioPadre = If(IsNothing(FormularioPadre), Me, FormularioPadre)

                CargarImagenesBotones()

                cbxMesCorte.ItemsSource = Parametros.ListaMeses
                ' Checking this runs ChbSaldoActual_Checked, which hides the month and date
                ' inputs.
                rbnSaldoActual.IsChecked = True

                cbxMesCorte.SelectedItem = Nothing
                ' Both inputs are preset to the working date so they already hold a value when the
                ' user switches modes.
                cbxMesCorte.ValordelControl = Parametros.FechaTrabajo.Month
                txbFecha.ValordelControl = Parametros.FechaTrabajo
                Cargoform = True
            End If

            ' The office list loads first, then the configurations. An exception in either is
            ' caught below without a message, and focus still returns to the office box.
            Await CargarOficinas()
            Await CargarConfiguracionDeterioro()
        Catch exc As Exception

        End Try
        txbOficina.Enfocar()
    End Sub

    Private Async Function CargarOficinas() As Task
        Dim resultado = Await Task.Run(Function() ApiGeneral.GetOficinas(0, Nothing, 0L, Nothing))
        If resultado.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = resultado.Item2
            ' Preselects the office the user logged in with.
            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error Cargando Oficinas")
        End If
    End Function

    Private Async Function CargarConfiguracionDeterioro() As Task
        Dim resultado = Await Task.Run(Function() ApiContabilidad.GetConfiguracionDeterioro())
        If resultado.Item1.Resultado = ApiEstado.OK Then
            txbDeterioroConfig.ListaDatos = resultado.Item2
            ' Auto-selects only when exactly one configuration exists; with none or several the
            ' user must pick.
            If Not IsNothing(resultado.Item2) AndAlso resultado.Item2.Count = 1 Then txbDeterioroConfig.ValordelControl = resultado.Item2(0).CodConfig
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error Cargando Cuentas Contables", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function
#End Region

End Class
