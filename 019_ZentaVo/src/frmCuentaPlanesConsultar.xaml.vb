' Loads every plan with its account count and the account cache from background calls, shows the
' plans in one grid, and lists a focused plan's accounts both in a second grid and as a folder
' tree built from their codes. The loading steps run in a fixed order: grid columns first, then
' accounts, then plans. Because plans reach the grid only after the accounts load, focusing a plan
' filters an account list that is already filled. ListaCuentas is shared by both loaders and the
' selection handler, and versionVistaCuentas lets a delayed tree build notice that a newer
' selection replaced it.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports VelraRo.Seguridad
Imports AlbeNor

Public Class frmCuentaPlanesConsultar

    Property FormPadre As UserControl

    ''' <summary>
    ''' Set only after the first full load finishes, so a later Loaded event, which WPF raises again
    ''' when the control re-enters the visual tree, does not rebuild the columns or reload the data.
    ''' </summary>
    Dim cargoForm As Boolean
    ''' <summary>
    ''' Replaced by a successful plan load; after a failed load the previous list stays.
    ''' </summary>
    Dim ListaPlanes As New List(Of Plan)
    ''' <summary>
    ''' Account cache that every plan selection filters; it starts empty and keeps its old contents
    ''' when a load fails.
    ''' </summary>
    Dim ListaCuentas As New List(Of Cuenta)
    ''' <summary>
    ''' Raised on each plan selection; a tree build started earlier compares its own copy with this
    ''' value and is dropped if they differ.
    ''' </summary>
    Dim versionVistaCuentas As Integer

    Private Sub CargarImagenesFormulario()
        ' Relative pack URIs that point to icon resources compiled into the AlbeNor assembly.
        ImgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearGrillaPlanesExistentes()

        Dim ListaColumnas = New ListaColumnaGrilla
        ' Dato names the Plan property each column shows; the comment column takes the width left
        ' over.
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "CodPlan", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 40})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "NombrePlan", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 200})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Comentario", .Titulo = "Comentario", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
        ' The account count comes with the plans from GetPlanesCantCuentas, not from ListaCuentas.
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "CantCuentas", .Titulo = "Cuentas", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 100})
        gridPlanesContablesExistentes.Columnas = ListaColumnas

    End Sub

    Private Sub CrearGrillaCuentasporPlan()
        Dim ListaColumnas = New ListaColumnaGrilla
        ' Dato names the Cuenta property each column shows; only the name column sizes itself to
        ' the remaining width.
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "PlanContable", .Titulo = "Plan", .TipoDato = TipoDatoGrilla.Texto})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "CodCuenta", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "NomCuenta", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
        gridCuentasporPlan.Columnas = ListaColumnas

    End Sub

    Private Sub GridPlanesContablesExistentes_EnfocaItem(sender As Object, e As EventArgs)

        ' Nothing when no row is focused; in that case the name label, the account grid and the
        ' tree keep showing the previous plan.
        Dim planSeleccionado As Plan = gridPlanesContablesExistentes.ItemSeleccionado
        If Not IsNothing(planSeleccionado) Then
            lbNombrePlan.Text = planSeleccionado.NombrePlan
            CargarCuentasdelPlan(planSeleccionado)
        End If

    End Sub

    ''' <summary>
    ''' Builds a tree header from a folder icon and the code and name; an open dark-blue folder
    ''' marks an expanded node, a closed black one a collapsed node.
    ''' </summary>
    Private Function HeaderItem(codigo As String, nombre As String, IsExpanded As Boolean) As StackPanel

        Dim stackPanel = New StackPanel With {.Orientation = Orientation.Horizontal}
        If IsExpanded Then
            stackPanel.Children.Add(New MaterialDesignThemes.Wpf.PackIcon() With {
                        .Kind = MaterialDesignThemes.Wpf.PackIconKind.FolderOpen,
                        .Foreground = DirectCast(New BrushConverter().ConvertFromString("#FF0C0C89"), SolidColorBrush)})
        Else
            stackPanel.Children.Add(New MaterialDesignThemes.Wpf.PackIcon() With {
                        .Kind = MaterialDesignThemes.Wpf.PackIconKind.Folder,
                        .Foreground = Brushes.Black})
        End If

        stackPanel.Children.Add(New TextBlock() With {
                                .Text = $"{codigo}   {nombre}",
                                .Margin = New Thickness(10, 0, 0, 0),
                                .VerticalAlignment = VerticalAlignment.Center
                                })
        Return stackPanel

    End Function

    ''' <summary>
    ''' Each item gets its own style because the header holds a panel made for that code and name.
    ''' The two triggers watch the item's own IsExpanded and swap between two separate panels, so
    ''' changing the expand state also changes the icon.
    ''' </summary>
    Private Function EstiloItem(codigo As String, nombre As String) As Style
        Dim Estilo = New Style With {.TargetType = GetType(TreeViewItem)}
        Dim triger1 = New Trigger With {.Property = TreeViewItem.IsSelectedProperty, .Value = True}
        ' While the item is selected, its text turns bold and its background AliceBlue.
        triger1.Setters.Add(New Setter(FontWeightProperty, FontWeights.Bold))
        triger1.Setters.Add(New Setter(BackgroundProperty, Brushes.AliceBlue))
        Estilo.Triggers.Add(triger1)

        Dim trigerExpandido = New DataTrigger With {.Binding = New Binding() With {.RelativeSource = RelativeSource.Self, .Path = New PropertyPath("IsExpanded")}, .Value = True}
        trigerExpandido.Setters.Add(New Setter(HeaderedItemsControl.HeaderProperty, HeaderItem(codigo, nombre, True)))

        Dim trigerNoExpandido = New DataTrigger With {.Binding = New Binding() With {.RelativeSource = RelativeSource.Self, .Path = New PropertyPath("IsExpanded")}, .Value = False}
        trigerNoExpandido.Setters.Add(New Setter(HeaderedItemsControl.HeaderProperty, HeaderItem(codigo, nombre, False)))

        Estilo.Triggers.Add(trigerExpandido)
        Estilo.Triggers.Add(trigerNoExpandido)

        Return Estilo
    End Function

    ''' <summary>
    ''' Places each account by the length of its code: lengths 1, 2, 4, 6, 8 and 10 are tree levels,
    ''' and the parent is the node at the level above whose Tag matches the code's prefix. For
    ''' example, "1105" looks for the level-two node tagged "11", and "110505" looks for "1105".
    ''' Parents must come before their children in the list, or the child finds no match and is not
    ''' added. Codes of any other length are skipped.
    ''' </summary>
    Private Sub CrearVistaGrafica(cuentas As List(Of Cuenta))
        For index = 0 To cuentas.Count - 1 Step 1
            Dim cuenta As Cuenta = cuentas(index)
            Dim estilo = EstiloItem(cuenta.CodCuenta, cuenta.NomCuenta)
            ' The Tag keeps the code so that deeper accounts can find this node by prefix.
            Dim itemNivel = New TreeViewItem() With {.Style = estilo, .Tag = cuenta.CodCuenta}
            Select Case cuenta.CodCuenta.Length
                Case 1
                    ' One-character codes are the roots of the tree.
                    tviPlan.Items.Add(itemNivel)
                Case 2
                    For n = 0 To tviPlan.Items.Count - 1 Step 1
                        Dim itemKey As TreeViewItem = tviPlan.Items(n)
                        ' Only the roots are searched, so for "11" the parent is the root tagged
                        ' "1".
                        If itemKey.Tag = cuenta.CodCuenta.Substring(0, 1) Then
                            itemKey.Items.Add(itemNivel)
                        End If
                    Next
                Case 4
                    For n = 0 To tviPlan.Items.Count - 1 Step 1
                        Dim itemKey As TreeViewItem = tviPlan.Items(n)
                        For i = 0 To itemKey.Items.Count - 1 Step 1
                            Dim item As TreeViewItem = itemKey.Items(i)
                            ' For a four-character code, only the second level is searched for its
                            ' first two characters.
                            If item.Tag = cuenta.CodCuenta.Substring(0, 2) Then
                                item.Items.Add(itemNivel)
                            End If
                        Next
                    Next
                Case 6
                    For n = 0 To tviPlan.Items.Count - 1 Step 1
                        Dim itemKey As TreeViewItem = tviPlan.Items(n)
                        For i = 0 To itemKey.Items.Count - 1 Step 1
                            Dim item As TreeViewItem = itemKey.Items(i)
                            For nit = 0 To item.Items.Count - 1 Step 1
                                Dim item4 As TreeViewItem = item.Items(nit)
                                If item4.Tag = cuenta.CodCuenta.Substring(0, 4) Then
                                    item4.Items.Add(itemNivel)
                                End If
                            Next
                        Next
                    Next
                Case 8
                    For n = 0 To tviPlan.Items.Count - 1 Step 1
                        Dim itemKey As TreeViewItem = tviPlan.Items(n)
                        For i = 0 To itemKey.Items.Count - 1 Step 1
                            Dim item As TreeViewItem = itemKey.Items(i)
                            For nit = 0 To item.Items.Count - 1 Step 1
                                Dim item4 As TreeViewItem = item.Items(nit)
                                For j = 0 To item4.Items.Count - 1 Step 1
                                    Dim itemNit As TreeViewItem = item4.Items(j)
                                    If itemNit.Tag = cuenta.CodCuenta.Substring(0, 6) Then
                                        itemNit.Items.Add(itemNivel)
                                    End If
                                Next
                            Next
                        Next
                    Next
                Case 10
                    For n = 0 To tviPlan.Items.Count - 1 Step 1
                        Dim itemKey As TreeViewItem = tviPlan.Items(n)
                        For i = 0 To itemKey.Items.Count - 1 Step 1
                            Dim item As TreeViewItem = itemKey.Items(i)
                            For nit = 0 To item.Items.Count - 1 Step 1
                                Dim item4 As TreeViewItem = item.Items(nit)
                                For j = 0 To item4.Items.Count - 1 Step 1
                                    Dim itemNit As TreeViewItem = item4.Items(j)
                                    For k = 0 To itemNit.Items.Count - 1 Step 1
                                        Dim itemNivel5 As TreeViewItem = itemNit.Items(k)
                                        If itemNivel5.Tag = cuenta.CodCuenta.Substring(0, 8) Then
                                            itemNivel5.Items.Add(itemNivel)
                                        End If
                                    Next
                                Next
                            Next
                        Next
                    Next
            End Select

        Next

    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As Windows.RoutedEventArgs)
        ' Closes the window through PeldenixVentana, passing FormPadre as the host.
        PeldenixVentana.Cerrar(Nothing, FormPadre)
    End Sub

    Private Async Function CargarPlanes() As Task(Of Boolean)
        ' The service call runs on a thread-pool thread; the result is a pair of status and list,
        ' and it is read back on the UI context after the Await.
        Dim response = Await Task.Run(Function() GetPlanesCantCuentas())
        If response.Item1.Resultado = ApiEstado.OK Then
            ListaPlanes = response.Item2
            gridPlanesContablesExistentes.Datos = ListaPlanes
        Else
            ' On failure the error detail is shown, and the grid keeps whatever it held before.
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto())
        End If
        ' Returns True whether or not the load succeeded; callers only await it.
        Return True
    End Function

    Private Async Function CargarCuentas() As Task(Of Boolean)
        ' The results fill the cache that every plan selection filters.
        Dim response = Await Task.Run(Function() GetCuentas(0, "", ""))
        If response.Item1.Resultado = ApiEstado.OK Then
            ListaCuentas = response.Item2
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto())
        End If
        Return True
    End Function

    Private Async Sub CargarCuentasdelPlan(plan As Plan)
        If Not IsNothing(ListaCuentas) Then
            ' Picks the accounts whose PlanContable equals the focused plan's code.
            Dim cuentasRequeridas = ListaCuentas.Where(Function(c) c.PlanContable = plan.CodPlan).ToList
            versionVistaCuentas += 1
            Dim versionActual = versionVistaCuentas
            ' The tree is cleared at once, before the delay, so the previous plan's nodes never
            ' stay under the new plan's name.
            tviPlan.Items.Clear()
            If cuentasRequeridas.Count > 0 Then
                gridCuentasporPlan.Datos = cuentasRequeridas
                ' The grid is filled first, and the tree is built after a short wait. If another
                ' plan is focused during the wait, the counter moves on and this build is skipped.
                ' For example, plan A takes version 1, plan B arrives within 100 ms and takes
                ' version 2, and A's continuation sees 1 ≠ 2, so only B's tree is built.
                Await Task.Delay(100)
                If versionActual = versionVistaCuentas Then
                    CrearVistaGrafica(cuentasRequeridas)
                End If
            Else
                ' With no matching accounts, the grid is emptied and the tree stays cleared.
                gridCuentasporPlan.Datos = Nothing
            End If
        End If
    End Sub

    Private Async Sub BtnConsultar_Click(sender As Object, e As Windows.RoutedEventArgs)
        ' Reloads with the same order and loading messages as the first load: accounts first, then
        ' plans, and the overlay is removed at the end.
        PeldenixCargando.SetCargando(Me, "Cargando Cuentas Contables...")
        Await CargarCuentas()
        PeldenixCargando.SetText("Cargando Planes Contables...", Me)
        Await CargarPlanes()
        PeldenixCargando.RemoveCargando(Me)
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As Windows.RoutedEventArgs)
        If Not cargoForm Then
            ' The grid columns are set before any data arrives, so the rows bind to the intended
            ' properties.
            CargarImagenesFormulario()
            CrearGrillaPlanesExistentes()
            CrearGrillaCuentasporPlan()
            PeldenixCargando.SetCargando(Me, "Cargando Cuentas Contables...")
            Await CargarCuentas()
            PeldenixCargando.SetText("Cargando Planes Contables...", Me)
            Await CargarPlanes()
            PeldenixCargando.RemoveCargando(Me)
            cargoForm = True
        End If

    End Sub

End Class
