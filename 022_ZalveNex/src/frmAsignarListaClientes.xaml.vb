' Lets the user assign customers to a price list. On first load it fills the price-list lookup,
' fetches every list-to-customer link and every customer, then registers for change notifications.
' Pressing Enter on a list marks each customer linked to it, and the grid shows either all
' customers or only the marked ones. Ticking "En lista" edits those marks. Saving sends the chosen
' list number with the marked customers, then clears the form and reloads the links.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports AlbeNor
Imports VelraRo
Imports BelneLio
Imports ZalvaBex

Public Class frmAsignarListaClientes : Implements IObserver
    ''' <summary>
    ''' Reused by GetListaPreciosCliente for each save and replaced with a fresh instance by
    ''' Limpiar.
    ''' </summary>
    Private ListaPreciosClienteActual As New ListaPreciosCliente
    ''' <summary>
    ''' Set at the end of the first Loaded run so that later Loaded events do not reload data or
    ''' create the grid columns again.
    ''' </summary>
    Private cargoForm As Boolean
    Private ListadoClientes As New List(Of BelneLio.Cliente)
    Private ListadoListaPreciosClientes As New List(Of ListaPreciosCliente)
    ''' <summary>
    ''' Stops ValidarClientesEnLista from starting again while a run is still in progress.
    ''' </summary>
    Private Ocupado As Boolean = False
    Private ListadoClientesEnLista As New List(Of ListaPreciosCliente)

#Region "Metodos Privados"
    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearGrillaClientes()
        Dim LColumnas As New ListaColumnaGrilla

        LColumnas.Add(New ColumnaGrilla With {.Dato = "Identificacion", .Titulo = "Identificacion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        LColumnas.Add(New ColumnaGrilla With {.Dato = "NombreTercero", .Titulo = "Nombre del Cliente", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        LColumnas.Add(New ColumnaGrilla With {.Dato = "Seleccionado", .Titulo = "En lista", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Editable = True})

        gridClientes.Columnas = LColumnas
    End Sub

    ''' <summary>
    ''' Works out the "En lista" mark for every customer from the links already in memory, without
    ''' calling the API.
    ''' </summary>
    Private Sub ValidarClientesEnLista()
        If Not Ocupado Then
            Ocupado = True
            Dim valorlista As String = txbListaPrecios.ValordelControl
            If Not String.IsNullOrWhiteSpace(valorlista) Then
                ' Switches to the show-all view first, so the rebuilt grid lists every customer.
                ' This raises the radio-button handlers, which call MostrarClientesFiltrados.
                rbtMostrarTodos.IsChecked = True
                ListadoClientesEnLista = ListadoListaPreciosClientes.Where(Function(l) l.Lista = valorlista).ToList()
                For Each c As BelneLio.Cliente In ListadoClientes
                    ' A customer is marked when at least one link for this list has the same
                    ' document. If customer 900 has two links to list 3, the count is 2, so the
                    ' customer is marked and duplicates do no harm.
                    c.Seleccionado = ListadoClientesEnLista.Where(Function(lc) lc.ClienteDocumento = c.Identificacion).Count > 0
                Next

                ' Clearing the data first makes the grid take the assignment below, even though it
                ' is the same list instance as before.
                gridClientes.Datos = Nothing
                gridClientes.Datos = ListadoClientes
            Else
                ' With no list chosen, the grid is emptied and focus goes back to the lookup.
                txbListaPrecios.Enfocar()
                gridClientes.Datos = Nothing
            End If
            Ocupado = False
        End If
    End Sub
#End Region

#Region "Eventos del Formulario"
    Private Sub TxbListaPrecios_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Input.Key.Enter Then
            ValidarClientesEnLista()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing while the lookup has no selected item. The filter reads Seleccionado, so
    ''' checkbox edits not yet saved are included.
    ''' </summary>
    Private Sub MostrarClientesFiltrados()
        Dim ItemSel As Object = txbListaPrecios.ItemSeleccionado
        If Not IsNothing(ItemSel) Then
            If rbtMostrarEnLista.IsChecked Then
                Dim ListadoFiltrado As New List(Of BelneLio.Cliente)
                Try
                    ' Any exception during filtering leaves the grid empty rather than showing
                    ' stale data.
                    ListadoFiltrado = ListadoClientes.Where(Function(c) c.Seleccionado = True).ToList()
                    gridClientes.Datos = Nothing
                    gridClientes.Datos = ListadoFiltrado
                Catch ex As Exception
                    gridClientes.Datos = Nothing
                End Try
            Else
                gridClientes.Datos = Nothing
                gridClientes.Datos = ListadoClientes
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both the Checked and the Unchecked events re-apply the same filter, based on whichever
    ''' button is now checked.
    ''' </summary>
    Private Sub RbtMostrarLista_Checked(sender As Object, e As RoutedEventArgs)
        MostrarClientesFiltrados()
    End Sub

    Private Sub RbtMostrarLista_Unchecked(sender As Object, e As RoutedEventArgs)
        MostrarClientesFiltrados()
    End Sub

    ''' <summary>
    ''' Opens a popup listing every price list the clicked customer belongs to. A customer with no
    ''' links opens nothing.
    ''' </summary>
    Private Sub GridClientes_SeleccionaItem(sender As Object, e As EventArgs)
        Dim c As BelneLio.Cliente = gridClientes.ItemSeleccionado
        Dim LPClientes As List(Of ListaPreciosCliente) = ListadoListaPreciosClientes.Where(Function(c1) c1.ClienteDocumento = c.Identificacion).ToList
        If LPClientes.Count > 0 Then
            Dim PopUp As New frmPopUpListasCliente With {.Cliente = c, .ListasDelCliente = LPClientes}
            PeldenixVentana.Mostrar(PopUp, "Listas de Precios del Cliente", Me, 0, 0, False, False, 0, SizeToContent.Manual)
        End If
    End Sub

    ''' <summary>
    ''' Leaves the Seleccionado marks on the customers as they are; they are worked out again the
    ''' next time a list is chosen.
    ''' </summary>
    Private Sub Limpiar()
        rbtMostrarTodos.IsChecked = True
        ListaPreciosClienteActual = New ListaPreciosCliente
        txbListaPrecios.ValordelControl = Nothing
        gridClientes.Datos = Nothing
        txbListaPrecios.Enfocar()
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    ''' <summary>
    ''' Builds the object to be saved from the lookup text and the current marks.
    ''' </summary>
    Private Function GetListaPreciosCliente() As ListaPreciosCliente
        Dim valor As String = txbListaPrecios.ValordelControl
        ' TryParse writes straight into Lista. "5" gives 5, while "abc" or a number outside the
        ' Short range gives 0.
        Short.TryParse(valor, ListaPreciosClienteActual.Lista)
        ListaPreciosClienteActual.FechaRegistro = Now
        ListaPreciosClienteActual.Usuario = Parametros.UsuarioIngreso.Nombre
        ListaPreciosClienteActual.Terminal = Parametros.UsuarioIngreso.Terminal
        ListaPreciosClienteActual.Estado = "V"
        ' Only marked customers are sent; unmarked customers are left out of the saved list.
        ListaPreciosClienteActual.ListaClientes = ListadoClientes.Where(Function(c) c.Seleccionado = True).ToList()
        Return ListaPreciosClienteActual
    End Function

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

