' A WPF screen for creating and editing a client's contracts. On its first load it defines the
' grid columns and fetches the client and seller lists. Picking a client loads that client's
' contracts into the grid. Selecting a row fills the form and makes that row the current contract.
' Saving copies the form into ClienteContratoActual, sends it to the API, reloads the grid and
' clears the contract fields. That one object is shared by the form, grid selection and save, and
' Loaded must run before a client can be picked and saving enabled.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports AlbeNor
''' <summary>
''' Registered as an observer in UserControl_Loaded, so events raised elsewhere reach
''' UpdateFromObservable and refresh the client or seller list.
''' </summary>
Public Class frmContratoClienteCrear : Implements VelraRo.IObserver
    ''' <summary>
    ''' Starts as an empty contract and is replaced by the grid's selected item. After a selection,
    ''' a save writes the form values into that same object, which is also in the grid's list.
    ''' </summary>
    Private ClienteContratoActual As New ZalvaBex.Contratos
    ''' <summary>
    ''' Keeps UserControl_Loaded's setup to one run. Without it, a second Loaded would attach the
    ''' observer again and refetch both lists.
    ''' </summary>
    Private CargoForm As Boolean
    ''' <summary>
    ''' Filled by CargarVendedores. Its first entry is the default seller when the seller field is
    ''' left blank.
    ''' </summary>
    Private ListaVendedores As New List(Of ZalvaBex.Vendedor)

    Private Sub CargarImagenesFormulario()

        Me.ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        Me.ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        Me.ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub
    ''' <summary>
    ''' Builds the nine contract columns once, from UserControl_Loaded, before any data is assigned
    ''' to the grid.
    ''' </summary>
    Private Sub CrearGrillaListaPromocion()
        Dim lista As AlbeNor.ListaColumnaGrilla
        lista = New AlbeNor.ListaColumnaGrilla
        ' Each Dato must match a property name on ZalvaBex.Contratos, because the grid
        ' is fed that list directly.
        lista.Add(New AlbeNor.ColumnaGrilla With {.Dato = "NumContrato", .Titulo = "Número Contrato", .TipoDato = AlbeNor.TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New AlbeNor.ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripcion", .TipoDato = AlbeNor.TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        lista.Add(New AlbeNor.ColumnaGrilla With {.Dato = "FechaInicia", .Titulo = "Fecha Inicio", .TipoDato = AlbeNor.TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New AlbeNor.ColumnaGrilla With {.Dato = "FechaFin", .Titulo = "Fecha Fin", .TipoDato = AlbeNor.TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New AlbeNor.ColumnaGrilla With {.Dato = "Monto", .Titulo = "Monto", .TipoDato = AlbeNor.TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lista.Add(New AlbeNor.ColumnaGrilla With {.Dato = "Vigente", .Titulo = "Vigente", .TipoDato = AlbeNor.TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New AlbeNor.ColumnaGrilla With {.Dato = "LimitaMonto", .Titulo = "Limitado", .TipoDato = AlbeNor.TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New AlbeNor.ColumnaGrilla With {.Dato = "UsrCrea", .Titulo = "Creado", .TipoDato = AlbeNor.TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New AlbeNor.ColumnaGrilla With {.Dato = "FechaCrea", .Titulo = "Fecha", .TipoDato = AlbeNor.TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        Me.gridListaContratoClientes.Columnas = lista

    End Sub

    ''' <summary>
    ''' Writes the form into the shared ClienteContratoActual rather than a new object, and returns
    ''' that same reference. Office, user and creation time are always overwritten with the current
    ''' session values and Date.Now, even when an existing contract was selected.
    ''' </summary>
    Private Function GetClienteContrato() As ZalvaBex.Contratos

        ClienteContratoActual.NumContrato = txbNumContrato.ValordelControl
        ClienteContratoActual.Cliente = Me.txbTercero.ValordelControl
        ClienteContratoActual.Descripcion = Me.txbDescripcion.ValordelControl
        ClienteContratoActual.FechaInicia = Me.txbFechaInicio.ValordelControl
        ClienteContratoActual.FechaFin = Me.txbFechaFin.ValordelControl
        ClienteContratoActual.Vendedor = txbVendedor.ValordelControl
        ClienteContratoActual.Monto = txbValorContrato.ValordelControl
        ClienteContratoActual.LimitaMonto = Me.rbtLimitarRemisiones.IsChecked
        ' The status box is a yes/no check, set from "1" (active) or "0". SetContratoCliente writes
        ' these, and clearing or loading the form sets "0".
        ClienteContratoActual.Vigente = cbxEstadoContrato.ValordelControl
        ClienteContratoActual.Oficina = Parametros.OficinaIngreso.Codigo
        ClienteContratoActual.UsrCrea = Parametros.UsuarioIngreso.Login
        ClienteContratoActual.FechaCrea = Date.Now

        Return ClienteContratoActual

    End Function

    ''' <summary>
    ''' Flags only a value of Nothing. The flag is not cleared here; SetContratoCliente clears it
    ''' when a contract is loaded.
    ''' </summary>
    Private Sub txbNumContrato_SaleControl(sender As Object, e As EventArgs)
        If IsNothing(txbNumContrato.ValordelControl) Then
            txbNumContrato.TieneErrorControl = True
        End If
    End Sub

    ''' <summary>
    ''' Fills a blank seller with the first loaded seller, e.g. sellers V01, V02 and an empty field
    ''' gives V01. Nothing happens if the list is empty.
    ''' </summary>
    Private Sub txbVendedor_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(Me.txbVendedor.ValordelControl) Then
            If ListaVendedores.Count > 0 Then
                Me.txbVendedor.ValordelControl = ListaVendedores(0).CodVendedor
            End If
        End If
    End Sub

    Private Sub txbDescripcion_SaleControl(sender As Object, e As EventArgs)
        If IsNothing(txbDescripcion.ValordelControl) Then
            txbDescripcion.TieneErrorControl = True
        End If
    End Sub

    ''' <summary>
    ''' Leaving the amount, the last field, moves focus to the save button. The helper is not
    ''' awaited.
    ''' </summary>
    Private Sub txbValorContrato_SaleControl(sender As Object, e As EventArgs)
        Helpers.EnfocarControlAsync(Me.btnGuardar)
    End Sub

    ''' <summary>
    ''' Fills the form from a contract, mapping the Boolean Vigente to the "1"/"0" values the status
    ''' box uses. It then clears the error marks on description and number, since loaded values
    ''' replace whatever was flagged.
    ''' </summary>
    Private Sub SetContratoCliente(Contrato As ZalvaBex.Contratos)

        txbTercero.ValordelControl = Contrato.Cliente
        txbNumContrato.ValordelControl = Contrato.NumContrato
        txbDescripcion.ValordelControl = Contrato.Descripcion
        txbFechaInicio.ValordelControl = Contrato.FechaInicia
        txbFechaFin.ValordelControl = Contrato.FechaFin
        txbVendedor.ValordelControl = Contrato.Vendedor
        txbValorContrato.ValordelControl = Contrato.Monto

        If Contrato.Vigente Then
            Me.cbxEstadoContrato.ValordelControl = "1"
        Else
            cbxEstadoContrato.ValordelControl = "0"
        End If
        Me.rbtLimitarRemisiones.IsChecked = Contrato.LimitaMonto
        txbDescripcion.TieneErrorControl = False
        Me.txbNumContrato.TieneErrorControl = False

    End Sub


    ''' <summary>
    ''' The grid's data only ever comes from a List(Of ZalvaBex.Contratos), so the cast holds. The
    ''' form is filled first, then the item becomes the object the next save writes into.
    ''' </summary>
    Private Sub gridListaContratoClientes_SeleccionaItem(sender As Object, e As EventArgs)

        If Not IsNothing(gridListaContratoClientes.ItemSeleccionado) Then
            Dim objetoSalida = gridListaContratoClientes.ItemSeleccionado
            SetContratoCliente(CType(objetoSalida, ZalvaBex.Contratos))
            ClienteContratoActual = CType(objetoSalida, ZalvaBex.Contratos)
        End If

    End Sub

    ''' <summary>
    ''' The API call runs on a worker thread so the screen stays responsive. The await resumes on
    ''' the UI thread, where the grid can be assigned. An empty result sets the grid to Nothing
    ''' rather than to an empty list.
    ''' </summary>
    Private Async Function CargarListaContratosCliente(cliente As Long) As Task(Of Boolean)
        Dim ok As Boolean

        Dim ApiRespuesta As ApiResponse
        Dim ListaContratos As List(Of ZalvaBex.Contratos)

        Dim Result = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetContratos(Parametros.OficinaIngreso.Codigo, cliente, Nothing, Nothing))

        ApiRespuesta = Result.Item1
        ListaContratos = Result.Item2

        ' On a failed call the grid is cleared and the error is shown.
        If ApiRespuesta.Resultado = ApiEstado.Ok Then

            ok = True

            If ListaContratos.Count > 0 Then

                Me.gridListaContratoClientes.Datos = ListaContratos
            Else
                Me.gridListaContratoClientes.Datos = Nothing
            End If
        Else
            Me.gridListaContratoClientes.Datos = Nothing
            PeldenixMensaje.Mostrar(ApiRespuesta.DetalleTexto, "Error consultando Contratos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        ' Returns True only when the contracts were loaded.

        Return ok
    End Function

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Resets only the contract fields: the dates go to the working date, the status to "0" and the
    ''' limit is turned off. The client and grid stay, so another contract can be entered for the
    ''' same client after a save.
    ''' </summary>
    Private Sub LimpiarFormulario()

        Me.txbNumContrato.ValordelControl = Nothing
        Me.txbDescripcion.ValordelControl = Nothing
        Me.txbFechaInicio.ValordelControl = Parametros.FechaTrabajo
        Me.txbFechaFin.ValordelControl = Parametros.FechaTrabajo
        Me.txbVendedor.ValordelControl = Nothing
        Me.txbValorContrato.ValordelControl = Nothing
        Me.cbxEstadoContrato.ValordelControl = "0"
        Me.rbtLimitarRemisiones.IsChecked = False

    End Sub
    ''' <summary>
    ''' Unlike LimpiarFormulario, this also drops the chosen client and its grid, and returns focus
    ''' to the client field.
    ''' </summary>
    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
        Me.txbTercero.ValordelControl = Nothing
        Me.gridListaContratoClientes.Datos = Nothing
        Me.txbTercero.Enfocar()

    End Sub

    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Dim hayError As Boolean
        ' Holds the client value as a Long, used to reload the grid after a successful save.
        Dim remision As Long = 0

        If String.IsNullOrWhiteSpace(Me.txbDescripcion.ValordelControl) Then
            Me.txbDescripcion.TieneErrorControl = True
            hayError = True
        End If

        If String.IsNullOrWhiteSpace(Me.txbTercero.ValordelControl) Then
            Me.txbTercero.TieneErrorControl = True
            hayError = True
        Else
            ' The client value is converted implicitly to Long here, so it must be numeric text.
            remision = Me.txbTercero.ValordelControl
        End If


        If Not hayError Then

            Dim ApiRespuesta As ApiResponse
            Dim Result As (ApiResponse, String)

            Dim contrato As ZalvaBex.Contratos = GetClienteContrato()

            ' The loading overlay covers only the API call and is removed before the result is
            ' checked, so it disappears on both success and error.
            PeldenixCargando.SetCargando(Me, "Guardando...")

            Result = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GuardarContratoCliente(contrato))

            ApiRespuesta = Result.Item1

            PeldenixCargando.RemoveCargando(Me)

            If ApiRespuesta.Resultado = ApiEstado.Ok Then

                ' The grid is reloaded before the form is cleared, so the saved contract shows up.
                ' Focus then goes to the number for the next entry.
                Await CargarListaContratosCliente(remision)

                LimpiarFormulario()
                Me.txbNumContrato.Enfocar()

            Else
                ' On failure the form keeps its values, so the user can correct them and save
                ' again.
                PeldenixMensaje.Mostrar(ApiRespuesta.DetalleTexto, "Error Guardando", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

        End If

    End Sub
    ''' <summary>
    ''' Reacts only when a client was picked from the list. Leaving the field without a selection
    ''' keeps the current grid and the save button's state.
    ''' </summary>
    Private Async Sub txbTercero_SaleControl(sender As Object, e As EventArgs)

        If Not IsNothing(txbTercero.ItemSeleccionado) Then

            Dim remisiones As String = txbTercero.ValordelControl

            ' The text value is converted to the Long parameter on the call, so a non-numeric
            ' value would raise a conversion error.
            Await CargarListaContratosCliente(remisiones)
            txbNumContrato.Enfocar()
            ' Saving stays disabled from UserControl_Loaded until a client has been chosen here.
            btnGuardar.IsEnabled = True

        End If
    End Sub

    ''' <summary>
    ''' Columns are defined before any data arrives. Clients and then sellers load in sequence under
    ''' one overlay whose text changes between them. The observer is attached only after both lists
    ''' exist.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then

            Me.CargarImagenesFormulario()
            CrearGrillaListaPromocion()

            PeldenixCargando.SetCargando(Me, "Cargando Lista de Clientes...")
            Await CargarClientes()
            PeldenixCargando.SetText("Cargando Lista de Vendedores...", Me)
            Await CargarVendedores()
            PeldenixCargando.RemoveCargando(Me)

            VelraRo.Observable.Attach(Me)

            Me.cbxEstadoContrato.ValordelControl = "0"
            Me.txbFechaInicio.ValordelControl = Parametros.FechaTrabajo
            Me.txbFechaFin.ValordelControl = Parametros.FechaTrabajo
            btnGuardar.IsEnabled = False
            Me.txbTercero.Enfocar()
            CargoForm = True
        End If

    End Sub

    ''' <summary>
    ''' Declared Async Sub because the interface method is a Sub. Only the list matching the event
    ''' is refetched, and other event types are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements VelraRo.IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarClientes()
            Case TiposEventosObservables.ActualizarVendedores
                Await CargarVendedores()
        End Select
    End Sub

    ''' <summary>
    ''' On success with an empty result, the previous client list is kept. It returns True whatever
    ''' the outcome, so callers cannot detect a failure from the return value.
    ''' </summary>
    Private Async Function CargarClientes() As Task(Of Boolean)
        Dim ok As Boolean

        Dim ApiRespuesta As ApiResponse
        Dim Result As (ApiResponse, List(Of BelneLio.ClientesEstabConsulta))

        Result = Await Task.Run(Function() BelneLio.ApiGeneral.GetTercerosConEstabBD())

        ApiRespuesta = Result.Item1

        If ApiRespuesta.Resultado = ApiEstado.Ok Then

            If Result.Item2.Count > 0 Then
                txbTercero.ListaDatos = Result.Item2
            End If

        Else
            PeldenixMensaje.Mostrar(ApiRespuesta.DetalleTexto, "Error consultando Clientes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        ok = True

        Return ok
    End Function

    ''' <summary>
    ''' On success this replaces the seller list and the control's data even when the result is
    ''' empty, unlike CargarClientes. It also returns True whatever the outcome.
    ''' </summary>
    Private Async Function CargarVendedores() As Task(Of Boolean)
        Dim ok As Boolean

        Dim ApiRespuesta As ApiResponse
        Dim Result As (ApiResponse, List(Of ZalvaBex.Vendedor))

        Result = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetVendedores(0, Nothing, 0L, 0, 0, False))

        ApiRespuesta = Result.Item1

        If ApiRespuesta.Resultado = ApiEstado.Ok Then

            ListaVendedores = Result.Item2
            txbVendedor.ListaDatos = ListaVendedores

        Else
            PeldenixMensaje.Mostrar(ApiRespuesta.DetalleTexto, "Error consultando Vendedores", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        ok = True

        Return ok
    End Function

End Class
