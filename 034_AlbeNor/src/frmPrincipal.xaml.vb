' Builds the main navigation shell. It fills a sidebar with one button per licensed module, lists
' the selected module's menus grouped by category with a text filter, shows a row of shortcut
' buttons, and closes the docked document tabs. CargarModulosUsuario refills the shared Modulos
' list and then calls CrearAccesosDirectos. Selecting a sidebar button stores that module's
' categories in listaCategoriasActual, and FiltrarMenus reads that list to rebuild the panel
' chosen by TipoPanelMenus. Menu and shortcut buttons are enabled only by PermisoSistema entries
' whose Valido is set, and clicks on either go to ItemMenu_Click.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports DevExpress.Xpf.Docking
Imports MaterialDesignThemes.Wpf
Imports VelraRo
Imports BelveRo

Partial Public Class frmPrincipal
    Inherits UserControl


    ''' <summary>
    ''' Returns True once at least frecuenciaMinutosCarteraPorVencer minutes have passed since the
    ''' stored time. For example, with a stored time of 10:00 and a frequency of 30, a call at 10:20
    ''' gives 20 &lt; 30 and returns False, while a call at 10:30 gives 30 and returns True. The
    ''' stored time is only written on the first call, not when True is returned.
    ''' </summary>
    Private Function DeboMostrarNotificacionPorVencer() As Boolean

        Dim _ahora = GetHoraActual()
        ' The comparison with Nothing tests for the default (unset) value of the stored time, so
        ' the first call only records the current time.
        If ultimaVezMostroCarteraPorVencer = Nothing Then
            ultimaVezMostroCarteraPorVencer = _ahora
            'Si es NULL significa que por primera vez 
            'ingresa acá entonces no lo hacemos
            Return False
        End If

        Dim minutosTranscurridos = (_ahora - ultimaVezMostroCarteraPorVencer).TotalMinutes
        If minutosTranscurridos < frecuenciaMinutosCarteraPorVencer Then
            Return False
        End If

        Return True

    End Function

    Private Function GetHoraActual() As DateTime

        Return DateTime.Now()

    End Function

    ''' <summary>
    ''' Closes the tab whose Tag has the same CodInstanciaActual as the given menu. Both members are
    ''' read through late binding on Object. If several tabs match, the last one in Items is closed.
    ''' </summary>
    Public Sub CerrarTab(menu As Object)

        If mdiContainer.Items.Count > 0 AndAlso Not IsNothing(menu) Then

            Dim pestanaActual As DocumentPanel = Nothing
            For Each item As DocumentPanel In mdiContainer.Items
                If item.Tag.CodInstanciaActual = menu.CodInstanciaActual Then
                    pestanaActual = item
                End If
            Next

            If Not IsNothing(pestanaActual) Then
                pnlFormularios.DockController.Close(pestanaActual)
            End If

        End If

    End Sub

    Public Sub CerrarTodasLasPestanas()

        ' ToList takes a snapshot because closing a panel can change mdiContainer.Items while it
        ' is being enumerated. A failure closing one tab is ignored so the remaining tabs still
        ' get closed.
        For Each pestana In mdiContainer.Items.OfType(Of DocumentPanel).ToList
            Try
                pnlFormularios.DockController.Close(pestana)
            Catch ex As Exception

            End Try
        Next

        ' Any panels still in Items after the close loop are released here. Their content is
        ' unregistered and freed, and Content and Tag are cleared so the panels no longer hold
        ' references to the forms.
        For Each tab As DocumentPanel In mdiContainer.Items.OfType(Of DocumentPanel).ToList

            RemoverFormularioAbierto(tab.Content)
            LiberadorFormularios.Liberar(tab.Content)
            tab.Content = Nothing
            tab.Tag = Nothing

        Next

        mdiContainer.Items.Clear()

    End Sub

    Private Sub CargarModulosUsuario()

        ' The 75-unit left margin leaves room for the sidebar, whose module buttons are 70 wide.
        mainPanel.Margin = New Thickness(75, 0, 0, 0)
        pnlSideBar.Visibility = Windows.Visibility.Visible
        pnlSideBar.IsEnabled = True

        Dim _modulosConMenus As List(Of PeldenixModulo) = PeldenixModulo.CargarModulosConMenus(Modulo)

        ' Modulos is shared by all instances, so it must already be assigned. It is refilled here
        ' with only the modules whose code appears in the license configuration.
        Modulos.Clear()
        ' A module is kept if any license entry has the same Modulo code. Modules missing from the
        ' license get no sidebar button.
        For Each chi In _modulosConMenus

            Dim elementos = Parametros.ConfiguracionLicencia.Modulos.Where(Function(x) x.Modulo = chi.Modulo)

            If elementos.Count > 0 Then
                Modulos.Add(chi)
            End If

        Next

        For i = 0 To Modulos.Count - 1

            Dim boton As New BotonSideBar With {
                .Name = Modulos(i).Nombre,
                .ToolTip = Modulos(i).Descripcion,
                .IconoBoton = Modulos(i).Icono,
                .Tag = Modulos(i),
                .Height = 45,
                .Width = 70,
                .Margin = New Thickness(0, 0, 0, 0)
            }

            ' Each button carries its module in Tag, which BotonSideBar_Seleccionado reads back to
            ' build that module's menu.
            AddHandler boton.Seleccionado, AddressOf BotonSideBar_Seleccionado
            pnlBotones.Children.Add(boton)

        Next
        CrearAccesosDirectos()

    End Sub

    Private Sub MostrarVentanaAutorizaciones(sender As Object, mensaje As String)

        Dim _cod As Integer = 0
        ' TryParse leaves _cod at 0 when mensaje is not an integer.
        Integer.TryParse(mensaje, _cod)

    End Sub

    ''' <summary>
    ''' Flattens every menu of every module in Modulos into one list. On the way it sets each
    ''' category's Modulo and each menu's Categoria and Modulo back-references, which later code
    ''' relies on when grouping and filtering.
    ''' </summary>
    Private Function GetMenusTodosModulos() As List(Of PeldenixMenu)

        Dim _menus As New List(Of PeldenixMenu)
        For Each moduloItem In Modulos

            For Each categoria As PeldenixCategoria In moduloItem.ListaCategorias
                categoria.Modulo = moduloItem
                For Each menu In categoria.ListaMenus
                    menu.Categoria = categoria
                    menu.Modulo = categoria.Modulo
                Next
                ' Cloud filtering is skipped while a debugger is attached, so all menus appear
                ' then. RemoveAll changes the category's own list, so removed menus are also gone
                ' from Modulos for later calls.
                If Not Debugger.IsAttached Then
                    If Helper.CloudModoActivo Then
                        categoria.ListaMenus.RemoveAll(Function(m) m.OcultarEnModoCloud = True)
                    Else
                        categoria.ListaMenus.RemoveAll(Function(m) m.MostrarSoloEnModoCloud = True)
                    End If
                End If
                _menus.AddRange(categoria.ListaMenus)
            Next

        Next

        Return _menus

    End Function

    ''' <summary>
    ''' Returns the user's saved shortcuts for the current company, in saved order. If nothing is
    ''' saved, it falls back to every menu flagged AccesoRapido.
    ''' </summary>
    Private Function GetMenusAccesosDirectos() As List(Of PeldenixMenu)

        Dim menusTodos = GetMenusTodosModulos()
        Dim _accesos = AccesosDirectosUsuario.LeerEmpresa(Parametros.EmpresaIngreso.Codigo)

        If _accesos.Count = 0 Then
            Return menusTodos.Where(Function(m) m.AccesoRapido).ToList
        End If

        Dim _menus As New List(Of PeldenixMenu)
        For Each Acceso In _accesos
            ' Saved shortcuts are matched by Titulo, taking the first menu with that title. Titles
            ' with no matching menu are dropped, and a menu matched twice is added only once.
            Dim menu As PeldenixMenu = menusTodos.FirstOrDefault(Function(m) m.Titulo = Acceso.Titulo)
            If IsNothing(menu) = False AndAlso Not _menus.Contains(menu) Then
                _menus.Add(menu)
            End If
        Next

        Return _menus

    End Function

    ''' <summary>
    ''' Rebuilds the shortcut row from scratch each time it is called, so it can be rerun after the
    ''' configuration changes.
    ''' </summary>
    Private Sub CrearAccesosDirectos()

        Dim _permisos As List(Of PermisoSistema) = PermisoSistema.GetPermisosSistema
        Dim _accesosDirectos = GetMenusAccesosDirectos()
        Dim modoDesarrollador As Boolean = False
        If Debugger.IsAttached Then
            modoDesarrollador = True
        End If

        pnlAccesosRapidos.Children.Clear()
        pnlContenedorAccesos.Visibility = Windows.Visibility.Visible
        For Each menu In _accesosDirectos

            ' Beta menus are shown only in developer mode, that is, while a debugger is attached.
            ' Menus that need inventory are skipped when the license lacks inventory.
            If (menu.EnDesarrolloBeta And modoDesarrollador) Or Not menu.EnDesarrolloBeta Then

                Dim _habilitado As Boolean = True
                If menu.RequiereInventario And Not Parametros.ConfiguracionLicencia.ManejaInventario Then
                    _habilitado = False
                End If

                If _habilitado Then

                    Dim boton As New Button With {
                        .Margin = New Thickness(5, 0, 0, 0),
                        .Padding = New Thickness(1),
                        .Height = 30,
                        .Style = Me.FindResource("MaterialDesignFlatButton"),
                        .HorizontalContentAlignment = HorizontalAlignment.Left
                    }
                    AddHandler boton.Click, AddressOf ItemMenu_Click

                    Dim itemMenu As New ItemSideBar With {
                        .Icono = menu.Icono,
                        .TipoMenu = ItemSideBar.TipoItemSideBar.AccesoRapido
                    }

                    'HABILITAMOS LA OPCIÓN DEL MENÚ SI TIENE UN PERMISO VÁLIDO
                    Dim _lstPr = _permisos.Where(Function(p) p.Menu = menu.Formulario)
                    ' Shortcuts match permissions by Formulario only. The module menu matches them
                    ' by Formulario and Parametro instead. The shortcut is enabled if any
                    ' permission for the menu is Valido.
                    Dim _habilitarItem As Boolean = _lstPr.Where(Function(p) p.Valido).Count > 0
                    If _habilitarItem Then
                        itemMenu.IsEnabled = True
                        boton.IsEnabled = True
                    Else
                        itemMenu.IsEnabled = False
                        boton.IsEnabled = False
                    End If

                    itemMenu.ToolTip = menu.Titulo
                    boton.Content = itemMenu

                    boton.Tag = menu
                    ' Shortcut buttons take no keyboard focus and no tab stop, so keyboard
                    ' navigation stays inside the open forms.
                    boton.Focusable = False
                    boton.IsTabStop = False
                    pnlAccesosRapidos.Children.Add(boton)

                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Opens the shortcut editor with every menu of the licensed modules. The shortcut row is
    ''' rebuilt only when the window returns a Boolean True.
    ''' </summary>
    Private Sub BtnConfigAccesos_Click(sender As Object, e As RoutedEventArgs)

        Dim _menus As List(Of PeldenixMenu) = GetMenusTodosModulos()

        Dim ventana As New frmConfigAccesosDirectos With {
            .ListaMenus = _menus,
            .CodigoEmpresa = Parametros.EmpresaIngreso.Codigo
        }

        Dim _resp = PeldenixVentana.Mostrar(ventana,
                                   "Configurar Accesos Directos",
                                   Me,
                                   560,
                                   950,
                                   False,
                                   False,
                                   0,
                                   SizeToContent.Manual,
                                   0D,
                                   0D,
                                   0D)

        If TypeOf _resp Is Boolean AndAlso _resp Then
            CrearAccesosDirectos()
        End If

    End Sub

    ''' <summary>
    ''' Switches the menu panel to the module stored in the clicked sidebar button. Search mode is
    ''' turned off first. That step also clears the filter and refreshes the previous module's
    ''' menus, before CrearMenuModulos replaces them.
    ''' </summary>
    Private Sub BotonSideBar_Seleccionado(sender As Object, e As EventArgs)

        Dim _boton As BotonSideBar = DirectCast(sender, BotonSideBar)
        Dim _Modulo As PeldenixModulo = DirectCast(_boton.Tag, PeldenixModulo)

        DesactivaModoBusqueda()
        lbNombreModulo.Text = _Modulo.Descripcion
        ' Panel type "2" shows the module name in a separate header. Any other type hides that
        ' header.
        If RegistroWindows.Inicio.TipoPanelMenus = "2" Then
            brdModulo.Visibility = Windows.Visibility.Visible
            TxtModulo.Text = $"Módulo - {lbNombreModulo.Text}"
            TxtModulo.Visibility = Windows.Visibility.Visible
        Else
            TxtModulo.Visibility = Windows.Visibility.Collapsed
            brdModulo.Visibility = Windows.Visibility.Collapsed
        End If

        CrearMenuModulos(_Modulo)

        ' Other sidebar buttons are deselected by comparing Name, which holds the module's Nombre,
        ' so only the clicked module stays highlighted.
        For Each item In pnlBotones.Children

            If TypeOf item Is BotonSideBar AndAlso _boton.Name <> item.Name Then
                item.DesSeleccionar()
            End If

        Next

    End Sub

    Private Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        ' The search button toggles search mode: if the text box is already visible, the click
        ' exits search.
        If CInt(txbBusqueda.Visibility) = Visibility.Visible Then
            DesactivaModoBusqueda()
            Return
        End If
        ActivaModoBusqueda()
    End Sub

    Private Sub ActivaModoBusqueda()

        Try

            txbBusqueda.Visibility = Visibility.Visible
            lbNombreModulo.Visibility = Visibility.Collapsed
            icoBuscar.Kind = PackIconKind.Close
            btnBuscar.Foreground = Brushes.Red
            bordeNombreModulo.Background = Brushes.White
            txbBusqueda.Focus()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub DesactivaModoBusqueda()

        btnBuscar.Visibility = Visibility.Visible
        txbBusqueda.Visibility = Visibility.Collapsed
        lbNombreModulo.Visibility = Visibility.Visible
        icoBuscar.Kind = PackIconKind.Magnify
        btnBuscar.Foreground = Brushes.White
        ' Clearing the text makes FiltrarMenus run with an empty filter. Contains("") is always
        ' true, so every menu of the current module shows again.
        bordeNombreModulo.Background = Me.FindResource("MaterialDesign.Brush.Primary")
        txbBusqueda.Text = ""
        FiltrarMenus()

    End Sub

    ''' <summary>
    ''' Filters the current module's menus by matching the lowered, trimmed search text against
    ''' Titulo, Formulario or Descripcion. For example, " Fact " becomes "fact" and matches the
    ''' Titulo "Facturas". A null Descripcion counts as an empty string.
    ''' </summary>
    Public Sub FiltrarMenus()

        Dim filtro As String = txbBusqueda.Text.Trim.ToLower

        Dim listaMenusTotal As New List(Of PeldenixMenu)
        For Each categoria As PeldenixCategoria In listaCategoriasActual
            Dim listaMenusFiltrada As List(Of PeldenixMenu) =
                (From m In categoria.ListaMenus
                 Where _
                    m.Titulo.ToLower.Contains(filtro) OrElse
                    m.Formulario.ToLower.Contains(filtro) OrElse
                    If(m.Descripcion, "").ToLower.Contains(filtro)
                 ).ToList
            For Each m In listaMenusFiltrada
                m.Categoria = categoria
                m.Modulo = categoria.Modulo
                listaMenusTotal.Add(m)
            Next
        Next

        ' TipoPanelMenus "2" builds the new-style panel, and "3" rebuilds neither panel. Any other
        ' value builds the old-style panel.
        If RegistroWindows.Inicio.TipoPanelMenus = "2" Then

            bordeNombreModulo.Visibility = Visibility.Collapsed
            pnlMenus_New.Visibility = Visibility.Visible
            pnlMenus_Old.Visibility = Visibility.Collapsed

            GenerarMenu_New(listaMenusTotal)

        ElseIf RegistroWindows.Inicio.TipoPanelMenus <> "3" Then

            bordeNombreModulo.Visibility = Visibility.Visible
            pnlMenus_Old.Visibility = Visibility.Visible
            pnlMenus_New.Visibility = Visibility.Collapsed

            GenerarMenu_Old(listaMenusTotal)

        End If

    End Sub

    Private Sub CrearMenuModulos(_Modulo As PeldenixModulo)

        ' Each category's Modulo is set here because FiltrarMenus copies it onto every menu it
        ' keeps.
        listaCategoriasActual = _Modulo.ListaCategorias
        For Each categoria In listaCategoriasActual
            categoria.Modulo = _Modulo
        Next
        FiltrarMenus()

    End Sub


    ''' <summary>
    ''' Builds the old-style panel as one StackPanel per category: a header followed by one flat
    ''' button per visible menu.
    ''' </summary>
    Private Sub GenerarMenu_Old(listaMenus As List(Of PeldenixMenu))

        stackMenus_Old.Children.Clear()
        Dim devTime = Debugger.IsAttached

        Dim seguridad As List(Of PermisoSistema) = PermisoSistema.GetPermisosSistema()
        ' Valid permissions are stored as "Menu|Parametros" keys so each menu can be checked with
        ' one set lookup.
        Dim seguridadMenu = New HashSet(Of String)(seguridad.Where(Function(p) p.Valido).Select(Function(p) $"{p.Menu}|{p.Parametros}"))

        ' Menus with an empty Formulario are dropped before grouping. Groups are keyed by the
        ' Categoria object that FiltrarMenus assigned.
        Dim menusAgruparCategoria = listaMenus.
            Where(Function(m) Not String.IsNullOrWhiteSpace(m.Formulario)).
            GroupBy(Function(m) m.Categoria).
            ToList

        For Each grupoMenu In menusAgruparCategoria

            Dim categoria As PeldenixCategoria = grupoMenu.Key
            Dim _stackPanel As New StackPanel

            Dim _encabezado As New ItemSideBar With {
                .Titulo = categoria.Titulo,
                .Icono = categoria.Icono
            }
            _stackPanel.Children.Add(_encabezado)

            Dim itemCount = 0
            For Each item In grupoMenu

                If item.EnDesarrolloBeta AndAlso Not devTime Then Continue For

                'Si requiere inventario y
                'el parámetro es falso entonces omito el menú
                If item.RequiereInventario AndAlso Not Parametros.ConfiguracionLicencia.ManejaInventario Then
                    Continue For
                End If

                ' The key pairs Formulario with Parametro, so the same form opened with different
                ' parameters can have separate permissions. For example, Formulario "frmVentas"
                ' with Parametro "1" matches only a valid permission "frmVentas|1".
                Dim llaveSeguridadMenu = $"{item.Formulario}|{item.Parametro}"
                Dim _tieneAcceso As Boolean = seguridadMenu.Contains(llaveSeguridadMenu)

                ' Without permission, the menu is still shown but disabled, not hidden.
                Dim boton As New Button With {
                        .Margin = New Thickness(-4, 0, 2, 0),
                        .Style = Me.FindResource("MaterialDesignFlatButton"),
                        .HorizontalContentAlignment = HorizontalAlignment.Left,
                        .IsEnabled = _tieneAcceso,
                        .Tag = item
                    }

                AddHandler boton.Click, AddressOf ItemMenu_Click

                Dim menu As New ItemSideBar With {
                        .Titulo = item.Titulo,
                        .Icono = item.Icono,
                        .TipoMenu = ItemSideBar.TipoItemSideBar.Menu,
                        .VerticalAlignment = VerticalAlignment.Center,
                        .IsEnabled = _tieneAcceso
                    }

                If Not String.IsNullOrWhiteSpace(item.Descripcion) Then
                    menu.ToolTip = item.Descripcion
                End If
                boton.Content = menu

                _stackPanel.Children.Add(boton)
                itemCount += 1
            Next

            ' A category is added only if at least one of its menus survived the beta and
            ' inventory checks, so empty headers never appear.
            If itemCount > 0 Then stackMenus_Old.Children.Add(_stackPanel)

        Next

    End Sub

End Class