#Region "Cargar Datos"
    ''' <summary>
    ''' Always returns True. On failure it shows the error and keeps the links loaded earlier.
    ''' </summary>
    Private Async Function CargarListaPreciosClientes() As Task(Of Boolean)
        Dim Resultado = Await Task.Run(Function() ApiFacturacion.GetListaPreciosClientes(0, 0))
        If Resultado.Item1.Resultado = ApiEstado.OK Then
            ListadoListaPreciosClientes = Resultado.Item2
        Else
            PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto, "Error cargando Lista de Clientes de Listas de Precios", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
#End Region

#Region "Cargar Datos"
    ''' <summary>
    ''' The payload is built before the loading overlay appears. After a successful save the form is
    ''' cleared and the links are reloaded, so the next list chosen shows the saved state.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Dim listaGuardar As ListaPreciosCliente = GetListaPreciosCliente()
        PeldenixCargando.SetCargando(Me, "Guardando...")
        Dim ResultadoGuardar = Await Task.Run(Function() ApiFacturacion.GuardarListaPreciosClientes(listaGuardar))
        PeldenixCargando.RemoveCargando(Me)
        If ResultadoGuardar.Item1.Resultado = ApiEstado.OK Then
            Limpiar()
            Await CargarListaPreciosClientes()
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
        Else
            PeldenixMensaje.Mostrar(ResultadoGuardar.Item1.DetalleTexto, "Error al guardar Lista de Precios", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Loads in sequence: price lists, then links, then customers, with the overlay text changing
    ''' between the stages.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()
            CrearGrillaClientes()
            PeldenixCargando.SetCargando(Me, "Cargando Listas de Precios...")
            Await CargarListaPrecios()
            Await CargarListaPreciosClientes()
            PeldenixCargando.SetText("Cargando Lista de Clientes...", Me)
            Await CargarClientes()
            PeldenixCargando.RemoveCargando(Me)
            ' Registers for notifications only after all data is loaded, so an update cannot
            ' arrive while the form is still loading.
            Observable.Attach(Me)
            txbListaPrecios.Enfocar()
            cargoForm = True
        End If
    End Sub

    Private Async Function CargarClientes() As Task(Of Boolean)
        Dim Resultado = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing))
        If Resultado.Item1.Resultado = ApiEstado.OK Then
            ' On failure the earlier customer list is kept and an error is shown.
            ListadoClientes = Resultado.Item2
        Else
            PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto, "Error cargando Clientes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarListaPrecios() As Task(Of Boolean)
        Dim Resultado = Await Task.Run(Function() ApiFacturacion.GetListaPrecios(0, True, Nothing, 0, Nothing))
        If Resultado.Item1.Resultado = ApiEstado.OK Then
            ' An empty result shows a message and leaves the lookup's earlier items in place.
            If Resultado.Item2.Count > 0 Then
                txbListaPrecios.ListaDatos = Resultado.Item2
            Else
                PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto, "No Existen Listas de Precios", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto, "Error cargando Listas de Precios", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
#End Region

#Region "Interaccion con Otros Formularios"
    ''' <summary>
    ''' Only ActualizarListasPrecios is handled, and it refreshes the lookup items alone; links and
    ''' customers are not reloaded. Other event types are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements VelraRo.IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarListasPrecios
                Await CargarListaPrecios()
        End Select
    End Sub
#End Region


End Class
