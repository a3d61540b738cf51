' Builds the side-bar menu from a list of menu entries and opens the chosen entries as document
' tabs in the docking container. GenerarMenu_New groups entries into column blocks, gates each
' button on the user's valid permissions, and then calls ActualizarTamañoPanel to size the side
' bar from the measured blocks. The three click handlers share one flow. They count the open tabs
' of the same menu and reuse the first one once the window limit is reached. Otherwise they route
' a few entries to dedicated actions, or create the control and add a new tab. Width, opacity and
' height changes go through animation helpers that fall back to setting the value directly when
' animations are off.
Imports System.ComponentModel
Imports PeldenixApiDatosGenerales
Imports AlbeNor.UserControls
Imports DevExpress.Mvvm.UI.Interactivity
Imports VelraRo
Imports System.Windows.Media.Animation
Imports System.Windows.Media.Effects
Imports System.Windows.Threading
Imports MaterialDesignThemes.Wpf
Imports DevExpress.Xpf.LayoutControl
Imports DevExpress.Xpf.Core
Imports DevExpress.Xpf.Bars
Imports AlbeNor.Controles
Imports PeldenixOffline
Imports MTN = VelraRo

Partial Public Class frmPrincipal
    Inherits UserControl


#Region "Funciones"

    ''' <summary>
    ''' Rebuilds the side-bar menu from scratch, one bordered 200-wide block per category that has
    ''' at least one visible entry, and finally resizes the panel to fit the blocks.
    ''' </summary>
    Private Sub GenerarMenu_New(listaMenus As List(Of PeldenixMenu))

        ' Clearing first makes repeated calls replace the menu instead of appending duplicate
        ' blocks.
        stackMenus_New.Children.Clear()

        'Crea el menu principal
        Dim esDesarrollador As Boolean = Debugger.IsAttached

        ' Permissions are turned into "menu|parameter" keys in a set so each button's enabled
        ' state is a single lookup. Only permissions marked valid are included, so an invalid one
        ' leaves its button disabled rather than hidden.
        Dim permisosUsuario = PermisoSistema.GetPermisosSistema()

        Dim permisosValidos = New HashSet(Of String)(
            permisosUsuario.Where(Function(p) p.Valido).
            Select(Function(p) $"{p.Menu}|{p.Parametros}")
        )

        ' Entries with a blank form name are dropped before grouping. The group key is the
        ' category object itself, whose title and icon later label the block.
        Dim listaModulos = listaMenus.Where(Function(m) Not String.IsNullOrWhiteSpace(m.Formulario)).GroupBy(Function(m) m.Categoria).ToList()

        For Each grp In listaModulos
            Dim nombreModulo = grp.Key


            ' StackPanel que contiene los items del grupo 
            Dim itemsStack As New StackPanel With {
                    .VerticalAlignment = VerticalAlignment.Top
                }

            ' Counts the entries that survive the filters below; a category whose entries are all
            ' filtered out produces no block at all.
            Dim contItems = 0

            ' Agregar cada menú del grupo
            For Each menu In grp

                ' Menús en desarrollo solo visibles para desarrolladores
                If menu.EnDesarrolloBeta AndAlso Not esDesarrollador Then
                    Continue For
                End If

                If menu.RequiereInventario AndAlso Not Parametros.ConfiguracionLicencia.ManejaInventario Then
                    Continue For
                End If

                ' Built in the same "form|parameter" shape as the permission keys, so a menu
                ' without a parameter becomes "form|" and only matches a permission with an empty
                ' parameter.
                Dim key = $"{menu.Formulario}|{menu.Parametro}"
                Dim isEnabled = permisosValidos.Contains(key)
                Dim btn As New Button With {
                        .Margin = New Thickness(-4, 0, 2, 0),
                        .Style = Me.FindResource("MaterialDesignFlatButton"),
                        .HorizontalContentAlignment = HorizontalAlignment.Left,
                        .IsEnabled = isEnabled,
                        .Tag = menu
                    }

                ' The menu entry travels in the button's Tag; ItemMenu_Click reads it back from
                ' there to decide what to open.
                AddHandler btn.Click, AddressOf ItemMenu_Click

                ' Long titles get a taller item so they can wrap: a 45-character title gives
                ' height 70, a title of 40 characters or fewer gives 40.
                Dim contentButton = 40
                If menu.Titulo.Length > 40 Then
                    contentButton = 70
                End If

                Dim itemSiderBar As New ItemSideBar With {
                        .Titulo = menu.Titulo,
                        .Icono = menu.Icono,
                        .TipoMenu = ItemSideBar.TipoItemSideBar.Menu,
                        .VerticalAlignment = VerticalAlignment.Center,
                        .Height = contentButton,
                        .IsEnabled = isEnabled
                    }

                If Not String.IsNullOrWhiteSpace(menu.Descripcion) Then
                    itemSiderBar.ToolTip = menu.Descripcion
                End If

                btn.Content = itemSiderBar
                itemsStack.Children.Add(btn)


                contItems += 1

            Next

            ' Each block is a two-row grid: the category header in row 0 and the stacked buttons
            ' in row 1.
            If contItems <> 0 Then

                ' Grid contenedor vertical
                Dim gridContenedor As New Grid()
                gridContenedor.RowDefinitions.Add(New RowDefinition With {.Height = GridLength.Auto})
                gridContenedor.RowDefinitions.Add(New RowDefinition With {.Height = GridLength.Auto})

                ' Item del módulo (no clickeable)
                Dim itemModulo As New ItemSideBar With {
                    .Titulo = nombreModulo.Titulo,
                    .Icono = nombreModulo.Icono,
                    .VerticalAlignment = VerticalAlignment.Top
                }

                Grid.SetRow(itemModulo, 0)
                Grid.SetRow(itemsStack, 1) ' Segunda fila

                gridContenedor.Children.Add(itemModulo)
                gridContenedor.Children.Add(itemsStack)

                ' Wrapper para el grupo completo
                Dim wrapper As New Border With {
                    .Width = 200,
                    .Margin = New Thickness(0, 5, 5, 5),
                    .VerticalAlignment = VerticalAlignment.Top,
                    .HorizontalAlignment = HorizontalAlignment.Left,
                    .Background = Brushes.Transparent,
                    .BorderThickness = New Thickness(0),
                    .BorderBrush = Brushes.Red,
                    .Child = gridContenedor
                }

                stackMenus_New.Children.Add(wrapper)
            End If
        Next

        ' The height cap and the forced layout pass come before ActualizarTamañoPanel, which reads
        ' the panel's ActualHeight and measures its children.
        Me.stackMenus_New.MaxHeight = Me.ActualHeight
        stackMenus_New.UpdateLayout()

        ActualizarTamañoPanel()

    End Sub

    ''' <summary>
    ''' Estimates how many 200-wide columns the blocks will wrap into within the available height
    ''' and animates the side bar to that width. It applies only when the panel type setting is "2"
    ''' and does nothing when the panel has no blocks.
    ''' </summary>
    Private Sub ActualizarTamañoPanel()

        If VelraRo.RegistroWindows.Inicio.TipoPanelMenus = "2" Then

            Dim anchoColumnas As Double = 200

            If stackMenus_New.Children.Count = 0 Then Exit Sub


            ' If the panel has not been laid out yet its ActualHeight is 0, so the control's own
            ' height is used as the column limit instead.
            Dim alturaMaxima As Double = stackMenus_New.ActualHeight
            If alturaMaxima <= 0 Then
                alturaMaxima = Me.ActualHeight
            End If

            ' 2. Calcular "Mosaico" (Masonry layout simple)
            Dim numerosColumnas As Integer = 1
            Dim alturaActual As Double = 0

            ' Recorremos los elementos que actualmente están en el panel
            For Each element As UIElement In stackMenus_New.Children

                ' Forzamos al elemento a calcular su altura con el ancho fijo que tendrá
                element.Measure(New Size(anchoColumnas, Double.PositiveInfinity))
                ' Each block is measured at the fixed column width, so the height reflects how its
                ' buttons wrap at that width.
                Dim alturaElemento As Double = element.DesiredSize.Height

                alturaActual += alturaElemento

                ' Si la altura acumulada supera el limite, empezamos una nueva columna imaginaria
                If alturaActual > alturaMaxima Then
                    ' Example with a limit of 600 and blocks of 250, 250 and 200: the running
                    ' height goes 250, 500, then 700 exceeds 600, so a second column starts at
                    ' 200. Two columns give a width of 400.
                    numerosColumnas += 1
                    alturaActual = element.DesiredSize.Height ' Reiniciamos con la altura de este elemento
                End If

            Next

            ' Below 550 the width is raised to 550, the same width AbrirPanelMenu opens to. From
            ' 550 up, 170 is added, so three columns (600) animate to 770.
            Dim NuevoAnchoFinal As Double = numerosColumnas * anchoColumnas
            ' Logica de ancho mínimo del panel 
            If NuevoAnchoFinal < 550 Then
                NuevoAnchoFinal = 550
                AnimateSideBar(NuevoAnchoFinal, TimeSpan.FromMilliseconds(200))
            Else
                AnimateSideBar(NuevoAnchoFinal + 170, TimeSpan.FromMilliseconds(200))
            End If

        End If
    End Sub

    ''' <summary>
    ''' Runs the dedicated action for the office change, date change and system parameter entries
    ''' and returns True so the caller opens no tab. Any other form returns False.
    ''' </summary>
    Private Function AbrirMenusSeguridad(menu As PeldenixMenu) As Boolean
        Select Case menu.Formulario
            Case "frmCambioOficina"
                CambioOficina()
                Return True

            Case "frmCambioFecha"

                ' A date-change entry with an unrecognised parameter falls out of both Select
                ' blocks, so the function returns its default False and the caller opens it as a
                ' normal tab.
                Select Case menu.Parametro
                    Case "CambioFechaTrabajo"
                        CambioFechaTrabajo()
                        Return True
                    Case "CambioFechaVentas"
                        CambioFechaVentas()
                        Return True
                    Case "CambioFechaContabilidad"
                        CambiarFechaBloqueoContabilidad()
                        Return True
                    Case "CambioFechaInventario"
                        CambiarFechaBloqueoinventario()
                        Return True
                End Select

            Case "frmSistemaParams"
                ParametrosdelSistema()
                Return True

            Case Else
                Return False

        End Select

    End Function

    ''' <summary>
    ''' Returns the open tabs that belong to the same menu entry, meaning the same form and the same
    ''' trimmed parameter. The click handlers compare the count with the entry's window limit.
    ''' </summary>
    Private Function PestanasDelMismoMenu(menu As PeldenixMenu) As List(Of DevExpress.Xpf.Docking.BaseLayoutItem)

        If IsNothing(menu) Then Return New List(Of DevExpress.Xpf.Docking.BaseLayoutItem)
        Dim items As List(Of DevExpress.Xpf.Docking.BaseLayoutItem)
        ' Tabs whose Tag is not a menu entry are never counted, which includes those opened by
        ' AbrirFormularioEnTab without a menu.
        items = mdiContainer.Items.OfType(Of DevExpress.Xpf.Docking.DocumentPanel).
                    Where(Function(dp As DevExpress.Xpf.Docking.DocumentPanel)
                              ' Only the tabs of this menu count (every tab with a Tag was counted before).
                              Dim tabMenu = TryCast(dp.Tag, PeldenixMenu)
                              Return tabMenu IsNot Nothing AndAlso tabMenu.Formulario = menu.Formulario AndAlso ParametroMenu(tabMenu) = ParametroMenu(menu)
                          End Function).Cast(Of DevExpress.Xpf.Docking.BaseLayoutItem).ToList()

        Return items
    End Function

    ''' <summary>
    ''' Treats a missing parameter as empty and ignores surrounding spaces, so Nothing, "" and " "
    ''' all compare equal.
    ''' </summary>
    Private Shared Function ParametroMenu(menu As PeldenixMenu) As String
        ' Parametro del menu.
        Return If(menu.Parametro, "").Trim
    End Function

    ''' <summary>
    ''' Prefers the window limit of the matching entry in the full menu catalogue and falls back to
    ''' the limit carried by the passed object when the catalogue has no entry with that form and
    ''' parameter.
    ''' </summary>
    Private Function TopeVentanasMenu(menu As PeldenixMenu) As Integer
        Dim menus = GetMenusTodosModulos()
        Dim newMenu = menus.FirstOrDefault(Function(m) m.Formulario = menu.Formulario AndAlso m.Parametro = menu.Parametro)
        If newMenu Is Nothing Then
            Return menu.MaxCantVentanas
        Else
            Return newMenu.MaxCantVentanas
        End If


    End Function

    ''' <summary>
    ''' Opens the side-bar entry stored in the clicked button's Tag. If the entry already has as
    ''' many open tabs as its limit, the first of those tabs is activated instead. The trailing
    ''' refresh calls run whether or not a tab was opened.
    ''' </summary>
    Private Sub ItemMenu_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)

        Dim boton As Button = CType(sender, Button)
        Dim menu As PeldenixMenu = boton.Tag

        Try
            If Not IsNothing(menu) Then
                Dim pestanas As New List(Of DevExpress.Xpf.Docking.BaseLayoutItem)
                ' If collecting the tabs fails, the list stays empty, so the entry is treated as
                ' having no open tabs and a new one may be opened.
                Try
                    pestanas = PestanasDelMismoMenu(menu)
                Catch ex As Exception

                End Try


                If pestanas.Count >= menu.MaxCantVentanas Then
                    pestanas(0).IsActive = True
                ElseIf Not AbrirMenusSeguridad(menu) Then
                    Dim control As UserControl = PeldenixMenu.GetUserControl(menu)
                    ' A new instance code is assigned before the tab is created, so each opened
                    ' tab gets its own code.
                    menu.CodInstanciaActual = Guid.NewGuid.ToString()
                    ' The permission check runs on the created control before it is placed in a
                    ' tab.
                    PermisoSistema.ValidarPermisosMenu(control)

                    'Abre formulario
                    Dim item = New DevExpress.Xpf.Docking.DocumentPanel() With {
                        .Tag = menu
                    }
                    item.Content = control
                    item.Caption = menu.Titulo
                    item.CaptionImage = Helpers.CreateResizedImage(menu.Icono, 20, 20, 0)

                    ' Adding the panel and then activating it brings the new tab to the front. The
                    ' background image is then hidden in favour of the forms area.
                    mdiContainer.Items.Add(item)
                    item.IsActive = True

                    pnlImagen.Visibility = Visibility.Hidden
                    pnlFormularios.Visibility = Visibility.Visible
                End If

            End If
        Catch ex As Exception

        End Try

        ' Actualiza texto salir
        ActualizarTextoSalir()
        AjustarToolTip()
        SalvarMenusRecientesADisco(menu)
        LimpiarBusqueda()
        VelraRo.Helper.SetCulture()

    End Sub

    ''' <summary>
    ''' Same opening flow as ItemMenu_Click, driven by a toolbar item's Tag instead of a side-bar
    ''' button.
    ''' </summary>
    Private Sub ItemMenuPanelSuperior_Click(ByVal sender As Object, ByVal e As ItemClickEventArgs)
        Dim boton As BarItem = e.Item
        ' A Tag that is not a PeldenixMenu makes this handler do nothing, including the refresh
        ' calls below.
        Dim menu As PeldenixMenu = TryCast(boton.Tag, PeldenixMenu)
        If menu IsNot Nothing Then
            Try
                Dim pestanas As New List(Of DevExpress.Xpf.Docking.BaseLayoutItem)
                Try
                    pestanas = PestanasDelMismoMenu(menu)
                Catch ex As Exception

                End Try


                If pestanas.Count >= menu.MaxCantVentanas Then
                    pestanas(0).IsActive = True
                ElseIf Not AbrirMenusSeguridad(menu) Then

                    Dim control As UserControl = PeldenixMenu.GetUserControl(menu)
                    menu.CodInstanciaActual = Guid.NewGuid.ToString()
                    PermisoSistema.ValidarPermisosMenu(control)


                    Dim item = New DevExpress.Xpf.Docking.DocumentPanel() With {
                        .Tag = menu
                    }
                    item.Content = control
                    item.Caption = menu.Titulo
                    item.CaptionImage = Helpers.CreateResizedImage(menu.Icono, 20, 20, 0)

                    mdiContainer.Items.Add(item)
                    item.IsActive = True

                    pnlImagen.Visibility = Visibility.Hidden
                    pnlFormularios.Visibility = Visibility.Visible
                End If
            Catch ex As Exception

            End Try

            ActualizarTextoSalir()
            AjustarToolTip()
            SalvarMenusRecientesADisco(menu)
            LimpiarBusqueda()
            VelraRo.Helper.SetCulture()
        End If

    End Sub

    ''' <summary>
    ''' Opening flow for a recent-menu button. The window limit comes from TopeVentanasMenu, so it
    ''' follows the current catalogue rather than the value saved with the recent entry. Unlike the
    ''' other handlers, it does not save recents, clear the search or update the exit text.
    ''' </summary>
    Private Sub ItemMenuReciente_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Dim boton As Button = CType(sender, Button)
        Dim menu As PeldenixMenuRecientes = boton.Tag
        Try
            If Not IsNothing(menu) Then

                Dim pestanas As New List(Of DevExpress.Xpf.Docking.BaseLayoutItem)
                Try
                    pestanas = PestanasDelMismoMenu(menu)
                Catch ex As Exception

                End Try


                If pestanas.Count >= TopeVentanasMenu(menu) Then
                    pestanas(0).IsActive = True
                ElseIf Not AbrirMenusSeguridad(menu) Then

                    Dim control As UserControl = PeldenixMenu.GetUserControl(menu)
                    menu.CodInstanciaActual = Guid.NewGuid.ToString()
                    PermisoSistema.ValidarPermisosMenu(control)

                    'Abre formulario
                    Dim item = New DevExpress.Xpf.Docking.DocumentPanel() With {
                        .Tag = menu
                    }
                    item.Content = control
                    ' Recent entries carry their caption in TituloMenu rather than Titulo.
                    item.Caption = menu.TituloMenu
                    item.CaptionImage = Helpers.CreateResizedImage(menu.Icono, 20, 20, 0)

                    mdiContainer.Items.Add(item)
                    item.IsActive = True

                    pnlImagen.Visibility = Visibility.Hidden
                    pnlFormularios.Visibility = Visibility.Visible
                End If
            End If
        Catch ex As Exception

        End Try

        AjustarToolTip()
        VelraRo.Helper.SetCulture()
    End Sub

    ''' <summary>
    ''' Opens arbitrary content in a tab of the current main menu instance after the same permission
    ''' check used for menu tabs. When no menu is given the tab's Tag is Nothing, so the tab never
    ''' counts toward a menu's window limit.
    ''' </summary>
    Public Shared Sub AbrirFormularioEnTab(contenido As Object, titulo As String, Optional icono As ImageSource = Nothing, Optional menu As PeldenixMenu = Nothing)
        PermisoSistema.ValidarPermisosMenu(contenido)
        Dim item = New DevExpress.Xpf.Docking.DocumentPanel() With {
            .Content = contenido,
            .Caption = titulo,
            .CaptionImage = icono,
            .Tag = menu
        }
        MenuPrincipalActual.mdiContainer.Items.Add(item)
        item.IsActive = True
        VelraRo.Helper.SetCulture()
    End Sub


    Public Shared Sub AbrirReporteEnTab(contenido As Object, titulo As String)
        ' Every report tab gets the same preview icon from the application's resources.
        Dim icono As ImageSource = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ReportePrev_20x20.png", UriKind.Relative))
        ' A throwaway menu object carrying a random instance code gives the report tab its own
        ' instance code.
        Dim menu = New PeldenixMenu With {
            .CodInstanciaActual = New Random().NextDouble().ToString
        }
        AbrirFormularioEnTab(contenido, titulo, icono, menu)
    End Sub

    ''' <summary>
    ''' Expands the side bar to its base width of 550 and brightens the logo shadow.
    ''' ActualizarTamañoPanel may then widen the bar further for multi-column menus.
    ''' </summary>
    Private Sub AbrirPanelMenu()

        AnimateSideBar(550, New TimeSpan(0, 0, 0, 0, 200))
        AnimateOpacoLogo(1, New TimeSpan(0, 0, 0, 0, 200))

        ActualizarTamañoPanel()

    End Sub

    ''' <summary>
    ''' Leaving the side bar records that the mouse is outside and collapses the panel.
    ''' </summary>
    Private Sub PnlSideBar_MouseLeave(sender As Object, e As MouseEventArgs)

        mouseAdentro = False
        OcultarPanelMenu()

    End Sub

    ''' <summary>
    ''' Collapses the side bar to 75 and dims the logo shadow, after leaving search mode.
    ''' </summary>
    Private Sub OcultarPanelMenu()

        DesactivaModoBusqueda()

        AnimateSideBar(75, New TimeSpan(0, 0, 0, 0, 200))
        AnimateOpacoLogo(0.5, New TimeSpan(0, 0, 0, 0, 200))

    End Sub

    ''' <summary>
    ''' Sets the side bar's MinWidth, animated or not. The early exit compares the effective value,
    ''' which during or after an animation is the animated value.
    ''' </summary>
    Private Sub AnimateSideBar(newWidth As Double, duration As TimeSpan)

        ' Verificar si el ancho actual ya es el nuevo valor 
        If pnlSideBar.MinWidth = newWidth Then Exit Sub

        If Helpers.UsarAnimaciones() Then
            Dim animation As New DoubleAnimation With {
               .To = newWidth,
               .Duration = duration,
               .EasingFunction = New CubicEase() With {.EasingMode = EasingMode.EaseOut}
            }
            ' This animation keeps the default hold-at-end behaviour, so the final width stays
            ' applied by the animation rather than by a local value.
            pnlSideBar.BeginAnimation(Grid.MinWidthProperty, animation)
        Else
            ' The running or held animation has to be removed first; otherwise it would keep
            ' overriding the local value set on the next line.
            pnlSideBar.BeginAnimation(Grid.MinWidthProperty, Nothing)
            pnlSideBar.MinWidth = newWidth
        End If

    End Sub

    ''' <summary>
    ''' Changes the logo shadow's opacity; an equal effective value returns early.
    ''' </summary>
    Private Sub AnimateOpacoLogo(opacidad As Double, duration As TimeSpan)
        ' Solo cambia si es diferente
        If efectoLogoPeldenix.Opacity = opacidad Then Return

        If Helpers.UsarAnimaciones() Then
            Dim animOpacidad As New DoubleAnimation With {
                .To = opacidad,
                .Duration = New Duration(duration),
                .FillBehavior = FillBehavior.Stop,
                .EasingFunction = New CubicEase() With {.EasingMode = EasingMode.EaseOut}
            }
            ' With FillBehavior.Stop the property reverts to its local value when the animation
            ' ends. Setting the local value to the target right after starting the animation makes
            ' the opacity stay at the target instead of snapping back.
            efectoLogoPeldenix.BeginAnimation(DropShadowEffect.OpacityProperty, animOpacidad)
            efectoLogoPeldenix.Opacity = opacidad

        Else
            efectoLogoPeldenix.Opacity = opacidad
        End If
    End Sub

    ''' <summary>
    ''' Resizes the information panel using the same stop-then-local-value pattern as
    ''' AnimateOpacoLogo, so the height remains at the target after the animation ends.
    ''' </summary>
    Private Sub AnimatePanelInfo(newHeight As Double, duration As TimeSpan)
        If pnlInfo.Height = newHeight Then
            Exit Sub
        End If

        If Helpers.UsarAnimaciones() Then
            ' Animación para el tamaño del panel de información
            Dim resizeAnimation As New DoubleAnimation With {
                .To = newHeight,
                .Duration = New Duration(duration),
                .FillBehavior = FillBehavior.Stop,
                .EasingFunction = New CubicEase() With {.EasingMode = EasingMode.EaseOut}
            }
            pnlInfo.BeginAnimation(Grid.HeightProperty, resizeAnimation)
            pnlInfo.Height = newHeight

        Else
            pnlInfo.Height = newHeight
        End If

    End Sub

    ''' <summary>
    ''' Changes the background image's MaxWidth, animated or directly. The local value is set to the
    ''' target so it stays once the stopping animation finishes.
    ''' </summary>
    Private Sub AnimateLogo(newWidth As Double, duration As TimeSpan)
        ' Animación para el logo
        If imgFondo.MaxWidth = newWidth Then
            Exit Sub
        End If

        If Helpers.UsarAnimaciones() Then
            Dim resizeAnimation As New DoubleAnimation With {
            .To = newWidth,
            .Duration = New Duration(duration),
            .FillBehavior = FillBehavior.Stop,
            .EasingFunction = New CubicEase() With {.EasingMode = EasingMode.EaseOut}
        }
            imgFondo.BeginAnimation(MaxWidthProperty, resizeAnimation)

            imgFondo.MaxWidth = newWidth
        Else
            imgFondo.MaxWidth = newWidth
        End If
    End Sub

    ''' <summary>
    ''' Shows a dark-red notification that the current year has a definitive closing and that
    ''' accounting and inventory documents can't be created or changed.
    ''' </summary>
    Public Shared Sub AdvertenciaCierre()

        PeldenixNotificacion.Mostrar($"El año actual ya tiene un CIERRE DEFINITIVO.{vbCrLf}- No puede crear ni modificar documentos de contabilidad o de inventario.", "Advertencia de Cierre", NotasVersionTamanoPagina, Nothing, Brushes.DarkRed, TipoNotificacion.NoAplica, Nothing, False)

    End Sub

    ''' <summary>
    ''' Discards the current local database references and builds a fresh session from the token and
    ''' login data. It initialises the local database, then restarts synchronisation.
    ''' </summary>
    Public Shared Sub RenovarDatosLocales()
        ' Both references are cleared before initialisation so nothing keeps using the previous
        ' session's database.
        DatabaseSesion.DatabaseActual = Nothing
        LocalDatabaseLiteDB.Database = Nothing
        Dim database As New DatabaseSesion With {
           .ServidorSQL = Parametros.DatosSesionToken.Servidor,
           .InstanciaSQL = Parametros.DatosSesionToken.SqlInstancia,
           .FechaTrabajo = Parametros.DatosSesionToken.FechaTrabajo,
           .NumeroEmpresa = Parametros.DatosSesionToken.Empresa,
           .NombreUsuario = Parametros.UsuarioIngreso.Login,
           .NumeroOficina = Parametros.DatosSesionToken.Oficina
       }
        DatabaseSesion.InicializarBaseDatosLocal(database)
        ' The timer is started and the stop flag cleared only after the new local database exists.
        PeldenixModulo.TimerSync.Start()
        PeldenixModulo.DetenerSicronizacion = False
    End Sub

    ''' <summary>
    ''' Enables or disables four menu items, each according to its own transaction check. Every call
    ''' sets each item's state, so a lost permission also disables the item again.
    ''' </summary>
    Private Sub ValidarTransacciones()

        If Helpers.ValidarTransaccion(1001) Then
            mnuCambiarContraseña.IsEnabled = True
        Else
            mnuCambiarContraseña.IsEnabled = False
        End If

        If Helpers.ValidarTransaccion(2202) Then
            mnuSistemaParametros.IsEnabled = True
        Else
            mnuSistemaParametros.IsEnabled = False
        End If

        If Helpers.ValidarTransaccion(2000) Then
            mnuCambiarFechaVentas.IsEnabled = True
        Else
            mnuCambiarFechaVentas.IsEnabled = False
        End If
        If Helpers.ValidarTransaccion(3099) Then
            mnuCambiarFechaTrabajo.IsEnabled = True

        Else
            mnuCambiarFechaTrabajo.IsEnabled = False
        End If

    End Sub

    ''' <summary>
    ''' Adds the plan details control to the slider only in cloud mode or when a debugger is
    ''' attached; otherwise the slider is left unchanged.
    ''' </summary>
    Private Sub CargarFormDetallesPlan()

        If VelraRo.Helper.CloudModoActivo = True Or Debugger.IsAttached Then

            Dim control As New frmPlanPeldenixDetalles
            sliderContent.Items.Add(control)

        End If

    End Sub

#End Region


End Class
