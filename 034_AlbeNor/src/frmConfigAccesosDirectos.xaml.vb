' A WPF user control lets the user pick, order and save up to eleven shortcut menus for one
' company. On the first Loaded it filters ListaMenus into the available list, builds the module
' combo from that list, and seeds the selection from the company's saved entries. If nothing is
' saved, it uses the first eleven AccesoRapido menus instead. The module combo and search box
' rebuild the left list, while add, remove, move and clear edit an observable collection bound to
' the right list. Save and reset call AccesosDirectosUsuario and then PeldenixVentana.Cerrar.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports BelneLio

Partial Public Class frmConfigAccesosDirectos
    Inherits UserControl

    ''' <summary>
    ''' Set ListaMenus and CodigoEmpresa before the control loads, because only the first Loaded
    ''' reads them.
    ''' </summary>
    Public Property ListaMenus As New List(Of PeldenixMenu)

    Public Property CodigoEmpresa As Integer

    ''' <summary>
    ''' Bound to lstSeleccionados, so its order is the order that gets saved. The Contains checks
    ''' before each Add keep duplicates out.
    ''' </summary>
    Private ReadOnly _seleccionados As New ObservableCollection(Of PeldenixMenu)

    Private ReadOnly _disponibles As New List(Of PeldenixMenu)

    ''' <summary>
    ''' This is the first combo item, and AplicarFiltro compares against it by reference to mean "no
    ''' module filter".
    ''' </summary>
    Private ReadOnly _moduloTodos As New PeldenixModulo With {.Descripcion = "-- Todos los módulos --"}

    ''' <summary>
    ''' Stays True until the first Loaded finishes. This stops AplicarFiltro while the combo is
    ''' being filled, and keeps a later Loaded from reloading or attaching the handler a second
    ''' time.
    ''' </summary>
    Private _cargando As Boolean = True

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If _cargando Then
            lstSeleccionados.ItemsSource = _seleccionados
            AddHandler _seleccionados.CollectionChanged, AddressOf ActualizarContador

            ' Available menus must be loaded first, because the modules and the current selection
            ' are both built from _disponibles.
            CargarMenusDisponibles()
            CargarModulos()
            CargarSeleccionActual()

            ' The flag is cleared before AplicarFiltro so that the filter actually runs.
            _cargando = False
            AplicarFiltro()
            ActualizarContador()
        End If
    End Sub

    Private Sub CargarMenusDisponibles()
        ' Beta menus are offered only while a debugger is attached.
        Dim enDesarrollo = Debugger.IsAttached

        _disponibles.Clear()
        For Each menu In ListaMenus
            If String.IsNullOrWhiteSpace(menu.Formulario) Then Continue For
            If menu.EnDesarrolloBeta AndAlso Not enDesarrollo Then Continue For
            If menu.RequiereInventario AndAlso Not Parametros.ConfiguracionLicencia.ManejaInventario Then Continue For
            _disponibles.Add(menu)
        Next
    End Sub

    Private Sub CargarModulos()
        ' Menus without a module are left out of the combo but still appear under the all-modules
        ' item.
        Dim modulos = _disponibles.Where(Function(m) m.Modulo IsNot Nothing).
                                   Select(Function(m) m.Modulo).Distinct().OrderBy(Function(m) m.Descripcion).ToList()
        Dim itemsModulo As New List(Of PeldenixModulo) From {_moduloTodos}
        itemsModulo.AddRange(modulos)
        cmbModulos.ItemsSource = itemsModulo
        cmbModulos.SelectedIndex = 0
    End Sub

    Private Sub CargarSeleccionActual()
        _seleccionados.Clear()
        Dim personalizado = AccesosDirectosUsuario.LeerEmpresa(CodigoEmpresa)
        ' No saved entries means the system defaults: the first eleven AccesoRapido menus, in
        ' ListaMenus order.
        If personalizado.Count = 0 Then
            For Each acceso In _disponibles.Where(Function(m) m.AccesoRapido).Take(11)
                _seleccionados.Add(acceso)
            Next
            Exit Sub
        End If
        ' A saved entry with no matching available menu, such as a beta menu with no debugger
        ' attached, is dropped. Repeated matches are skipped.
        For Each registro In personalizado
            Dim encontrado = _disponibles.FirstOrDefault(Function(m) AccesosDirectosUsuario.EsMismoMenu(m, registro))
            If encontrado IsNot Nothing AndAlso Not _seleccionados.Contains(encontrado) Then
                _seleccionados.Add(encontrado)
            End If
        Next
    End Sub

    Private Sub AplicarFiltro()
        If _cargando Then Exit Sub

        Dim modulo = TryCast(cmbModulos.SelectedItem, PeldenixModulo)
        ' A null Text is treated as an empty search.
        Dim criterio = If(txbBuscar.Text, String.Empty).Trim()

        Dim resultado = _disponibles.AsEnumerable()
        If modulo IsNot Nothing AndAlso Not ReferenceEquals(modulo, _moduloTodos) Then
            ' Modules are compared by reference, so only menus holding the same module instance as
            ' the combo item pass.
            resultado = resultado.Where(Function(m) m.Modulo Is modulo)
        End If
        If Not String.IsNullOrWhiteSpace(criterio) Then
            resultado = resultado.Where(Function(m) Coincide(m, criterio))
        End If

        ' Sorted by Titulo. Menus that are already selected stay in this list; AgregarSeleccionado
        ' rejects them when added again.
        lstDisponibles.ItemsSource = resultado.OrderBy(Function(m) m.Titulo).ToList()
    End Sub

    Private Shared Function Coincide(menu As PeldenixMenu, texto As String) As Boolean
        ' A search for "fac" matches a Titulo of "Facturación" regardless of case, or a match in
        ' the description or category title.
        Return Contiene(menu.Titulo, texto) OrElse
               Contiene(menu.Descripcion, texto) OrElse
               (menu.Categoria IsNot Nothing AndAlso Contiene(menu.Categoria.Titulo, texto))
    End Function

    Private Shared Function Contiene(valor As String, texto As String) As Boolean
        ' A null or empty field never matches.
        Return Not String.IsNullOrEmpty(valor) AndAlso valor.IndexOf(texto, StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    Private Sub ActualizarContador()
        ' The limit of 11 is also hard-coded in CargarSeleccionActual and AgregarSeleccionado.
        lbTituloSeleccion.Text = String.Format("Accesos Directos ({0}/{1})",
                                               _seleccionados.Count, 11)
    End Sub

    Private Sub AgregarSeleccionado()
        Dim menu = TryCast(lstDisponibles.SelectedItem, PeldenixMenu)
        If menu Is Nothing Then Exit Sub
        If _seleccionados.Contains(menu) Then
            PeldenixMensaje.Mostrar($"El menú '{menu.Titulo}' ya está en los accesos directos.", "Accesos Directos",
                                 MessageBoxButton.OK, MessageBoxImage.Information)
            Exit Sub
        End If
        ' At eleven items the add is refused, so the count never goes above the limit.
        If _seleccionados.Count >= 11 Then
            PeldenixMensaje.Mostrar(String.Format("Solo se pueden configurar {0} accesos directos. Quite alguno para poder agregar otro.", 11), "Accesos Directos",
                                 MessageBoxButton.OK, MessageBoxImage.Warning)
            Exit Sub
        End If
        _seleccionados.Add(menu)
        lstSeleccionados.SelectedItem = menu
    End Sub

    Private Sub QuitarSeleccionado()
        Dim menu = TryCast(lstSeleccionados.SelectedItem, PeldenixMenu)
        If menu Is Nothing Then Exit Sub
        ' The index is read before removal so the selection lands on the item that moved into that
        ' slot. If the last item was removed, it lands on the new last item: removing index 4 of 5
        ' selects index 3.
        Dim indice = _seleccionados.IndexOf(menu)
        _seleccionados.Remove(menu)
        If _seleccionados.Count > 0 Then
            lstSeleccionados.SelectedIndex = Math.Min(indice, _seleccionados.Count - 1)
        End If
    End Sub

    Private Sub Mover(desplazamiento As Integer)
        Dim indice = lstSeleccionados.SelectedIndex
        If indice < 0 Then Exit Sub
        Dim nuevoIndice = indice + desplazamiento
        ' Mover(-1) at index 0 gives -1, and moving down from the last index goes past Count; both
        ' do nothing.
        If nuevoIndice < 0 OrElse nuevoIndice >= _seleccionados.Count Then Exit Sub
        ' Move raises CollectionChanged, so the bound list reorders. Reselecting the item lets
        ' repeated clicks keep moving the same one.
        _seleccionados.Move(indice, nuevoIndice)
        lstSeleccionados.SelectedIndex = nuevoIndice
    End Sub

    Private Sub CmbModulos_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        AplicarFiltro()
    End Sub

    Private Sub TxbBuscar_TextChanged(sender As Object, e As TextChangedEventArgs)
        AplicarFiltro()
    End Sub

    Private Sub LstDisponibles_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs)
        AgregarSeleccionado()
    End Sub

    Private Sub LstSeleccionados_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs)
        QuitarSeleccionado()
    End Sub

    Private Sub BtnAgregar_Click(sender As Object, e As RoutedEventArgs)
        AgregarSeleccionado()
    End Sub

    Private Sub BtnQuitar_Click(sender As Object, e As RoutedEventArgs)
        QuitarSeleccionado()
    End Sub

    Private Sub BtnSubir_Click(sender As Object, e As RoutedEventArgs)
        Mover(-1)
    End Sub

    Private Sub BtnBajar_Click(sender As Object, e As RoutedEventArgs)
        Mover(1)
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        ' Clear refreshes the counter to 0/11, and saving is then refused until a menu is added.
        _seleccionados.Clear()
    End Sub

    Private Sub BtnRestablecer_Click(sender As Object, e As RoutedEventArgs)
        If PeldenixMensaje.Mostrar("¿Desea volver a los accesos directos predeterminados del sistema?",
                                "Restablecer Accesos Directos",
                                MessageBoxButton.YesNo, MessageBoxImage.Question) <> MessageBoxResult.Yes Then Exit Sub
        If AccesosDirectosUsuario.Restablecer(CodigoEmpresa) Then
            PeldenixVentana.Cerrar(True, Me)
        Else
            PeldenixMensaje.Mostrar("No fue posible restablecer los accesos directos.", "Error",
                                 MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    Private Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        ' An empty list is rejected, because on load an empty saved list already means the
        ' defaults; Restablecer is the way back to them.
        If _seleccionados.Count = 0 Then
            PeldenixMensaje.Mostrar("Debe seleccionar al menos un menú, o use 'Restablecer' para volver a los accesos directos del sistema.", "Accesos Directos",
                                 MessageBoxButton.OK, MessageBoxImage.Warning)
            Exit Sub
        End If
        ' ToList passes a snapshot of the current order.
        If AccesosDirectosUsuario.Guardar(CodigoEmpresa, _seleccionados.ToList()) Then
            PeldenixVentana.Cerrar(True, Me)
        Else
            PeldenixMensaje.Mostrar("No fue posible guardar los accesos directos.", "Error",
                                 MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        ' Nothing is passed instead of True, which tells the caller nothing was saved.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

End Class
