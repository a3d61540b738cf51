' Code-behind for a WPF view that assigns security transactions to a role within a chosen product.
' Once both a role and a product are entered, CargarAutorizadas queries the security API and
' splits that product's transactions into an authorized list and a not-authorized list, each held
' in a backing field and shown in its own list box. Checked items move between the lists through
' batch save or delete calls, after which both lists are cleared and reloaded. Search boxes filter
' each list after a 500 ms pause. The view also listens for role updates so that it can refresh
' its role picker.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports System.Windows.Threading
Imports VelraRo
Imports AlbeNor
Imports PeldenixApiSeguridad = VelraRo.Seguridad.Seguridad

Public Class frmAsignarFuncionesRol : Implements IObserver

    ''' <summary>
    ''' These are the full, unfiltered results of the last load. The search timers always filter
    ''' from these, while the list boxes may show a filtered subset. CargarAutorizadas only appends
    ''' to them, so every caller must clear them before a reload.
    ''' </summary>
    Dim autorizadas As List(Of ObjetoSelect) = New List(Of ObjetoSelect)
    Dim Noautorizadas As List(Of ObjetoSelect) = New List(Of ObjetoSelect)
    ''' <summary>
    ''' This is set once the first Loaded run finishes. WPF can raise Loaded again when the control
    ''' re-enters the visual tree, and this flag stops images, timers, handlers and the observer
    ''' registration from being set up twice.
    ''' </summary>
    Dim cargoForm As Boolean
    ''' <summary>
    ''' This is true while CargarAutorizadas is running. A call made meanwhile skips the load
    ''' entirely and still returns True.
    ''' </summary>
    Dim ocupado = False
    ''' <summary>
    ''' These are debounce timers for the two search boxes. The interval and Tick handlers are
    ''' assigned in UserControl_Loaded.
    ''' </summary>
    Dim timerAutorizadas As DispatcherTimer = New System.Windows.Threading.DispatcherTimer()
    Dim timerNoAutorizadas As DispatcherTimer = New System.Windows.Threading.DispatcherTimer()

    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    ''' <summary>
    ''' This restores the form to its state before a load. It re-enables the role and product
    ''' inputs, which a successful load had locked, and empties the backing lists so the next load
    ''' does not append duplicates.
    ''' </summary>
    Private Sub LimpiarFormulario()
        txbRol.ValordelControl = ""
        txbProducto.ValordelControl = ""

        txbRol.IsEnabled = True
        txbProducto.IsEnabled = True

        listaAutorizadas.ItemsSource = Nothing
        listaNoAutorizadas.ItemsSource = Nothing
        txbBuscarNoAutorizadas.Text = Nothing
        txbBuscarAutorizadas.Text = Nothing

        autorizadas.Clear()
        Noautorizadas.Clear()

        txbRol.Enfocar()
    End Sub

    ''' <summary>
    ''' This marks every item currently shown, which may be a filtered subset, while the guard
    ''' checks the full backing list. Refresh redraws the items so that the changed Seleccionado
    ''' values appear on screen.
    ''' </summary>
    Private Sub BtnSeleccionarAutorizadas_Click(sender As Object, e As RoutedEventArgs)
        If autorizadas.Count > 0 Then
            For Each lista In listaAutorizadas.ItemsSource
                lista.Seleccionado = True
            Next
            listaAutorizadas.Items.Refresh()
        End If
    End Sub

    Private Sub BtnDesmarcarAutorizadas_Click(sender As Object, e As RoutedEventArgs)
        If autorizadas.Count > 0 Then
            For Each lista In listaAutorizadas.ItemsSource
                lista.Seleccionado = False
            Next
            listaAutorizadas.Items.Refresh()
        End If
    End Sub

    Private Sub BtnSeleccionarNoAutorizadas_Click(sender As Object, e As RoutedEventArgs)
        If Noautorizadas.Count > 0 Then
            For Each lista In listaNoAutorizadas.ItemsSource
                lista.Seleccionado = True
            Next
            listaNoAutorizadas.Items.Refresh()
        End If
    End Sub

    Private Sub BtnDesmarcarNoAutorizadas_Click(sender As Object, e As RoutedEventArgs)
        If Noautorizadas.Count > 0 Then
            For Each Lista In listaNoAutorizadas.ItemsSource
                Lista.Seleccionado = False
            Next
            listaNoAutorizadas.items.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Each keystroke restarts the timer, so the filter runs only once typing pauses for 500 ms.
    ''' </summary>
    Private Sub TxbBuscarAutorizadas_TextChanged(sender As Object, e As TextChangedEventArgs)
        timerAutorizadas.Stop()
        timerAutorizadas.Start()
    End Sub

    ''' <summary>
    ''' The filter text and each Texto are trimmed, lowercased and passed through
    ''' Helpers.QuitarAcentos before comparing. Valor is compared raw. For example, a filter of
    ''' "cre" keeps an item whose Texto is "Crear Rol". An empty filter matches every item, and the
    ''' tick stops the timer so the filter runs only once per pause.
    ''' </summary>
    Private Sub timerTickAutorizadas(ByVal sender As Object, ByVal e As EventArgs)
        Dim filtro = Helpers.QuitarAcentos(txbBuscarAutorizadas.Text.Trim.ToLower)
        If autorizadas.Count > 0 Then
            Dim lista = autorizadas.Where(Function(a) Helpers.QuitarAcentos(a.Texto.Trim.ToLower).Contains(filtro) Or a.Valor.Contains(filtro))
            listaAutorizadas.ItemsSource = lista.ToList
        End If
        timerAutorizadas.Stop()
    End Sub

    Private Sub timerTickNoAutorizadas(ByVal sender As Object, ByVal e As EventArgs)
        Dim filtro = Helpers.QuitarAcentos(txbBuscarNoAutorizadas.Text.Trim.ToLower)
        If Noautorizadas.Count > 0 Then
            Dim lista = Noautorizadas.Where(Function(a) Helpers.QuitarAcentos(a.Texto.Trim.ToLower).Contains(filtro) Or a.Valor.Contains(filtro))
            listaNoAutorizadas.ItemsSource = lista.ToList
        End If
        timerNoAutorizadas.Stop()
    End Sub

    Private Sub TxbBuscarNoAutorizadas_TextChanged(sender As Object, e As TextChangedEventArgs)
        timerNoAutorizadas.Stop()
        timerNoAutorizadas.Start()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' This loads every transaction of the selected product, plus the role-transaction links
    ''' returned by GetRolTransaccion(0, 0). A transaction goes to autorizadas when a link matches
    ''' both its number and the selected role, and to Noautorizadas when no link matches. If the
    ''' link result is Nothing, no transaction is added to either list. The method always returns
    ''' True.
    ''' </summary>
    Private Async Function CargarAutorizadas() As Task(Of Boolean)
        If Not ocupado Then
            ocupado = True
            Try
            Dim rol = txbRol.ValordelControl
            Dim producto = txbProducto.ValordelControl
            PeldenixCargando.SetCargando(Me, "Cargando transacciones...")

            ' CInt assumes the product value is numeric text. A conversion failure is thrown and
            ' reaches the catch below.
            Dim res = Await Task.Run(Function() PeldenixApiSeguridad.GetTransaccion(0, CInt(producto)))

            PeldenixCargando.RemoveCargando(Me)

            If res.Item2.Count > 0 Then

                PeldenixCargando.SetCargando(Me, "Cargando transacciones del rol...")

                Dim ret = Await Task.Run(Function() PeldenixApiSeguridad.GetRolTransaccion(0, 0))

                PeldenixCargando.RemoveCargando(Me)

                For Each Transaccion In res.Item2

                    Dim RolTran As RolTransaccion
                    If ret.Item2 IsNot Nothing Then
                        RolTran = ret.Item2.FirstOrDefault(Function(a) a.Numtransaccion = Transaccion.Numero And a.NumeroRol = rol)

                        If Not IsNothing(RolTran) Then
                            If Not RolTran.Numtransaccion = Transaccion.Numero Then
                                Dim Selecttran = New ObjetoSelect
                                Selecttran.Valor = Transaccion.Numero
                                Selecttran.Texto = Transaccion.Nombre
                                Noautorizadas.Add(Selecttran)
                            Else
                                Dim Selecttran = New ObjetoSelect
                                Selecttran.Valor = Transaccion.Numero
                                Selecttran.Texto = Transaccion.Nombre
                                autorizadas.Add(Selecttran)
                            End If
                        Else
                            Dim Selecttran = New ObjetoSelect
                            Selecttran.Valor = Transaccion.Numero
                            Selecttran.Texto = Transaccion.Nombre
                            Noautorizadas.Add(Selecttran)
                        End If
                    End If
                Next

                ' Role and product are locked after a load so the displayed lists always belong to
                ' the pair they were loaded for. LimpiarFormulario unlocks them.
                listaAutorizadas.ItemsSource = autorizadas
                listaNoAutorizadas.ItemsSource = Noautorizadas
                txbRol.IsEnabled = False
                txbProducto.IsEnabled = False

            Else
                txbRol.IsEnabled = True
                txbProducto.IsEnabled = True
            End If
            Catch ex As Exception
                PeldenixCargando.RemoveCargando(Me)
                Throw
            Finally
                ocupado = False
            End Try
        End If

        Return True

    End Function

    ''' <summary>
    ''' Only checked items in the currently shown, possibly filtered, not-authorized list are sent.
    ''' Each one becomes a RolTransaccion for the selected role. If nothing is checked, no call is
    ''' made.
    ''' </summary>
    Private Async Sub BtnAutorizar_Click(sender As Object, e As RoutedEventArgs)
        Dim lista As List(Of ObjetoSelect)
        lista = listaNoAutorizadas.ItemsSource
        If lista Is Nothing Then Return

        Dim request = New RequestMultiRolTransaccion

        For Each auto In lista
            Dim Rol As RolTransaccion
            If auto.Seleccionado Then
                Rol = New RolTransaccion
                Rol.NumeroRol = txbRol.ValordelControl
                Rol.Numtransaccion = auto.Valor
                request.RolTransaccion.Add(Rol)
            End If
        Next

        If request.RolTransaccion.Count > 0 Then
            PeldenixCargando.SetCargando(Me, "Guardando transacciones del rol...")

            Dim res = Await Task.Run(Function() PeldenixApiSeguridad.GuardarMultiplesRolTransaccion(request))

            PeldenixCargando.RemoveCargando(Me)

            ' On success, both lists are cleared before reloading because CargarAutorizadas only
            ' appends. The search text is reset before the reload.
            If res.Item1.Resultado = ApiEstado.ok Then
                listaAutorizadas.ItemsSource = Nothing
                listaNoAutorizadas.ItemsSource = Nothing

                autorizadas.Clear()
                Noautorizadas.Clear()
                txbBuscarNoAutorizadas.Text = ""

                Await CargarAutorizadas()


            Else
                ' On failure the lists stay as they were, so the user can retry with the same
                ' checks.
                PeldenixMensaje.Mostrar(res.Item1.DetalleTexto(), "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' This mirrors BtnAutorizar_Click but works on checked items in the authorized list and
    ''' deletes their links through EliminarMultipleRolTransaccion.
    ''' </summary>
    Private Async Sub BtnNoAutorizar_Click(sender As Object, e As RoutedEventArgs)
        Dim lista As List(Of ObjetoSelect)
        lista = listaAutorizadas.ItemsSource
        If lista Is Nothing Then Return

        Dim request = New RequestMultiRolTransaccion

        For Each auto In lista
            Dim Rol As RolTransaccion
            If auto.Seleccionado Then
                Rol = New RolTransaccion
                Rol.NumeroRol = txbRol.ValordelControl
                Rol.Numtransaccion = auto.Valor
                request.RolTransaccion.Add(Rol)
            End If
        Next

        If request.RolTransaccion.Count > 0 Then
            PeldenixCargando.SetCargando(Me, "Eliminando transacciones del rol...")

            Dim res = Await Task.Run(Function() PeldenixApiSeguridad.EliminarMultipleRolTransaccion(request))

            PeldenixCargando.RemoveCargando(Me)

            If res.Item1.Resultado = ApiEstado.ok Then
                listaAutorizadas.ItemsSource = Nothing
                listaNoAutorizadas.ItemsSource = Nothing

                autorizadas.Clear()
                Noautorizadas.Clear()

                Await CargarAutorizadas()
                ' This search reset comes after the reload. Its TextChanged restarts the timer, so
                ' the tick re-filters the freshly loaded list with an empty filter.
                txbBuscarAutorizadas.Text = ""

            Else
                PeldenixMensaje.Mostrar(res.Item1.DetalleTexto(), "Error")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Transactions load only when both role and product have a value. Any exception from the load
    ''' is shown in a message here.
    ''' </summary>
    Private Async Sub TxbProducto_SaleControl(sender As Object, e As EventArgs)
        If (Not String.IsNullOrWhiteSpace(txbRol.ValordelControl)) Then
            If (Not String.IsNullOrWhiteSpace(txbProducto.ValordelControl)) Then
                Try
                    Await CargarAutorizadas()
                Catch ex As Exception
                    PeldenixMensaje.Mostrar(ex.Message, "Error")
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Roles and products are loaded in sequence under one loading overlay, with the overlay text
    ''' changed between the two steps. Observable.Attach is the last step before the flag is set, so
    ''' role refresh events arrive only after setup is complete.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()

            listaAutorizadas.Items.Clear()
            listaNoAutorizadas.Items.Clear()

            PeldenixCargando.SetCargando(Me, "Cargando Roles...")
            Await CargarRolesControl()

            PeldenixCargando.SetText("Cargando Productos", Me)
            Await CargarProductoControl()

            PeldenixCargando.RemoveCargando(Me)

            timerAutorizadas.Interval = TimeSpan.FromMilliseconds(500)
            AddHandler timerAutorizadas.Tick, AddressOf timerTickAutorizadas
            timerNoAutorizadas.Interval = TimeSpan.FromMilliseconds(500)
            AddHandler timerNoAutorizadas.Tick, AddressOf timerTickNoAutorizadas

            txbRol.Enfocar()

            Observable.Attach(Me)
            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Only ActualizarRoles is handled. Any other event type is ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarRoles
                Await CargarRolesControl()
        End Select
    End Sub

    ''' <summary>
    ''' The role picker list is replaced only when the call succeeds and returns at least one role.
    ''' Otherwise the previous list stays.
    ''' </summary>
    Private Async Function CargarRolesControl() As Task(Of Boolean)
        Dim Roles = Await Task.Run(Function() PeldenixApiSeguridad.GetRoles(0, "", False, False))

        If Roles.Item1.Resultado = ApiEstado.ok Then
            If Roles.Item2.Count > 0 Then
                txbRol.ListaDatos = Roles.Item2
            End If
        End If

        Return True
    End Function

    Private Async Function CargarProductoControl() As Task(Of Boolean)
        Dim Producto = Await Task.Run(Function() PeldenixApiSeguridad.GetProducto(0))

        If Producto.Item1.Resultado = ApiEstado.ok Then
            If Producto.Item2.Count > 0 Then
                ' Products numbered 0 are left out of the picker.
                txbProducto.ListaDatos = Producto.Item2.Where(Function(p) p.NumProducto <> 0).ToList
            End If
        End If

        Return True
    End Function

End Class
