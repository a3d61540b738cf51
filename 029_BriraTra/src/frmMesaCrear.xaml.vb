' A WPF user control for maintaining Mesa records, each identified by an office and a number. On
' its first Loaded event it sets up icons, grid columns and permissions, loads offices and then
' Mesa records from the API on background threads, and attaches itself as an observer. Choosing a
' grid row, or leaving the number box with an office and number that match a loaded record, copies
' that record into MesaActual and the fields. Saving and deleting both work on MesaActual, then
' clear the form, reload the list and raise an observable event. Observer events reload offices or
' Mesa records.
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor

Public Class frmMesaCrear
    Implements IObserver

    ''' <summary>
    ''' Holds the last list returned by the API and is searched by office and number when focus
    ''' leaves the number box; it is replaced only on a successful load, so a failed reload keeps
    ''' the old contents.
    ''' </summary>
    Private ListaMesas As New List(Of Mesa)
    ''' <summary>
    ''' The record being edited; Limpiar replaces it with a new Mesa, and selecting or finding an
    ''' existing one points it at that record.
    ''' </summary>
    Private MesaActual As New Mesa
    ''' <summary>
    ''' Guards the Loaded handler, because WPF can raise Loaded again each time the control
    ''' re-enters the visual tree, which would otherwise reload data and attach the observer twice.
    ''' </summary>
    Private cargoForm As Boolean
#Region "Permisos"
    ''' <summary>
    ''' Both permission flags start as True; PuedeGuardar is applied once at load, while
    ''' PuedeEliminar is applied every time SetMesa shows a record.
    ''' </summary>
    <PermisoSistema(32001)>
    Private ReadOnly PuedeGuardar As Boolean = True

    <PermisoSistema(32002)>
    Private ReadOnly PuedeEliminar As Boolean = True
#End Region

    Public Sub New()
        ' Llamada necesaria para que el diseñador funcione
        InitializeComponent()
    End Sub

#Region "Metodos"

    ''' <summary>
    ''' Covers only the Save button; the Delete button is enabled in SetMesa and disabled in
    ''' Limpiar.
    ''' </summary>
    Private Sub ValidarTransacciones()
        btnGuardar.IsEnabled = PuedeGuardar
    End Sub

    Private Sub CargarImagenesFormulario()
        ' Relative pack URIs that load the icons as resources from the AlbeNor assembly.
        ImgBtnLimpiar.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnEliminar.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Columns bind by property name through NameOf, so renaming a Mesa property changes the
    ''' binding along with it.
    ''' </summary>
    Private Sub CrearGrillaMesas()
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Mesa.OficinaNombre), .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Mesa.Numero), .Titulo = "Número", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Mesa.Descripcion), .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Mesa.Puestos), .Titulo = "Puestos", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(Mesa.Estado), .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        gridMesas.Columnas = columnas
    End Sub

    ''' <summary>
    ''' All empty required fields, and an office or number that is not a whole number from -32768 to
    ''' 32767, are marked before returning, so the user sees every error at once.
    ''' </summary>
    Private Function ValidarCampos() As Boolean
        Dim todoBien As Boolean = True
        ' TryParse with Nothing as its result only tests the text, so "12" passes, while "40000"
        ' or "1.5" marks the field.
        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) OrElse Not Short.TryParse(txbOficina.ValordelControl, Nothing) Then
            txbOficina.TieneErrorControl = True
            todoBien = False
        End If
        If String.IsNullOrWhiteSpace(txbNumero.ValordelControl) OrElse Not Short.TryParse(txbNumero.ValordelControl, Nothing) Then
            txbNumero.TieneErrorControl = True
            todoBien = False
        End If
        ' Puestos and Estado are not checked here; when they are empty, the save handler fills in
        ' 0 and "V".
        If String.IsNullOrWhiteSpace(txbDescripcion.ValordelControl) Then
            txbDescripcion.TieneErrorControl = True
            todoBien = False
        End If
        Return todoBien
    End Function

    ''' <summary>
    ''' Unlocks the office and number fields and disables Delete, so the next save starts from an
    ''' empty Mesa until another one is shown.
    ''' </summary>
    Private Sub Limpiar()
        MesaActual = New Mesa
        txbOficina.ValordelControl = Nothing
        txbNumero.ValordelControl = Nothing
        txbDescripcion.ValordelControl = Nothing
        txbPuestos.ValordelControl = Nothing
        cbxEstado.SelectedValue = "V"
        btnEliminar.IsEnabled = False
        txbOficina.SoloLectura = False
        txbNumero.SoloLectura = False
    End Sub

    ''' <summary>
    ''' Locks office and number so the key of a shown record cannot be edited; a blank Estado is
    ''' shown as "V".
    ''' </summary>
    Private Sub SetMesa(mesa As Mesa)
        txbOficina.ValordelControl = mesa.Oficina
        txbNumero.ValordelControl = mesa.Numero
        txbDescripcion.ValordelControl = mesa.Descripcion
        txbPuestos.ValordelControl = mesa.Puestos
        cbxEstado.SelectedValue = If(String.IsNullOrWhiteSpace(mesa.Estado), "V", mesa.Estado)
        txbOficina.SoloLectura = True
        txbNumero.SoloLectura = True
        btnEliminar.IsEnabled = Me.PuedeEliminar
    End Sub

#End Region


#Region "Eventos Controles"

    ''' <summary>
    ''' Runs when focus leaves the number box; both boxes must hold text. For example, office 1 and
    ''' number 5 that match a loaded record fill the form and move to Descripcion, while no match
    ''' leaves what the user typed untouched.
    ''' </summary>
    Private Sub txbNumero_SaleControl(sender As Object, e As EventArgs)
        If Not String.IsNullOrWhiteSpace(txbOficina.ValordelControl) AndAlso Not String.IsNullOrWhiteSpace(txbNumero.ValordelControl) Then
            ' CShort throws on text that is not a whole number or lies outside -32768 to 32767.
            ' Such text is ignored here and the form stays as it was.
            Dim oficina As Short
            Dim numero As Short
            Try
                oficina = CShort(txbOficina.ValordelControl)
                numero = CShort(txbNumero.ValordelControl)
            Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
                Return
            End Try
            ' A linear search through the cached list that takes the first record with the same
            ' office and number.
            Dim mesaEncontrada As Mesa = ListaMesas.FirstOrDefault(Function(m) m.Oficina = oficina AndAlso m.Numero = numero)
            If Not IsNothing(mesaEncontrada) Then
                MesaActual = mesaEncontrada
                SetMesa(mesaEncontrada)
                txbDescripcion.Enfocar()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter moves from Numero to Puestos and then, in the next handler, to Save, so a record can
    ''' be entered from the keyboard.
    ''' </summary>
    Private Sub txbNumero_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Input.Key.Enter Then
            txbPuestos.Enfocar()
        End If
    End Sub

    Private Sub txbPuestos_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Input.Key.Enter Then
            Helpers.EnfocarControlAsync(btnGuardar)
        End If
    End Sub

    ''' <summary>
    ''' Showing a grid row reuses SetMesa, so the key fields lock and Delete follows the permission
    ''' flag.
    ''' </summary>
    Private Sub gridMesas_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridMesas.ItemSeleccionado) Then
            MesaActual = CType(gridMesas.ItemSeleccionado, Mesa)
            SetMesa(MesaActual)
            txbDescripcion.Enfocar()
        End If
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
        txbDescripcion.Enfocar()
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

