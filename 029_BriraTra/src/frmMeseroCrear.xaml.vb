' Maintains waiters (meseros) in a WPF form: it loads offices, sellers and waiters from the API,
' lists waiters in a grid, and edits the selected or a new waiter, including the offices they work
' in. Loading on first show runs offices, then sellers, then waiters, because the grid's office
' text is built from the office list. Office choice lives in two controls: a "work in all offices"
' check and a checklist of offices. OficinasMarcadas, PintarOficinas and SetMesero convert between
' these controls and a list of office codes where OficinaTodas marks every office. After a save or
' delete, the grid reloads and other observers are notified.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports BelneLio
Imports ZalvaBex
Imports AlbeNor

Public Class frmMeseroCrear
    Implements IObserver

    ''' <summary>
    ''' Waiters last downloaded by CargarMeseros; the grid shows this list.
    ''' </summary>
    Private ListaMeseros As New List(Of Mesero)
    ''' <summary>
    ''' Offices last downloaded by CargarOficinas; used to name office codes and to build the
    ''' checklist rows.
    ''' </summary>
    Private ListaOficinas As New List(Of Oficina)
    ''' <summary>
    ''' Waiter being edited; replaced by the grid selection or by a new Mesero in Limpiar, and
    ''' filled from the controls on save.
    ''' </summary>
    Private MeseroActual As New Mesero

    ''' <summary>
    ''' Set on the first Loaded event so that reloading the control does not repeat the initial load
    ''' or attach to the observable twice.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Both flags start as True; ValidarTransacciones enables Guardar from PuedeGuardar and
    ''' SetMesero enables Eliminar from PuedeEliminar.
    ''' </summary>
    <PermisoSistema(32003)> Private ReadOnly PuedeGuardar As Boolean = True
    <PermisoSistema(32004)> Private ReadOnly PuedeEliminar As Boolean = True

    ''' <summary>
    ''' Code placed in an office list to mean every office, instead of listing each code.
    ''' </summary>
    Private Const OficinaTodas As Short = 0

#Region "Controles"
    Private Sub ValidarTransacciones()
        btnGuardar.IsEnabled = PuedeGuardar
    End Sub

    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearGrillaMeseros()
        Dim opcionesColumna As New ListaColumnaGrilla

        opcionesColumna.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Código", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center})
        opcionesColumna.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        opcionesColumna.Add(New ColumnaGrilla With {.Dato = "OficinasTexto", .Titulo = "Oficinas", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        opcionesColumna.Add(New ColumnaGrilla With {.Dato = "VendedorNombre", .Titulo = "Vendedor", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        opcionesColumna.Add(New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        gridMeseros.Columnas = opcionesColumna
    End Sub

    ' Devuelve el texto de las oficinas del mesero que se muestra en la grilla.
    Private Function TextoDeOficinas(ByVal oficinas As List(Of Short)) As String
        ' A missing or empty list is shown as every office, the same as SetMesero treats it.
        If IsNothing(oficinas) OrElse oficinas.Count = 0 Then
            Return "Todas"
        End If

        If oficinas.Contains(OficinaTodas) Then
            Return "Todas"
        End If

        Dim nombres As New List(Of String)
        For Each cod In oficinas
            ' Codes not found in ListaOficinas fall back to the number itself; for example [1, 7]
            ' with only office 1 known as "Centro" gives "Centro, 7".
            Dim oficina = ListaOficinas.FirstOrDefault(Function(o) o.Codigo = cod)
            nombres.Add(If(IsNothing(oficina), cod.ToString(), oficina.Nombre))
        Next

        Return String.Join(", ", nombres)
    End Function

    ' Pinta las oficinas disponibles con los checks según las seleccionadas.
    Private Sub PintarOficinas(seleccionadas As List(Of Short))
        ' A null selection paints every office unchecked.
        Dim sel = If(seleccionadas, New List(Of Short))

        Dim items As New List(Of OficinaSeleccionable)
        For Each oficina In ListaOficinas
            ' A row is checked only if its code is in the selection, so codes without a matching
            ' office are dropped silently.
            items.Add(New OficinaSeleccionable With {.Codigo = oficina.Codigo, .Nombre = oficina.Nombre, .Seleccionada = sel.Contains(oficina.Codigo)})
        Next

        lstOficinas.ItemsSource = items
    End Sub

    ' Lee los checks marcados de la lista. Si "Todas las oficinas" está marcado, devuelve OficinaTodas.
    Private Function OficinasMarcadas() As List(Of Short)
        Dim resultado As New List(Of Short)

        ' The "all offices" check takes precedence over any individual checks, which are ignored
        ' while it is on.
        If chkTodasLasOficinas.IsChecked = True Then
            resultado.Add(OficinaTodas)
            Return resultado
        End If

        If IsNothing(lstOficinas.ItemsSource) Then Return resultado

        ' Reads back the OficinaSeleccionable rows that PintarOficinas assigned, so ItemsSource
        ' must hold only that type.
        For Each renglon As OficinaSeleccionable In lstOficinas.ItemsSource
            If renglon.Seleccionada Then resultado.Add(renglon.Codigo)
        Next

        Return resultado
    End Function

    Private Sub chkTodasLasOficinas_Cambio(sender As Object, e As RoutedEventArgs)
        ' The guard covers the check event firing while the XAML is still being built, before
        ' lstOficinas exists.
        If Not IsNothing(lstOficinas) Then lstOficinas.IsEnabled = Not chkTodasLasOficinas.IsChecked
    End Sub

    Private Function ValidarCampos() As Boolean
        Dim esValido As Boolean = True

        ' Marks the name control with an error but keeps checking, so every failing field is
        ' flagged in one pass.
        If String.IsNullOrWhiteSpace(txbNombre.ValordelControl) Then
            txbNombre.TieneErrorControl = True
            esValido = False
        End If

        Dim trabajaEnTodas As Boolean? = (chkTodasLasOficinas.IsChecked = True)
        If Not trabajaEnTodas Then
            Dim marcadas = OficinasMarcadas()
            ' With "all offices" off, at least one office must be checked; no checks shows a
            ' warning and blocks the save.
            If marcadas.Count = 0 AndAlso trabajaEnTodas IsNot Nothing Then
                PeldenixMensaje.Mostrar("Marque al menos una oficina, o active 'Trabaja en todas las oficinas'.", "Oficinas del mesero", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                esValido = False
            End If
        End If

        Return esValido
    End Function

    Private Sub txbIdentificacion_PresionaTecla(sender As Object, e As KeyEventArgs)
        ' Enter in the identification field moves focus to Guardar so the form can be finished
        ' from the keyboard.
        If e.Key = Key.Enter Then Helpers.EnfocarControlAsync(btnGuardar)
    End Sub

    Private Sub Limpiar()
        MeseroActual = New Mesero

        txbCodigo.ValordelControl = Nothing
        txbNombre.ValordelControl = Nothing
        txbVendedor.ValordelControl = Nothing
        txbIdentificacion.ValordelControl = Nothing
        ' "V" is the default state for a new waiter, also used by SetMesero and the save when no
        ' state is set.
        cbxEstado.SelectedValue = "V"
        btnEliminar.IsEnabled = False

        chkTodasLasOficinas.IsChecked = False
        lstOficinas.IsEnabled = True

        Dim seleccionadas As New List(Of Short)
        ' A new waiter starts with the logged-in office checked, if one is set.
        If Not IsNothing(Parametros.OficinaIngreso) Then seleccionadas.Add(Parametros.OficinaIngreso.Codigo)
        PintarOficinas(seleccionadas)
    End Sub

    Private Sub SetMesero(ByVal mesero As Mesero)
        txbCodigo.ValordelControl = mesero.Codigo
        txbNombre.ValordelControl = mesero.Nombre
        ' Codes and identifications that are zero or negative are shown as 0.
        txbVendedor.ValordelControl = If(mesero.CodVendedor > 0, mesero.CodVendedor, 0)
        txbIdentificacion.ValordelControl = If(mesero.Identificacion > 0, mesero.Identificacion, 0)
        cbxEstado.SelectedValue = If(String.IsNullOrWhiteSpace(mesero.Estado), "V", mesero.Estado)
        btnEliminar.IsEnabled = PuedeEliminar

        Dim seleccionadas = If(mesero.Oficinas, New List(Of Short))
        ' An empty list or one containing OficinaTodas turns on "all offices", disables the
        ' checklist and paints it with nothing checked.
        Dim todas = seleccionadas.Count = 0 OrElse seleccionadas.Contains(OficinaTodas)

        chkTodasLasOficinas.IsChecked = todas
        lstOficinas.IsEnabled = Not todas
        PintarOficinas(If(todas, New List(Of Short), seleccionadas))
    End Sub

    Private Sub gridMeseros_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridMeseros.ItemSeleccionado) Then
            MeseroActual = gridMeseros.ItemSeleccionado
            SetMesero(MeseroActual)
            txbNombre.Enfocar()
        End If
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
        txbNombre.Enfocar()
    End Sub


    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Observer callback: reloads only the list named by the event.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarVendedores
                Await CargarVendedores()
            Case TiposEventosObservables.ActualizarMeseros
                Await CargarMeseros()
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
        End Select
    End Sub

    ''' <summary>
    ''' The call runs on a worker thread; the Await brings the result back to the UI thread before
    ''' controls are touched.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() ApiGeneral.GetOficinas(0, True, 0, False))

        If resultado.Item1.Resultado = ApiEstado.OK Then
            ListaOficinas = resultado.Item2
            ' Repaints from the offices currently checked so a refresh of the office list keeps
            ' the user's marks.
            PintarOficinas(OficinasMarcadas())
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        ' Returns True whether or not the call succeeded; a failure is shown only as a message.
        Return True
    End Function

    Private Async Function CargarVendedores() As Task(Of Boolean)
        Dim resultadoVendedores = Await Task.Run(Function() ApiFacturacion.GetVendedores(0, True, 0, 0, 0, False))
        If resultadoVendedores.Item1.Resultado = ApiEstado.OK Then
            txbVendedor.ListaDatos = resultadoVendedores.Item2
        Else
            PeldenixMensaje.Mostrar(resultadoVendedores.Item1.DetalleTexto, "Error consultando Vendedores", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Function CargarMeseros() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() ApiFacturacion.GetMeseros(0, 0, Nothing))

        If resultado.Item1.Resultado = ApiEstado.OK Then
            ListaMeseros = resultado.Item2

            ' Llena el texto de las oficinas usando la lista descargada
            For Each renglon In ListaMeseros
                ' Builds the grid's office column text before binding, which needs ListaOficinas
                ' to be loaded already.
                renglon.OficinasTexto = TextoDeOficinas(renglon.Oficinas)
            Next

            gridMeseros.Datos = ListaMeseros
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error consultando Meseros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        If ValidarCampos() = True Then
            Dim oficinas As List(Of Short) = OficinasMarcadas()

            ' An empty code field saves as 0.
            MeseroActual.Codigo = If(String.IsNullOrWhiteSpace(txbCodigo.ValordelControl), 0, txbCodigo.ValordelControl)
            MeseroActual.Nombre = txbNombre.ValordelControl

            ' Oficinas en las que trabaja el mesero.
            MeseroActual.Oficinas = oficinas
            ' The first code becomes the single office field; with "all offices" the list is
            ' [OficinaTodas], so the field is 0.
            MeseroActual.Oficina = If(oficinas.Count > 0, oficinas(0), 0)

            ' A non-empty seller code must convert to Short, or CShort throws.
            MeseroActual.CodVendedor = If(Not String.IsNullOrWhiteSpace(txbVendedor.ValordelControl), CShort(txbVendedor.ValordelControl), 0)
            MeseroActual.Identificacion = If(String.IsNullOrWhiteSpace(txbIdentificacion.ValordelControl), 0, txbIdentificacion.ValordelControl)
            MeseroActual.Estado = If(IsNothing(cbxEstado.ValordelControl), "V", cbxEstado.ValordelControl)

            ' Shows a loading overlay while the save runs on a worker thread; it is removed before
            ' the result is checked, so a failure still clears it.
            PeldenixCargando.SetCargando(Me, "Guardando Mesero...")
            Dim resultadoGuardar = Await Task.Run(Function() ApiFacturacion.GuardarMesero(MeseroActual))
            PeldenixCargando.RemoveCargando(Me)

            If resultadoGuardar.Item1.Resultado = ApiEstado.OK Then
                ' On success the form is cleared first, then the grid is reloaded and other
                ' observers are told the waiter list changed.
                Limpiar()
                Await CargarMeseros()
                Observable.Notify(TiposEventosObservables.ActualizarMeseros)
                txbNombre.Enfocar()
            Else
                PeldenixMensaje.Mostrar(resultadoGuardar.Item1.DetalleTexto, "Error al guardar el Mesero", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

    Private Async Sub btnEliminar_Click(sender As Object, e As RoutedEventArgs)
        ' Deletion is offered only for a waiter with a positive code and asks for confirmation
        ' first.
        If MeseroActual.Codigo > 0 Then
            If PeldenixMensaje.Mostrar("¿Está seguro que desea eliminar el Mesero?", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Eliminando...")
                Dim resultadoEliminar = Await Task.Run(Function() ApiFacturacion.EliminarMesero(MeseroActual.Codigo))
                PeldenixCargando.RemoveCargando(Me)

                If resultadoEliminar.Item1.Resultado = ApiEstado.OK Then
                    Limpiar()
                    Await CargarMeseros()
                    Observable.Notify(TiposEventosObservables.ActualizarMeseros)
                Else
                    PeldenixMensaje.Mostrar(resultadoEliminar.Item1.DetalleTexto, "Error")
                End If
            End If
        End If
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            cargoForm = True

            CargarImagenesFormulario()
            CrearGrillaMeseros()
            ValidarTransacciones()

            ' Sets the state combo to "V" for the initial display.
            cbxEstado.SelectedValue = "V"

            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            ' Offices load first: CargarMeseros names offices from ListaOficinas, and Limpiar
            ' paints the checklist from it.
            Await CargarOficinas()

            PeldenixCargando.SetText("Cargando Vendedores...", Me)
            Await CargarVendedores()

            PeldenixCargando.SetText("Cargando Meseros...", Me)
            Await CargarMeseros()

            PeldenixCargando.RemoveCargando(Me)

            ' Clears after loading so the office checklist is built from the downloaded offices.
            Limpiar()
            ' Attaches to the observable only after the initial load, so update events do not run
            ' alongside it.
            Observable.Attach(Me)
            txbNombre.Enfocar()
        End If
    End Sub

#End Region

#Region "Clases Internas"
    ''' <summary>
    ''' Row model for the office checklist; Seleccionada holds the check state that OficinasMarcadas
    ''' reads back.
    ''' </summary>
    Private Class OficinaSeleccionable
        Public Property Codigo As Short
        Public Property Nombre As String
        Public Property Seleccionada As Boolean
    End Class
#End Region
End Class
