' Runs the main screen's global menu search and also holds some unrelated menu, mouse and
' document-tab handlers. Opening the search positions the popup, loads the module categories once
' and restarts a debounce timer. Each timer tick matches menu titles against every typed word,
' ignoring case and accents, and builds result buttons after permission, license and debug checks;
' when flagged, it also rebuilds the recent-access buttons from a JSON file. Keyboard handlers
' move focus and typed text between the search box and the result buttons. Recent accesses are
' kept per company, at most three are added, and the _recientesPendientes flag makes the next tick
' reload them after each save.
Imports System.IO
Imports System.Runtime.Versioning
Imports System.Threading
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Threading
Imports DevExpress.Mvvm.Native
Imports Newtonsoft.Json

Partial Public Class frmPrincipal
    Inherits System.Windows.Controls.UserControl



    ''' <summary>
    ''' When both strings parse as Version the comparison is numeric, so "1.10" is greater than
    ''' "1.9". Otherwise it falls back to ordinal character order, where "1.10" is not greater than
    ''' "1.9" because '1' sorts before '9'.
    ''' </summary>
    Private Shared Function EsVersionMayor(a As String, b As String) As Boolean
        Dim version_a As Version = Nothing
        Dim version_b As Version = Nothing
        If Version.TryParse(a, version_a) AndAlso Version.TryParse(b, version_b) Then
            Return version_a > version_b
        End If
        Return String.CompareOrdinal(a, b) > 0
    End Function

    Private Sub MnuCambiarFechaBloqueoCon_Click(sender As Object, e As RoutedEventArgs)
        CambiarFechaBloqueoContabilidad()
    End Sub

    Private Sub MnuCambiarFechaBloqueoInv_Click(sender As Object, e As RoutedEventArgs)
        CambiarFechaBloqueoinventario()
    End Sub


#Region "MouseCapture"

    ''' <summary>
    ''' Each move while connected pushes the one-shot timer's due time to 300000 ms, with a period
    ''' of -1. Its callback therefore fires only after five minutes without mouse movement.
    ''' </summary>
    Private Sub UserControl_MouseMove(sender As Object, e As MouseEventArgs)
        If Conectado Then
            lastMousePosition = Mouse.GetPosition(Me)
            tmrMouseCapture.Change(300000, -1)
        End If
    End Sub
#End Region

#Region "Buscador General"
    ''' <summary>
    ''' Only closes the popup and is used for Escape. A popup that is already closed is left as it
    ''' is.
    ''' </summary>
    Private Sub AjustarToolTip()
        If tooltipBusqueda.IsOpen Then
            tooltipBusqueda.IsOpen = False
        End If
    End Sub

    ''' <summary>
    ''' Appends every module's categories to the shared list. AbrirBusquedaGeneral calls it only
    ''' while that list is empty, so it loads once; calling it again would add each category a
    ''' second time.
    ''' </summary>
    Private Sub CargarTodasCategorias()
        For Each moduloItem In Modulos
            listadoCategoriaGeneral.AddRange(moduloItem.ListaCategorias)
        Next
    End Sub

    ''' <summary>
    ''' Returns porcentaje percent of valorTotal, converted to Integer by implicit rounding; for
    ''' example, 50 of 1385 gives 692.5, which becomes 692. A percentage outside 0 to 100 throws,
    ''' and the catch returns the two buttons' widths plus 13 instead.
    ''' </summary>
    Public Function CalcularPorcentaje(valorTotal As Double, porcentaje As Double) As Integer
        Try
            If (porcentaje < 0) OrElse (porcentaje > 100) Then
                Throw New ArgumentException("El porcentaje debe estar en el rango de 0 a 100.")
            End If
            Return (porcentaje / 100.0) * valorTotal
        Catch ex As Exception
            Return btnBuscadorGeneral.ActualWidth + btnSalir.ActualWidth + 13
        End Try
    End Function


    Private Sub btnBuscadorGeneral_Click(sender As Object, e As RoutedEventArgs)
        AbrirBusquedaGeneral()
    End Sub
    Private Sub AbrirBusquedaGeneral()
        Dim ventanaPrincipal As Window = Application.Current.MainWindow
        Dim AnchoVentana As Double = ventanaPrincipal.ActualWidth
        Dim AnchoBuscadorGeneral As Double = CalcularPorcentaje(AnchoVentana, 50) 'Para el max ancho buscador personalizado
        ' Windows up to 1385 wide anchor the popup to the main panel, centered at half the window
        ' width. It is shifted up by the window height less twice the top bar height. Wider
        ' windows anchor it to the search button, at the button's width, 27 pixels up.
        If AnchoVentana <= 1385 Then 'Para pantallas menores que 1366 el login toma 19 pixeles en modo Maximizado, Es la mayoria de computadoras de escritorio
            tooltipBusqueda.PlacementTarget = pnlPrincipal
            tooltipBusqueda.Width = AnchoBuscadorGeneral
            tooltipBusqueda.HorizontalAlignment = HorizontalAlignment.Center
            tooltipBusqueda.VerticalOffset = (ventanaPrincipal.ActualHeight * -1) + (pnlBarraSuperior.Height * 2) 'En 1366 pantallas PC de escritorio abre hasta arriba
        Else
            tooltipBusqueda.PlacementTarget = btnBuscadorGeneral
            tooltipBusqueda.Width = btnBuscadorGeneral.ActualWidth
            tooltipBusqueda.HorizontalAlignment = HorizontalAlignment.Left
            tooltipBusqueda.VerticalOffset = -27 'Para usuarios con laptops pantallas mas grandes donde el login toma menos pixeles al maximizarlo
        End If


        ' ActualWidth reflects the last layout pass, so this offset uses the width measured before
        ' the Width just assigned takes effect.
        tooltipBusqueda.HorizontalOffset = tooltipBusqueda.ActualWidth
        tooltipBusqueda.IsOpen = True

        If listadoCategoriaGeneral.Count = 0 Then
            CargarTodasCategorias()
        End If

        ' Tells the next timer tick to reload the recent accesses from disk; the tick clears the
        ' flag after doing so.
        _recientesPendientes = True


        EjecutarBusqueda()
        EnfocarBuscadorAlAbrir()
    End Sub


    ''' <summary>
    ''' Each opening therefore starts from an empty query.
    ''' </summary>
    Private Sub tooltipBusqueda_Closed(sender As Object, e As EventArgs)
        txbBusquedaGeneral.Text = ""
    End Sub

    Private Sub txbBusquedaGeneral_TextChanged(sender As Object, e As TextChangedEventArgs)
        EjecutarBusqueda()

    End Sub
    ''' <summary>
    ''' Stop followed by Start restarts the interval, so a burst of keystrokes leads to a single
    ''' tick after the last one.
    ''' </summary>
    Private Sub EjecutarBusqueda()

        TimerBusquedaGeneral.Stop()
        TimerBusquedaGeneral.Start()
    End Sub

    ''' <summary>
    ''' Resets the results area, the recents area and the counter to the empty state.
    ''' </summary>
    Private Sub LimpiarBusqueda()
        pnlMenusBusqueda.Children.Clear()
        pnlAccesosRecientes.Children.Clear()
        pnlContenedorRecientes.Visibility = Visibility.Collapsed
        lbCantResultados.Content = "0 Resultados"
    End Sub

    Private Sub timerBuscaGeneral(sender As Object, e As EventArgs)

        TimerBusquedaGeneral.Stop()
        ' Index of the result button that holds keyboard focus, or -1, so the same position can be
        ' refocused after the buttons are rebuilt.
        Dim seleccionAnterior As Integer = (pnlMenusBusqueda.Children _
                                        .OfType(Of Button)() _
                                        .ToList() _
                                        .FindIndex(Function(ByVal b) b.IsKeyboardFocusWithin))

        ' Normalizes the query by trimming it, lowercasing it, removing accents and splitting on
        ' single spaces. Split always yields at least one element, so an empty query becomes [""],
        ' and Contains("") matches every title. A double space, as in "fac  cli", yields
        ' ["fac","","cli"], and the empty word matches everything.
        Dim listadoBusqueda As List(Of String) = Helpers.QuitarAcentos(txbBusquedaGeneral.Text.Trim.ToLower).Split(" "c).ToList
        Dim listadoFinalBusqueda As List(Of PeldenixMenu) = New List(Of PeldenixMenu)

        If listadoBusqueda.Count > 0 Then


            ' A blank query lists menus capped at NotasVersionTamanoPagina results. When there is
            ' text, cantMaxima stays 0, which means no cap.
            Dim cantMaxima As Int32 = 0
            If String.IsNullOrWhiteSpace(txbBusquedaGeneral.Text) Then
                cantMaxima = NotasVersionTamanoPagina
            End If

            For Each categoria In listadoCategoriaGeneral

                ' Each word narrows the category's list further, so a title must contain every
                ' word. For example, "caja rep" matches "Reporte de caja".
                Dim TempListadoMenus As List(Of PeldenixMenu) = categoria.ListaMenus
                For Each palabra In listadoBusqueda
                    TempListadoMenus = TempListadoMenus.Where(Function(m) (Helpers.QuitarAcentos(m.Titulo.ToLower).Contains(palabra))).ToList
                Next
                For Each menu In TempListadoMenus
                    ' Writes the category and module onto the shared menu object.
                    ' CrearMenuGenerales later reads Modulo.Nombre from it, and
                    ' SalvarMenusRecientesADisco reads Modulo from it.
                    menu.Categoria = categoria
                    menu.Modulo = categoria.Modulo
                    listadoFinalBusqueda.Add(menu)
                    ' This Exit For leaves only the menus loop. The same check below is what stops
                    ' the categories loop once the cap is reached.
                    If cantMaxima > 0 And listadoFinalBusqueda.Count >= cantMaxima Then
                        Exit For
                    End If
                Next
                If cantMaxima > 0 And listadoFinalBusqueda.Count >= cantMaxima Then
                    Exit For
                End If
            Next

            CrearMenuGenerales(listadoFinalBusqueda)

            ' Recents are rebuilt only when flagged, not on every keystroke.
            If _recientesPendientes Then
                Dim menusRecientes As List(Of PeldenixMenuRecientes) = LeerMenusRecientesDeDisco()
                CrearMenusRecientes(menusRecientes)
                _recientesPendientes = False
            End If
        End If

        ' With no previously focused result, the list starts from the top.
        If seleccionAnterior < 0 Then
            scrollMenusBusqueda.ScrollToTop()
        End If

        RestaurarFocoBusqueda(seleccionAnterior)
    End Sub

#Region "Teclado"
    ''' <summary>
    ''' Refocuses the same index, clamped to the new count; for example, focus on index 4 with 3 new
    ''' results moves to index 2. UpdateLayout lets the new buttons be laid out before Focus and
    ''' BringIntoView. If focus still lies outside the panel, it goes back to the search box.
    ''' Nothing happens while the popup is closed.
    ''' </summary>
    Private Sub RestaurarFocoBusqueda(seleccionAnterior As Integer)
        If Not tooltipBusqueda.IsOpen Then Exit Sub
        If seleccionAnterior >= 0 Then
            scrollMenusBusqueda.UpdateLayout()
            Dim tempListaBotonesMenu As List(Of Button) = pnlMenusBusqueda.Children.OfType(Of Button)().ToList()
            If tempListaBotonesMenu.Count > 0 Then
                Dim objetivo As Button = tempListaBotonesMenu(Math.Min(seleccionAnterior, tempListaBotonesMenu.Count - 1))
                objetivo.Focus()
                objetivo.BringIntoView()
            End If
        End If
        If Not pnlBusquedaGeneral.IsKeyboardFocusWithin Then
            RegresarFocoBuscador()
        End If
    End Sub

    Private Sub pnlBusquedaGeneral_PreviewKeyDown(sender As Object, e As KeyEventArgs)


        ' Only plain keys, with Shift allowed, are handled here. Alt and Ctrl combinations pass
        ' through untouched.
        If (Keyboard.Modifiers And (ModifierKeys.Alt Or ModifierKeys.Control)) = 0 Then
            Dim enTextBox As Boolean = txbBusquedaGeneral.IsKeyboardFocusWithin
            Select Case e.Key
                Case Key.Escape
                    AjustarToolTip()
                    e.Handled = True

                Case Key.Down
                    MoverSeleccionBusqueda(1)
                    e.Handled = True
                Case Key.Up
                    MoverSeleccionBusqueda(-1)
                    e.Handled = True

                ' When a result button holds focus, Space and Backspace edit the query and send
                ' focus back to the box. Inside the box they keep their normal behavior.
                Case Key.Space
                    If Not enTextBox Then
                        EscribirEnBuscador(" ")
                        e.Handled = True
                    End If
                Case Key.Back
                    If Not enTextBox Then
                        BorrarEnBuscador()
                        e.Handled = True
                    End If
                Case Key.Enter, Key.Return
                    ' Enter is marked handled only when there was an item to activate.
                    e.Handled = AbrirItemBusquedaSeleccionado()

                ' Caret and delete keys pressed on a result button return focus to the search box;
                ' the key itself is consumed.
                Case Key.Left, Key.Right, Key.Home, Key.End, Key.Delete
                    If Not enTextBox Then
                        RegresarFocoBuscador()
                        e.Handled = True
                    End If
            End Select
        End If


    End Sub
    ''' <summary>
    ''' Characters typed while a result button has focus are appended to the query. Control
    ''' characters are skipped because Backspace is already handled in PreviewKeyDown.
    ''' </summary>
    Private Sub pnlBusquedaGeneral_PreviewTextInput(sender As Object, e As TextCompositionEventArgs)
        Dim enTextBox As Boolean = txbBusquedaGeneral.IsKeyboardFocusWithin
        If Not enTextBox AndAlso Not String.IsNullOrEmpty(e.Text) Then 'Para evitar Backspace, descartamos caracteres de control:
            If Not e.Text.Any(Function(c) Char.IsControl(c)) Then
                EscribirEnBuscador(e.Text)
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lists menu results first and then recents, if those are visible. This order is the sequence
    ''' that arrow-key navigation follows.
    ''' </summary>
    Private Function ObtenerItemsBusqueda() As List(Of Button)

        Dim items As List(Of Button) = pnlMenusBusqueda.Children _
                                    .OfType(Of Button)() _
                                    .ToList()
        If pnlContenedorRecientes.Visibility = Visibility.Visible Then
            items.AddRange(pnlAccesosRecientes.Children _
                           .OfType(Of Button)())
        End If

        Return items
    End Function

    ''' <summary>
    ''' With no button focused, Down picks the first item and Up the last. Up from the first item
    ''' returns to the search box, and Down past the last wraps around; with 4 items and focus on
    ''' index 3, Down goes to index 0.
    ''' </summary>
    Private Sub MoverSeleccionBusqueda(direccion As Integer)
        Dim items As List(Of Button) = ObtenerItemsBusqueda()
        If items.Count = 0 Then Return
        Dim seleccionActual As Integer = items.FindIndex(Function(i) i.IsKeyboardFocusWithin)
        Dim nuevaPosicion As Integer

        If seleccionActual < 0 Then
            nuevaPosicion = If(direccion > 0, 0, items.Count - 1)
        Else
            nuevaPosicion = seleccionActual + direccion
            If nuevaPosicion < 0 Then
                RegresarFocoBuscador()
                Return
            End If

            If nuevaPosicion > (items.Count - 1) Then
                nuevaPosicion = 0
            End If
        End If

        items(nuevaPosicion).Focus()
        items(nuevaPosicion).BringIntoView()
    End Sub

    ''' <summary>
    ''' Activates the focused item, or the first item if none is focused. Raising ClickEvent runs
    ''' the same handler a mouse click would run.
    ''' </summary>
    Private Function AbrirItemBusquedaSeleccionado() As Boolean
        Dim items As List(Of Button) = ObtenerItemsBusqueda()
        If items.Count = 0 Then Return False
        Dim objetivo As Button = If(items.FirstOrDefault(Function(i) i.IsKeyboardFocusWithin),
                                    items.First())
        objetivo.RaiseEvent(New RoutedEventArgs(Button.ClickEvent, objetivo))
        Return True
    End Function


    ''' <summary>
    ''' Appends the text, then puts focus and the caret at the end of the box, so typing continues
    ''' there.
    ''' </summary>
    Private Sub EscribirEnBuscador(texto As String)
        txbBusquedaGeneral.Text += texto
        RegresarFocoBuscador()
    End Sub


    ''' <summary>
    ''' Removes the last character; an empty box stays empty.
    ''' </summary>
    Private Sub BorrarEnBuscador()
        Dim textoActual As String = txbBusquedaGeneral.Text
        If textoActual.Length > 0 Then
            txbBusquedaGeneral.Text = textoActual.Substring(0, textoActual.Length - 1)
        End If
        RegresarFocoBuscador()
    End Sub

    ''' <summary>
    ''' Sets both logical and keyboard focus, and moves the caret to the end so appended text
    ''' continues after it.
    ''' </summary>
    Private Sub RegresarFocoBuscador()
        txbBusquedaGeneral.Focus()
        Keyboard.Focus(txbBusquedaGeneral)
        txbBusquedaGeneral.CaretIndex = txbBusquedaGeneral.Text.Length
    End Sub

#End Region


#Region "Controles UX"
    ''' <summary>
    ''' Rebuilds the result buttons from scratch. Menus without a Formulario are skipped, and beta
    ''' menus appear only while a debugger is attached.
    ''' </summary>
    Private Sub CrearMenuGenerales(listaMenus As List(Of PeldenixMenu))
        Dim ListadoPermisosUsuario As List(Of PermisoSistema) = PermisoSistema.GetPermisosSistema
        pnlMenusBusqueda.Children.Clear()
        lbMenus.Content = "Menús"

        Dim soloDebug As Boolean = Debugger.IsAttached


        For Each menu In listaMenus.Where(Function(m) Not String.IsNullOrWhiteSpace(m.Formulario))
            If (menu.EnDesarrolloBeta And soloDebug) Or (Not menu.EnDesarrolloBeta) Then

                Dim tienePermisos As Boolean = True

                If menu.RequiereInventario And Not Parametros.ConfiguracionLicencia.ManejaInventario Then
                    tienePermisos = False
                End If
                ' A permission matches when its "Menu|Parametros" string equals the menu's
                ' "Formulario|Parametro" string.
                Dim tempPer As IEnumerable(Of PermisoSistema) = ListadoPermisosUsuario.Where(Function(p) $"{p.Menu}|{p.Parametros}" = $"{menu.Formulario}|{menu.Parametro}")
                ' A menu needs at least one valid permission for its Formulario and Parametro. No
                ' matching entry hides it, as does requiring inventory when the license lacks it.
                If tempPer.Where(Function(p) p.Valido).Count = 0 Then tienePermisos = False

                If tienePermisos Then
                    Dim tempi As New ItemSideBar() With {
                        .Titulo = menu.Titulo,
                        .Icono = menu.Icono,
                        .TipoMenu = ItemSideBar.TipoItemSideBar.BusquedaMenus,
                        .Subtitulo = menu.Descripcion,
                        .TextoAdicional = menu.Modulo.Nombre,
                        .Width = txbBusquedaGeneral.ActualWidth - 50
                    }
                    ' Rows whose description is longer than 50 characters are 50 high, and all
                    ' others are 40. A null description counts as empty.
                    Dim tempBoton As New Button With {
                        .Style = Me.FindResource("ItemResultadoBusqueda"),
                        .Focusable = True,
                        .Height = IIf((If(String.IsNullOrWhiteSpace(menu.Descripcion), "", menu.Descripcion)).Length > 50, 50, 40)
                        }
                    AddHandler tempBoton.Click, AddressOf ItemMenu_Click
                    tempBoton.Content = tempi
                    tempBoton.Tag = menu
                    pnlMenusBusqueda.Children.Add(tempBoton)
                End If

            End If


        Next
        ' The counter reflects the buttons actually shown after all filters, not the number of
        ' title matches.
        If pnlMenusBusqueda.Children.Count <= 0 Then
            lbMenus.Content = "Su búsqueda no coincide con ningún Menú."
        End If

        lbCantResultados.Content = $"{pnlMenusBusqueda.Children.Count} Resultados"
    End Sub

    ''' <summary>
    ''' Shows only recents of the logged-in company that have a Formulario, and applies the same
    ''' permission rule as the results.
    ''' </summary>
    Private Sub CrearMenusRecientes(listado As List(Of PeldenixMenuRecientes))
        Dim ListadoPermisosUsuario As List(Of PermisoSistema) = PermisoSistema.GetPermisosSistema()


        pnlAccesosRecientes.Children.Clear()

        For Each menu In listado.Where(Function(m) m.CodigoEmpresa = Parametros.EmpresaIngreso.Codigo AndAlso Not String.IsNullOrWhiteSpace(m.Formulario))
            ' The container becomes visible once any such entry exists, even if its permission
            ' check fails. Only LimpiarBusqueda collapses it again.
            pnlContenedorRecientes.Visibility = Visibility.Visible

            Dim tienePermiso As Boolean = True
            Dim tempPer As IEnumerable(Of PermisoSistema) = ListadoPermisosUsuario.Where(Function(p) $"{p.Menu}|{p.Parametros}" = $"{menu.Formulario}|{menu.Parametro}")
            If tempPer.Where(Function(p) p.Valido).Count = 0 Then
                tienePermiso = False
            End If

            If tienePermiso Then
                Dim tempi As New ItemSideBar() With {
                    .Titulo = menu.TituloMenu,
                    .Icono = menu.Icono,
                    .TipoMenu = ItemSideBar.TipoItemSideBar.BusquedaMenus,
                    .Subtitulo = menu.Descripcion,
                    .TextoAdicional = menu.NombreModulo,
                    .Width = txbBusquedaGeneral.ActualWidth - 50
                    }
                Dim tempBoton As New Button With {
                    .Style = Me.FindResource("ItemResultadoBusqueda"),
                    .Focusable = True,
                    .Height = IIf((If(String.IsNullOrWhiteSpace(menu.Descripcion), "", menu.Descripcion)).Length > 50, 50, 40)
                    }
                AddHandler tempBoton.Click, AddressOf ItemMenuReciente_Click
                tempBoton.Content = tempi
                tempBoton.Tag = menu
                pnlAccesosRecientes.Children.Add(tempBoton)
            End If
        Next
    End Sub

#End Region


#Region "backup Menus Recientes"
    ''' <summary>
    ''' A missing file, a read or parse error, or a null result all yield an empty list, except
    ''' that with errorLecturaDaNothing a read error (file locked or denied) returns Nothing.
    ''' </summary>
    Private Function LeerMenusRecientesDeDisco(Optional errorLecturaDaNothing As Boolean = False) As List(Of PeldenixMenuRecientes)
        Try
            If File.Exists(ArchivoBackup) Then
                Dim menus = JsonConvert.DeserializeObject(Of List(Of PeldenixMenuRecientes))(File.ReadAllText(ArchivoBackup))
                If menus IsNot Nothing Then Return menus
            End If
        Catch ex As Exception When errorLecturaDaNothing AndAlso (TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException)
            Return Nothing
        Catch ex As Exception
        End Try
        Return New List(Of PeldenixMenuRecientes)()
    End Function
    ''' <summary>
    ''' With Datos, merges a new record for it into the stored list; without Datos, rewrites the
    ''' list as read. It then flags the recents for reload on the next tick. Failures are ignored.
    ''' </summary>
    Private Sub SalvarMenusRecientesADisco(Optional Datos As PeldenixMenu = Nothing)
        ' A file that cannot be read now is left as it is, so its stored recents are not erased.
        Dim menusRecientes As List(Of PeldenixMenuRecientes) = LeerMenusRecientesDeDisco(True)
        If menusRecientes Is Nothing Then Return

        Try
            If Not IsNothing(Datos) Then
                Dim RecienteTemp As New PeldenixMenuRecientes With {.CodigoEmpresa = Parametros.EmpresaIngreso.Codigo,
                                                                 .TituloMenu = Datos.Titulo,
                                                                 .Formulario = Datos.Formulario,
                                                                 .Descripcion = Datos.Descripcion,
                                                                 .NombreModulo = Datos.Modulo.Nombre,
                                                                 .NombreCompilado = Datos.Modulo.NombreCompilado,
                                                                 .Parametro = Datos.Parametro,
                                                                 .MaxCantVentanas = Datos.MaxCantVentanas,
                                                                 .Base64Icon = Datos.Base64Icon
                                                                 }
                menusRecientes = ActualizarMenusRecientes(menusRecientes, RecienteTemp)
            End If
            Dim textMenuRecientes As String = JsonConvert.SerializeObject(menusRecientes)
            EscribirJsonArchivo(textMenuRecientes)
            _recientesPendientes = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Works on the current company's entries, with the oldest entry at index 0. When there are 3
    ''' or more, one is dropped and the new one is appended. For example, [A,B,C] plus B gives
    ''' [A,C,B], and [A,B,C] plus D gives [B,C,D]. The result puts the current company's entries
    ''' first, followed by every other company's entries unchanged.
    ''' </summary>
    Private Function ActualizarMenusRecientes(menusRecientes As List(Of PeldenixMenuRecientes), menuActual As PeldenixMenuRecientes) As List(Of PeldenixMenuRecientes)
        Dim RecientesEmpresas As List(Of PeldenixMenuRecientes) = menusRecientes _
            .Where(Function(m) m.CodigoEmpresa = Parametros.EmpresaIngreso.Codigo) _
            .ToList()

        ' An entry with the same Formulario and Parametro is removed first so it is not listed twice.
        RecientesEmpresas.RemoveAll(Function(m) m.Formulario = menuActual.Formulario AndAlso m.Parametro = menuActual.Parametro)

        If RecientesEmpresas.Count >= 3 Then RecientesEmpresas.RemoveAt(0)

        RecientesEmpresas.Add(menuActual)


        Dim otrosMenus As IEnumerable(Of PeldenixMenuRecientes) =
            menusRecientes.Where(Function(m) m.CodigoEmpresa <> Parametros.EmpresaIngreso.Codigo)

        Dim result = RecientesEmpresas _
                     .Concat(otrosMenus) _
                     .ToList()

        Return result
    End Function


    ''' <summary>
    ''' Deleting first makes the append-mode writer start a new file, so the old content is
    ''' replaced. Errors are ignored.
    ''' </summary>
    Private Sub EscribirJsonArchivo(texto As String)
        Try
            If File.Exists(ArchivoBackup) Then File.Delete(ArchivoBackup)
            Using ArchivoBackupMenus As New StreamWriter(ArchivoBackup, True)
                ArchivoBackupMenus.WriteLine(texto) '' Creando contenido de archivo
                ArchivoBackupMenus.Flush()
            End Using
        Catch ex As Exception
        End Try
    End Sub

#End Region
#End Region

    ''' <summary>
    ''' Opens the local table audit window from a mouse press on the popup.
    ''' </summary>
    Private Sub PopUpAuditarBDLocal_MouseDown(sender As Object, e As MouseButtonEventArgs)
        PeldenixVentana.Mostrar(New frmAdutoriaBaseDatosLocal, "Auditoria de Tablas Locales", Me, 600, 900, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)
    End Sub


    ''' <summary>
    ''' When the selected document tab changes, the previous document's content is detached from
    ''' VelraRo.Observable and the new one is attached, if they implement IObserver. A form already
    ''' known gets an ActualizarDatos broadcast; otherwise it is registered as opened. Exceptions
    ''' are swallowed.
    ''' </summary>
    Private Sub mdiContainer_SelectedItemChanged(sender As Object, e As DevExpress.Xpf.Docking.Base.SelectedItemChangedEventArgs)
        Try
            Dim OldDocument As DevExpress.Xpf.Docking.DocumentPanel = e.OldItem

            If Not IsNothing(OldDocument) Then
                Dim OldObserver = OldDocument.Content
                If TypeOf OldObserver Is VelraRo.IObserver Then
                    VelraRo.Observable.Detach(OldObserver)
                End If
            End If

            Dim Document As DevExpress.Xpf.Docking.DocumentPanel = e.Item

            If Not IsNothing(Document) Then
                Dim Observer = Document.Content
                If TypeOf Observer Is VelraRo.IObserver Then
                    VelraRo.Observable.Attach(Observer)
                    If EsFormularioExistente(Observer) Then
                        PeldenixModulo.ActualizarObservadores(VelraRo.TiposEventosObservables.ActualizarDatos)
                    Else
                        RegistrarFormularioAbierto(Observer)
                    End If

                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