#Region "Llamadas Api"
    ''' <summary>
    ''' The API call runs on the thread pool so the UI stays responsive, and the code after Await
    ''' runs back on the UI thread to touch controls. It always returns True; a failure only shows a
    ''' message and leaves the previous office list.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim respuestaApi As (ApiResponse As ApiResponse, ListadoObjetos As List(Of Oficina)) = Await Task.Run(Function() As (ApiResponse, List(Of Oficina))
                                                                                                                    Return ApiGeneral.GetOficinas(0, True, 0L, False)
                                                                                                                End Function)

        If respuestaApi.ApiResponse.Resultado = ApiEstado.OK Then
            Me.txbOficina.ListaDatos = respuestaApi.ListadoObjetos
        Else
            PeldenixMensaje.Mostrar(respuestaApi.ApiResponse.DetalleTexto, "Error consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function

    ''' <summary>
    ''' On success the grid is bound to the same list instance that the number-box lookup searches.
    ''' </summary>
    Private Async Function CargarMesas() As Task(Of Boolean)
        Dim respuestaApi As (ApiResponse As ApiResponse, ListadoObjetos As List(Of Mesa)) = Await Task.Run(Function() As (ApiResponse, List(Of Mesa))
                                                                                                                Return ApiFacturacion.GetMesas(0, 0, Nothing)
                                                                                                            End Function)

        If respuestaApi.ApiResponse.Resultado = ApiEstado.OK Then
            ListaMesas = respuestaApi.ListadoObjetos
            gridMesas.Datos = ListaMesas
        Else
            PeldenixMensaje.Mostrar(respuestaApi.ApiResponse.DetalleTexto, "Error consultando Mesas", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function

#End Region

#Region "Guardar/Eliminar"
    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        If Me.ValidarCampos() Then
            ' The CShort conversions here follow ValidarCampos, which has already confirmed that
            ' office and number parse as Short.
            MesaActual.Oficina = CShort(txbOficina.ValordelControl)
            MesaActual.Numero = CShort(txbNumero.ValordelControl)
            MesaActual.Descripcion = CStr(txbDescripcion.ValordelControl)
            ' An empty Puestos is stored as 0.
            MesaActual.Puestos = If(String.IsNullOrWhiteSpace(txbPuestos.ValordelControl), CType(0, Short), CShort(txbPuestos.ValordelControl))
            ' A combo box with no value is stored as "V", the same default that Limpiar and
            ' SetMesa use.
            MesaActual.Estado = CStr(If(IsNothing(cbxEstado.ValordelControl), "V", cbxEstado.ValordelControl))
            PeldenixCargando.SetCargando(Me, "Guardando Mesa...")
            Dim respuestaApi As (ApiResponse As ApiResponse, Objeto As Mesa) = Await Task.Run(Function() ApiFacturacion.GuardarMesa(MesaActual))
            ' The loading overlay is removed before the result is checked, so it is cleared on
            ' both success and failure.
            PeldenixCargando.RemoveCargando(Me)
            If respuestaApi.ApiResponse.Resultado = ApiEstado.OK Then
                ' The office is captured before Limpiar clears the field and is then written back,
                ' so several records for the same office can be entered in a row.
                Dim ultimaOficina As Short = MesaActual.Oficina
                Limpiar()
                txbOficina.ValordelControl = CStr(ultimaOficina)
                ' The list is reloaded before the event is raised, so the grid already shows the
                ' saved record when other observers react.
                Await Me.CargarMesas()
                Observable.Notify(TiposEventosObservables.NuevoEmpleado)
                txbDescripcion.Enfocar()
            Else
                PeldenixMensaje.Mostrar(respuestaApi.ApiResponse.DetalleTexto, "Error al guardar la Mesa", MessageBoxButton.OK, MessageBoxImage.Hand)
            End If
        End If
    End Sub

    Private Async Sub btnEliminar_Click(sender As Object, e As RoutedEventArgs)
        ' Nothing happens unless both key values of MesaActual are positive, so a form with no
        ' record shown never sends a delete.
        If MesaActual.Numero > 0 AndAlso MesaActual.Oficina > 0 Then
            If PeldenixMensaje.Mostrar("¿Está seguro que desea eliminar la Mesa?", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Eliminando...")
                ' The delete uses the key from MesaActual, which matches the boxes because SetMesa
                ' locked them.
                Dim respuestaApi As (ApiResponse As ApiResponse, Objeto As String) = Await Task.Run(Function() ApiFacturacion.EliminarMesa(MesaActual.Oficina, MesaActual.Numero))
                PeldenixCargando.RemoveCargando(Me)
                If respuestaApi.ApiResponse.Resultado = ApiEstado.OK Then
                    Limpiar()
                    Await Me.CargarMesas()
                    Observable.Notify(TiposEventosObservables.NuevoEmpleado)
                Else
                    PeldenixMensaje.Mostrar(respuestaApi.ApiResponse.DetalleTexto, "Error")
                End If
            End If
        End If
    End Sub

#End Region

#Region "IOBSERVER"

    ''' <summary>
    ''' Office loading finishes before Mesa loading begins, and the same overlay stays up while only
    ''' its text changes. The default office is applied once loading is done, and the observer is
    ''' attached last so that notifications cannot arrive before the first load has finished.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            cargoForm = True
            Me.CargarImagenesFormulario()
            Me.CrearGrillaMesas()
            Me.ValidarTransacciones()
            cbxEstado.SelectedValue = "V"

            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            Await CargarOficinas()
            PeldenixCargando.SetText("Cargando Mesas...", Me)
            Await CargarMesas()
            PeldenixCargando.RemoveCargando(Me)
            ' The office from Parametros.OficinaIngreso, when set, is prefilled as text to match
            ' what the save handler parses.
            If Not IsNothing(Parametros.OficinaIngreso) Then
                txbOficina.ValordelControl = CStr(Parametros.OficinaIngreso.Codigo)
            End If
            Observable.Attach(Me)
            txbDescripcion.Enfocar()
        End If
    End Sub

    ''' <summary>
    ''' Reloads only the data tied to the event type; any other event type is ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
            Case TiposEventosObservables.NuevoEmpleado
                Await CargarMesas()
        End Select
    End Sub
#End Region

End Class
