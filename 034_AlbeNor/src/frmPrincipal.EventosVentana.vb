' Code-behind for the main shell control. It handles window chrome (dragging, minimise, maximise
' and close), zoom scaling, the header showing the logged-in session, keyboard shortcuts, and
' closing of docked forms. A Win32 message hook caps the maximised size of the borderless window
' to the monitor work area. A region of paged release notes is driven by three delegates set from
' outside, plus private state fields; `ResetNotasVersion` returns those fields to their starting
' values, and `MostrarPaginaNotasVersion` advances them one page at a time.
Imports VelraRo.RegistroWindows
Imports MaterialDesignThemes.Wpf
Imports System.Windows.Controls.Primitives
Imports VelraRo
Imports DevExpress.Xpf.Grid
Imports System.Windows.Input
Imports System.Windows.Threading
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Windows.Interop
Imports System.Runtime.InteropServices

Partial Public Class frmPrincipal
    Inherits UserControl

    ''' <summary>
    ''' Assigns a fresh empty list to each shared cache on the API modules and to the permission
    ''' list, so nothing loaded for the previous session stays visible through these properties.
    ''' </summary>
    Private Sub LimpiarListasLocales()
        BelneLio.ApiGeneral.ListaTerceros = New List(Of BelneLio.Cliente)
        BelneLio.ApiGeneral.ListaTercerosEstab = New List(Of BelneLio.ClientesEstabConsulta)
        ElreNor.ApiContabilidad.ListaCuentas = New List(Of ElreNor.PlanDeCuentas)
        BelneLio.ApiGeneral.ListaTablas = New List(Of BelneLio.Tablas)
        BelneLio.ApiGeneral.ListaCatalogo = New List(Of BelneLio.Catalogo)
        ElreNor.ApiContabilidad.ListaCentrosCosto = New List(Of ElreNor.CentroCosto)
        BelneLio.ApiGeneral.ListaPaises = New List(Of BelneLio.Pais)
        BelneLio.ApiGeneral.ListaDepartamentos = New List(Of BelneLio.Departamentos)
        BelneLio.ApiGeneral.ListaMunicipios = New List(Of BelneLio.Municipios)
        ZalvaBex.ApiFacturacion.ListaVendedores = New List(Of ZalvaBex.Vendedor)
        ZalvaBex.ApiFacturacion.ListaBodegas = New List(Of ZalvaBex.Bodegas)
        ZalvaBex.ApiFacturacion.ListaFormasPago = New List(Of ZalvaBex.FormaPago)
        ZalvaBex.ApiFacturacion.ListaPresentaciones = New List(Of ZalvaBex.Presentacion)
        ZalvaBex.ApiFacturacion.ListaPerfilImpuesto = New List(Of ZalvaBex.PerfilImpuesto)
        ZalvaBex.ApiFacturacion.ListaPerfilImpuestoConfiguracion = New List(Of ZalvaBex.PerfilImpuestoConfiguracion)
        ZalvaBex.ApiFacturacion.ListaSeriales = New List(Of ZalvaBex.Seriales)
        ZalvaBex.ApiFacturacion.ListaExistenciaBodega = New List(Of ZalvaBex.ProductoBodega)
        ZalvaBex.ApiFacturacion.ListaListaPrecios = New List(Of ZalvaBex.ListaPrecios)
        ZalvaBex.ApiFacturacion.ListaCargosDeducciones = New List(Of ZalvaBex.CargoDeduccionesConcepto)
        ZalvaBex.ApiFacturacion.ListaIvaTipos = New List(Of ZalvaBex.IvaTipo)
        ZalvaBex.ApiFacturacion.ListaProductos = New List(Of ZalvaBex.Producto)
        ElreNor.ApiContabilidad.ListaComprobantes = New List(Of ElreNor.Comprobante)
        ElreNor.ApiContabilidad.ListaComprobantesResDian = New List(Of ElreNor.ComprobantesResDian)
        BelneLio.ApiGeneral.ListaDivisas = New List(Of BelneLio.Divisa)
        PermisoSistema.ListaPermisos = New List(Of PermisoSistema)
    End Sub

    ''' <summary>
    ''' Syncs the connect button with the state string held in its Tag. "DESCONECTADO" shows the
    ''' connect look: power icon, F2 hint, parameters visible, search hidden, and the info panel
    ''' animated to 100. "CONECTADO" shows the reverse and animates the panel to 0. Any other Tag
    ''' value leaves the UI untouched.
    ''' </summary>
    Private Sub ValidarBotonConectar()
        If btnConectar.Tag = "DESCONECTADO" Then
            btnConectar.Foreground = Brushes.Green
            iconBotonConectar.Kind = PackIconKind.Power
            btnParametros.Visibility = Visibility.Visible
            parametrosBadge.Visibility = Visibility.Visible
            btnBuscadorGeneral.Visibility = Visibility.Collapsed
            lbBotonConectar.Text = "Conectar (F2)"

            AnimatePanelInfo(100, TimeSpan.FromMilliseconds(200))
        ElseIf btnConectar.Tag = "CONECTADO" Then
            btnConectar.Foreground = Brushes.DarkRed
            iconBotonConectar.Kind = PackIconKind.PowerPlug
            btnParametros.Visibility = Visibility.Collapsed
            parametrosBadge.Visibility = Visibility.Collapsed
            btnBuscadorGeneral.Visibility = Visibility.Visible
            lbBotonConectar.Text = "Desconectar"

            AnimatePanelInfo(0, TimeSpan.FromMilliseconds(200))
        End If
    End Sub

    ''' <summary>
    ''' The ColorZone acts as a custom title bar, so a left press drags the host window.
    ''' </summary>
    Private Sub ColorZone_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs)
        Me.VentanaActual.DragMove()
    End Sub

    Private Sub ColorZone_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs)
        MaximizarVentana()
    End Sub

    Private Sub BtnMinimizar_Click(sender As Object, e As RoutedEventArgs)
        Me.VentanaActual.WindowState = WindowState.Minimized
    End Sub

    Private Sub BtnMaximizar_Click(sender As Object, e As RoutedEventArgs)
        MaximizarVentana()
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As RoutedEventArgs)
        CerrarVentana()
    End Sub

    ''' <summary>
    ''' Toggles between Normal and Maximized. A Minimized window is in neither case and is left as
    ''' it is.
    ''' </summary>
    Sub MaximizarVentana()
        Select Case Me.VentanaActual.WindowState
            Case WindowState.Normal
                Me.VentanaActual.WindowState = WindowState.Maximized
            Case WindowState.Maximized
                Me.VentanaActual.WindowState = WindowState.Normal
        End Select
    End Sub

    ''' <summary>
    ''' Each zoom item carries its factor in Tag. A positive value is a fixed scale. A negative
    ''' value means auto, which scales by current height against a 760 px base. For example,
    ''' ActualHeight 950 gives 950/760 = 1.25, shown as "Auto (125%)". A Tag of 0 changes no scale,
    ''' but the current GlobalScale is still reapplied.
    ''' </summary>
    Private Sub ComboBox_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Dim selectedValue = CType(cbxZoom.SelectedValue, ComboBoxItem)

        If Not IsNothing(selectedValue) Then
            Dim DatoSeleccionado = Convert.ToDouble(selectedValue.Tag)
            If DatoSeleccionado > 0 Then
                Parametros.GlobalScale = DatoSeleccionado
                itmAuto.Content = "Auto"
            ElseIf DatoSeleccionado < 0 Then
                Dim baseResolutionHeight As Integer = 760
                Dim perc As Double = ((Me.ActualHeight * 1) / baseResolutionHeight)
                Parametros.GlobalScale = perc
                itmAuto.Content = "Auto (" & Math.Round(perc * 100, 0) & "%)"
            End If

            ' The raw Tag text is stored as the window growth factor, so other windows can pick up
            ' the same zoom choice.
            If Not IsNothing(selectedValue.Tag) Then
                Inicio.FactorAumentoVentanas = Convert.ToString(selectedValue.Tag)
            End If

            ScaleWindow(Parametros.GlobalScale)
        End If
    End Sub


    ''' <summary>
    ''' Fills the header from the session values in Parametros when mostrar is True. When False, it
    ''' hides both panels and drops the logo image.
    ''' </summary>
    Public Sub MostrarDatosIngreso(Optional mostrar As Boolean = True)

        If mostrar Then

            pnlDatosIngreso.Visibility = Visibility.Visible

            'LOCAL 
            If Helper.CloudModoActivo Then
                lbServidor.Text = ""
            Else
                lbServidor.Text = Parametros.ServidorBaseDatos
            End If

            If Helper.CloudModoActivo Then
                lbEmpresaTrabajo.Text = Parametros.EmpresaCod
            Else
                lbEmpresaTrabajo.Text = Parametros.EmpresaIngreso.Codigo
            End If

            ' The tax-status notice appears only for companies not flagged as IVA responsible.
            If Parametros.EmpresaIngreso.ResponsableIVA = False Then
                pnlTextoResponsableIva.Visibility = Visibility.Visible
                lbResponsableIva.Text = Parametros.EmpresaIngreso.ResponsableIVATexto
            Else
                pnlTextoResponsableIva.Visibility = Visibility.Collapsed
                lbResponsableIva.Text = "..."
            End If

            lbOficinaTrabajo.Text = Parametros.OficinaIngreso.Codigo
            lbFechaTrabajo.Text = Parametros.FechaTrabajo.ToString("dd/MM/yyyy")

            lbUsuarioTrabajo.Text = Parametros.UsuarioIngreso.Login

            'EMPRESAS 
            pnlDatosEmpresa.Visibility = Visibility.Visible

            lbEmpresa.Text = Parametros.EmpresaIngreso.Nombre
            lbOficina.Text = Parametros.OficinaIngreso.Nombre

            'CARGAR IMAGEN EMPRESA
            Dim logoEmpresa As New BitmapImage
            ' BitmapImage needs UriSource set between BeginInit and EndInit. The logo is fetched
            ' from the API server's image handler, keyed by company code and the session token.
            logoEmpresa.BeginInit()
            logoEmpresa.UriSource = New Uri(Api.HttpUrlServidor & "/Media/GetImage.ashx" & "?tipo=" & "empresa" & "&id=" & Parametros.EmpresaIngreso.Codigo & "&token=" & Parametros.TokenApi)
            logoEmpresa.EndInit()
            imgEmpresa.Source = logoEmpresa

        Else
            pnlDatosIngreso.Visibility = Visibility.Collapsed
            pnlDatosEmpresa.Visibility = Visibility.Collapsed
            imgEmpresa.Source = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Hook procedure for the window's Win32 messages. Only WM_GETMINMAXINFO is marked handled.
    ''' Every other message returns 0 with handled still False, so WPF keeps processing it as usual.
    ''' </summary>
    Private Shared Function WindowProc(
        hwnd As IntPtr,
        msg As Integer,
        wParam As IntPtr,
        lParam As IntPtr,
        ByRef handled As Boolean) As IntPtr

        Try
            Select Case msg
                Case WM_GETMINMAXINFO
                    WmGetMinMaxInfo(hwnd, lParam)
                    handled = True
            End Select

            Return CType(0, IntPtr)
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Runs once the window has a native handle, since HwndSource needs an HWND to attach the hook
    ''' to. Any exception is swallowed, and the window then keeps its default maximise bounds.
    ''' </summary>
    Public Shared Sub Win_SourceInitialized(sender As Object, e As EventArgs)
        Try
            HwndSource.FromHwnd(New WindowInteropHelper(VentanaActual).Handle).AddHook(AddressOf WindowProc)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies the MINMAXINFO from lParam, sets the maximised position and size to the work area of
    ''' the window's monitor, and writes it back. This keeps a maximised borderless window from
    ''' covering the taskbar.
    ''' </summary>
    Private Shared Sub WmGetMinMaxInfo(hwnd As IntPtr, lParam As IntPtr)
        Try
            Dim mmi = CType(Marshal.PtrToStructure(lParam, GetType(MINMAXINFO)), MINMAXINFO)

            Dim MONITOR_DEFAULT_TONULL = 2
            ' MonitorFromWindow is called with flag value 2. If no monitor handle comes back, the
            ' structure is written back unchanged.
            Dim hMonitor As IntPtr = MonitorFromWindow(hwnd, MONITOR_DEFAULT_TONULL)

            If hMonitor <> IntPtr.Zero Then

                Dim monitorInfo = New MONITORINFO()
                GetMonitorInfo(hMonitor, monitorInfo)

                Dim rcWorkArea As RECT = monitorInfo.rcWork
                Dim rcMonitorArea As RECT = monitorInfo.rcMonitor

                ' Position is the work-area offset from the monitor origin, and size is the
                ' work-area extent. For example, on a 1920x1080 monitor with a 40 px taskbar at
                ' the bottom, the work area is 0,0,1920,1040. That gives position (0,0) and size
                ' (1920,1040). With a 60 px taskbar on the left instead, position x becomes 60 and
                ' width 1860.
                mmi.ptMaxPosition.x = Math.Abs(rcWorkArea.left - rcMonitorArea.left)
                mmi.ptMaxPosition.y = Math.Abs(rcWorkArea.top - rcMonitorArea.top)

                mmi.ptMaxSize.x = Math.Abs(rcWorkArea.right - rcWorkArea.left)
                mmi.ptMaxSize.y = Math.Abs(rcWorkArea.bottom - rcWorkArea.top)

            End If

            ' The structure was read as a copy, so the edits only reach Windows after being
            ' marshalled back into the same buffer.
            Marshal.StructureToPtr(mmi, lParam, True)
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Replaces mainPanel's layout transform with a new uniform ScaleTransform. The default created
    ''' just before it is overwritten straight away.
    ''' </summary>
    Private Sub Scale(escala As Double)
        Dim factor = TryCast(mainPanel.LayoutTransform, ScaleTransform)
        If factor Is Nothing Then
            factor = New ScaleTransform(1, 1)
            mainPanel.LayoutTransform = factor
        End If
        Me.mainPanel.LayoutTransform = New ScaleTransform(escala, escala)

    End Sub

    ''' <summary>
    ''' Unlike Scale, this reuses the existing ScaleTransform and only updates ScaleX and ScaleY. A
    ''' default 1:1 transform is created first if none is present.
    ''' </summary>
    Private Sub ScaleWindow(escala As Double)
        Dim factor As ScaleTransform = TryCast(mainPanel.LayoutTransform, ScaleTransform)
        If factor Is Nothing Then
            mainPanel.LayoutTransform = New ScaleTransform(1.0, 1.0)
            factor = TryCast(mainPanel.LayoutTransform, ScaleTransform)
        End If
        factor.ScaleX = escala
        factor.ScaleY = escala
    End Sub

    ''' <summary>
    ''' Re-filters the menu list on every keystroke in the search box.
    ''' </summary>
    Private Sub TxbBusqueda_TextChanged(sender As Object, e As TextChangedEventArgs)
        FiltrarMenus()
    End Sub

    Private Sub TxbBusqueda_KeyDown(sender As Object, e As KeyEventArgs)
        Try
            If e.Key = Key.Escape Then
                DesactivaModoBusqueda()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only a single click enters search mode. The second click of a double-click has ClickCount 2
    ''' and is ignored.
    ''' </summary>
    Private Sub BordeNombreModulo_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs)
        Try
            If e.ClickCount = 1 Then
                ActivaModoBusqueda()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Before a menu panel type is chosen, this opens the panel chooser. Once Mostrar returns, it
    ''' checks again: if a type is now set, the badge is cleared. After a type exists, the same
    ''' button opens the connection properties instead.
    ''' </summary>
    Private Sub BtnParametros_Click(sender As Object, e As RoutedEventArgs)
        If String.IsNullOrWhiteSpace(Inicio.TipoPanelMenus) Then
            Dim VentanaPanelMenu = New frmPopUpPaneles
            PeldenixVentana.Mostrar(VentanaPanelMenu, "Panel Menus", Me, 450, 1100, False, False)
            If Not String.IsNullOrWhiteSpace(Inicio.TipoPanelMenus) Then
                parametrosBadge.Badge = ""
                btnSalir.Margin = New Thickness(5, 0, 0, 0)
            End If

        Else
            btnSalir.Margin = New Thickness(5, 0, 0, 0)

            Dim Ventana = New frmOpcionesConexion
            PeldenixVentana.Mostrar(Ventana, "Propiedades de Conexión", Me, 590, 650, False, False)
        End If


    End Sub

    Private Sub MenuItem_Click(sender As Object, e As RoutedEventArgs)

    End Sub

    Private Sub MnuCambiarContraseña_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Mostrar(New frmCambioContraseña, "Cambio de Contraseña de Ingreso", Me, 190, 350, False, False)
    End Sub

    Private Sub MnuCambiarOficina_Click(sender As Object, e As RoutedEventArgs)
        CambioOficina()
    End Sub

    Private Sub MnuCambiarFechaTrabajo_Click(sender As Object, e As RoutedEventArgs)
        CambioFechaTrabajo()
    End Sub

    Private Sub mnuCambiarFechaVentas_Click(sender As Object, e As RoutedEventArgs)
        CambioFechaVentas()
    End Sub


    Private Sub ChbAnimaciones_Checked(sender As Object, e As RoutedEventArgs)

    End Sub

    Private Sub BtnSeguridad_Click(sender As Object, e As RoutedEventArgs)
        btnSeguridad.ContextMenu.IsOpen = True
    End Sub

    ''' <summary>
    ''' With documents open, this closes the document whose IsActive is True (the last such item
    ''' wins). With no documents open, it closes the application window. In both cases the exit
    ''' label is refreshed afterwards.
    ''' </summary>
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        If mdiContainer.Items.Count > 0 Then
            Dim itemActivo = Nothing

            For Each itm As DevExpress.Xpf.Docking.BaseLayoutItem In mdiContainer.Items
                If itm.IsActive = True Then
                    itemActivo = itm
                End If
            Next
            Me.pnlFormularios.DockController.Close(itemActivo)
        Else
            CerrarVentana()
        End If

        ActualizarTextoSalir()

    End Sub

    ''' <summary>
    ''' The exit button's label tracks whether it would close a form or the whole application.
    ''' </summary>
    Private Sub ActualizarTextoSalir()
        If mdiContainer.Items.Count > 0 Then
            lbTextoSalir.Text = "Cerrar Formulario"
        Else
            lbTextoSalir.Text = "Salir Aplicativo"
        End If
    End Sub

    ''' <summary>
    ''' Ctrl shortcuts check only the left Ctrl key. Ctrl+F opens the work-date change only if
    ''' Helpers.ValidarTransaccion(3099) passes. Ctrl+O changes office, and Ctrl+B and F3 open the
    ''' general search.
    ''' </summary>
    Public Sub Window_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyboardDevice.IsKeyDown(Key.LeftCtrl) Then

            If e.Key = Key.F AndAlso Helpers.ValidarTransaccion(3099) Then
                CambioFechaTrabajo()
            ElseIf e.Key = Key.O Then
                CambioOficina()
            ElseIf e.Key = Key.B Then
                AbrirBusquedaGeneral()
            End If
        Else
            ' F2 connects only while disconnected. The ocupadoConectando flag stops a second F2
            ' from starting another connect while BtnConectar_Click is still running.
            If e.Key = Key.F2 AndAlso btnConectar.Tag = "DESCONECTADO" Then
                If ocupadoConectando = False Then
                    ocupadoConectando = True
                    BtnConectar_Click(btnConectar, Nothing)
                    ocupadoConectando = False
                End If
            ElseIf e.Key = Key.F3 Then
                AbrirBusquedaGeneral()
            End If
        End If
    End Sub

    ''' <summary>
    ''' ImmediatelyRemove takes the closed panel out of the layout instead of keeping it as a hidden
    ''' item, so the closed-item handling below sees it gone.
    ''' </summary>
    Private Sub PnlFormularios_DockItemClosing(sender As Object, e As DevExpress.Xpf.Docking.Base.ItemCancelEventArgs)
        If Not IsNothing(e.Item) Then
            e.Item.ClosingBehavior = DevExpress.Xpf.Docking.ClosingBehavior.ImmediatelyRemove
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the exit label first, so it reflects the removal. When the layout root has at most
    ''' one child left (for example, a count of 1 gives 1 - 1 = 0), the docking area is hidden, the
    ''' home image returns, the slider resets, and subscribers are notified to show home options.
    ''' </summary>
    Private Sub PnlFormularios_DockItemClosed(sender As Object, e As DevExpress.Xpf.Docking.Base.DockItemClosedEventArgs)

        ActualizarTextoSalir()

        If pnlFormularios.LayoutRoot.GetChildrenCount() - 1 <= 0 Then
            pnlFormularios.Visibility = Visibility.Hidden
            pnlImagen.Visibility = Visibility.Visible
            sliderContent.SelectedIndex = 0
            Observable.Notify(TiposEventosObservables.VerOpcionesHomeDesdeFrmPrincipal)
        End If

        Dim childPanel = TryCast(e.Item, DevExpress.Xpf.Docking.DocumentPanel)

        If childPanel IsNot Nothing Then

            'LIBERAR
            RemoverFormularioAbierto(childPanel.Content)
            LiberadorFormularios.Liberar(childPanel.Content)


            childPanel.Content = Nothing
            childPanel.Tag = Nothing

        End If

    End Sub

    Private Sub MnuSistemaParametros_Click(sender As Object, e As RoutedEventArgs)
        ParametrosdelSistema()
    End Sub

    ''' <summary>
    ''' Hides the top and bottom dock hints, leaving only the remaining dock positions offered while
    ''' dragging panels.
    ''' </summary>
    Private Sub PnlFormularios_ShowingDockHints(sender As Object, e As DevExpress.Xpf.Docking.Base.ShowingDockHintsEventArgs)
        e.Hide(DevExpress.Xpf.Docking.DockHint.CenterTop)
        e.Hide(DevExpress.Xpf.Docking.DockHint.CenterBottom)
        e.Hide(DevExpress.Xpf.Docking.DockHint.SideTop)
        e.Hide(DevExpress.Xpf.Docking.DockHint.SideBottom)
    End Sub

#Region "Panel Notas de Version - Paginado"

    ''' <summary>
    ''' Supplied from outside: a page loader taking an optional Integer and an Integer, and a getter
    ''' and setter for the last-read version string. The panel does nothing until the loader is set.
    ''' </summary>
    Public Property NotasVersionCargarPagina As Func(Of Integer?, Integer, AlbeNor.NotasVersionPagina)
    Public Property NotasVersionGetUltimaLeida As Func(Of String)
    Public Property NotasVersionSetUltimaLeida As Action(Of String)

    ''' <summary>
    ''' Makes the version label look and act like a hyperlink, or restores its plain look.
    ''' </summary>
    Private Sub EstiloVersionComoLink(activo As Boolean)
        If activo Then
            lbVersion.Foreground = New SolidColorBrush(Color.FromRgb(30, 136, 229))
            lbVersion.TextDecorations = TextDecorations.Underline
            lbVersion.Cursor = Cursors.Hand
            lbVersion.ToolTip = "Ver notas de esta version"
        Else
            lbVersion.Foreground = Brushes.Black
            lbVersion.TextDecorations = Nothing
            lbVersion.Cursor = Nothing
            lbVersion.ToolTip = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Requires a connection and a page loader. It shows the panel and widens the right margin of
    ''' the main area by 356 to make room. Notes are checked once, unless a check is already
    ''' running. The newest version is then recorded as read.
    ''' </summary>
    Public Sub AbrirPanelNotasVersion()
        If Not Conectado OrElse NotasVersionCargarPagina Is Nothing Then Exit Sub

        pnlNotasVersion.Visibility = Visibility.Visible
        pnlPrincipal.Margin = New Thickness(5, 2, 356, 0)

        If Not notasVersionInicializado AndAlso Not notasVersionCargando Then
            VerificarNotasVersionAlConectar()
        End If

        If notasVersionMasReciente IsNot Nothing AndAlso NotasVersionSetUltimaLeida IsNot Nothing Then
            NotasVersionSetUltimaLeida.Invoke(notasVersionMasReciente)
        End If
    End Sub

    Private Sub CerrarPanelNotasVersion()
        pnlNotasVersion.Visibility = Visibility.Collapsed
        pnlPrincipal.Margin = New Thickness(5, 2, 0, 0)
    End Sub

    ''' <summary>
    ''' Closes the panel and clears every list and flag, so the next open starts again from an
    ''' empty, uninitialised state.
    ''' </summary>
    Private Sub ResetNotasVersion()
        CerrarPanelNotasVersion()
        EstiloVersionComoLink(False)
        pnlListaNotasVersion.Children.Clear()
        notasVersionNoLeidas.Clear()
        notasVersionInicializado = False
        notasVersionCargando = False
        notasVersionHayMas = False
        notasVersionUltimoId = Nothing
        notasVersionMasReciente = Nothing
    End Sub

    ''' <summary>
    ''' Handled is set first, so the click does not bubble to ancestors even when disconnected. The
    ''' click toggles the panel.
    ''' </summary>
    Private Sub LbVersion_MouseDown(sender As Object, e As MouseButtonEventArgs)
        e.Handled = True

        If Not Conectado Then Exit Sub

        If pnlNotasVersion.Visibility = Visibility.Visible Then
            CerrarPanelNotasVersion()
        Else
            AbrirPanelNotasVersion()
        End If
    End Sub

    Private Sub BtnCerrarNotasVersion_Click(sender As Object, e As RoutedEventArgs)
        CerrarPanelNotasVersion()
    End Sub

    ''' <summary>
    ''' Infinite scroll: more notes load when the view comes within 150 px of the bottom. For
    ''' example, extent 2000, viewport 600 and offset 1260 gives 1860, which is at least 1850, so a
    ''' load runs. The flags prevent overlapping loads, and an extent of zero or less skips the
    ''' check.
    ''' </summary>
    Private Sub ScrollNotasVersion_ScrollChanged(sender As Object, e As ScrollChangedEventArgs)
        If Not notasVersionHayMas OrElse notasVersionCargando Then Exit Sub
        If e.ExtentHeight <= 0 Then Exit Sub

        If e.VerticalOffset + e.ViewportHeight >= e.ExtentHeight - 150 Then
            CargarMasNotasVersion()
        End If
    End Sub

    ''' <summary>
    ''' limpiar is meant for the first page and later pages append. An empty page still updates
    ''' HayMas but keeps the previous last-id cursor.
    ''' </summary>
    Private Sub MostrarPaginaNotasVersion(pagina As NotasVersionPagina, limpiar As Boolean)
        If limpiar Then
            pnlListaNotasVersion.Children.Clear()
        End If

        For Each nota In pagina.Notas
            pnlListaNotasVersion.Children.Add(CrearItemNotaVersion(nota))
        Next

        notasVersionHayMas = pagina.HayMas
        If pagina.Notas.Count > 0 Then
            notasVersionUltimoId = pagina.Notas(pagina.Notas.Count - 1).VersionId
        End If
    End Sub

    ''' <summary>
    ''' Builds one card: a version and date header, then the note categories or a placeholder. The
    ''' card gets a tinted background when its version string is in the unread set.
    ''' </summary>
    Private Function CrearItemNotaVersion(nota As NotaVersionItem) As UIElement
        Dim contenido As New StackPanel

        Dim encabezado As New DockPanel

        Dim tbVersion As New TextBlock()
        tbVersion.Text = "v" & nota.Version
        tbVersion.FontWeight = FontWeights.Bold
        tbVersion.FontSize = 13
        DockPanel.SetDock(tbVersion, Dock.Left)
        encabezado.Children.Add(tbVersion)

        ' The date is added only when present, right-aligned next to the version.
        If nota.Fecha.HasValue Then
            encabezado.Children.Add(New TextBlock() With {
                .Text = nota.Fecha.Value.ToString("dd/MM/yyyy"),
                .Foreground = New SolidColorBrush(Color.FromRgb(136, 136, 136)),
                .FontSize = 11,
                .HorizontalAlignment = HorizontalAlignment.Right,
                .VerticalAlignment = VerticalAlignment.Center
            })
        End If

        contenido.Children.Add(encabezado)

        If nota.TieneNotas Then
            AgregarCategoriaNotaVersion(contenido, "Nuevo", nota.Nuevo, Color.FromRgb(132, 189, 46))
            AgregarCategoriaNotaVersion(contenido, "Mejorado", nota.Mejorado, Color.FromRgb(30, 136, 229))
            AgregarCategoriaNotaVersion(contenido, "Corregido", nota.Corregido, Color.FromRgb(230, 126, 34))
        Else
            contenido.Children.Add(New TextBlock() With {
                .Text = "Sin notas registradas para esta version.",
                .FontStyle = FontStyles.Italic,
                .FontSize = 11,
                .Foreground = New SolidColorBrush(Color.FromRgb(153, 153, 153)),
                .Margin = New Thickness(0, 4, 0, 0)
            })
        End If

        Dim card As New Border With {
            .Child = contenido,
            .Padding = New Thickness(10, 8, 10, 8),
            .Margin = New Thickness(0, 0, 0, 8),
            .CornerRadius = New CornerRadius(6)
        }

        If notasVersionNoLeidas.Contains(nota.Version) Then
            card.Background = New SolidColorBrush(Color.FromRgb(243, 249, 231))
        End If

        Return card
    End Function

    ''' <summary>
    ''' A null or empty category adds nothing, so no header appears without bullet items.
    ''' </summary>
    Private Sub AgregarCategoriaNotaVersion(panel As StackPanel, titulo As String, items As String(), colorTitulo As Color)
        If items Is Nothing OrElse items.Length = 0 Then Exit Sub

        panel.Children.Add(New TextBlock() With {
            .Text = titulo,
            .FontWeight = FontWeights.SemiBold,
            .FontSize = 11,
            .Foreground = New SolidColorBrush(colorTitulo),
            .Margin = New Thickness(0, 6, 0, 1)
        })

        For Each item In items
            panel.Children.Add(New TextBlock() With {
                .Text = "•  " & item,
                .TextWrapping = TextWrapping.Wrap,
                .FontSize = 12,
                .Margin = New Thickness(6, 1, 0, 1)
            })
        Next
    End Sub

#End Region

End Class
