' Lets the user maintain treasury payment methods. A grid lists the existing records, and
' selecting a row copies it into the edit controls. The save and delete buttons send JSON built
' from those controls to the treasury API and then reload the grid. On first load the control
' fetches the treasury payment methods, the payment-medium catalog and the bank accounts one after
' another behind a loading overlay. Editando, Id and FormaPagoActual hold the edit state:
' SetFormasPago fills them from a record, LimpiarCampos resets them, and Save uses Editando to
' choose between update and insert.
Imports System.Runtime.CompilerServices
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor
Imports System.Threading.Tasks
Imports Newtonsoft.Json


Partial Public Class frmFormasPagoTesoreria
    Inherits UserControl

    Private ListaFormaPago As New List(Of FormaPago)
    ''' <summary>
    ''' Replaced by each successful CargarFormasPagoTesoreria and bound as the grid's data source,
    ''' so the grid always shows the latest fetched list.
    ''' </summary>
    Private ListaFormaPagoTesoreria As New List(Of FormasPagoTesoreria)
    ''' <summary>
    ''' True after SetFormasPago loads a record and false after LimpiarCampos; btnGuardar_Click
    ''' calls update when it is true and insert when it is false.
    ''' </summary>
    Private Editando As Boolean

    ''' <summary>
    ''' Set at the end of the first Loaded so images, grid columns and data load only once, even
    ''' though WPF raises Loaded again whenever the control re-enters the visual tree.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' The record whose Id btnEliminar_Click sends; Nothing means no record is selected and delete
    ''' is refused.
    ''' </summary>
    Private FormaPagoActual As FormasPagoTesoreria
    ''' <summary>
    ''' Serialized as the Id of the outgoing JSON; it stays Nothing for a new record, so the insert
    ''' payload carries a null Id.
    ''' </summary>
    Private Id As String

    ''' <summary>
    ''' Stays empty when the catalog call fails or returns no rows, which makes
    ''' txbMedioPagoCatalogo_AbriendoBusqueda cancel the search.
    ''' </summary>
    Private ListaMediosPago As New List(Of Catalogo)

    Public listaCuentasBancarias As New List(Of CuentaBancariaVista)

    ''' <summary>
    ''' Starts True and is read only by ValidarTransaccion after the initial load.
    ''' </summary>
    <PermisoSistema(31014)>
    Private PuedeEliminarFormasPago As Boolean = True

    ''' <summary>
    ''' Maps the permission flag directly onto the delete button's enabled state; it is called once,
    ''' after the data loads in UserControl_Loaded.
    ''' </summary>
    Private Sub ValidarTransaccion()
        If Not PuedeEliminarFormasPago Then
            btnEliminar.IsEnabled = False
        Else
            btnEliminar.IsEnabled = True
        End If
    End Sub
    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Each Dato names a FormasPagoTesoreria property the grid binds to; the Requiere and Permite
    ''' flags show as boolean columns. It runs in Loaded before any data is assigned to Datos.
    ''' </summary>
    Private Sub CrearGrillaFormas()
        Dim _ListaColumnas As New ListaColumnaGrilla
        _ListaColumnas.Add(New ColumnaGrilla With {.Dato = "NombreFormaPago", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        _ListaColumnas.Add(New ColumnaGrilla With {.Dato = "ActivoTexto", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 150, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        _ListaColumnas.Add(New ColumnaGrilla With {.Dato = "TipoAplicacionDescripcion", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 150, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        _ListaColumnas.Add(New ColumnaGrilla With {.Dato = "RequiereReferencia", .Titulo = "Requiere Referencia", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center})
        _ListaColumnas.Add(New ColumnaGrilla With {.Dato = "RequiereBanco", .Titulo = "Requiere Banco", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center})
        _ListaColumnas.Add(New ColumnaGrilla With {.Dato = "RequiereNumeroCheque", .Titulo = "Requiere Num Cheque", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center})
        _ListaColumnas.Add(New ColumnaGrilla With {.Dato = "RequiereFechaVencimiento", .Titulo = "Requiere Fecha Vencimiento", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center})
        _ListaColumnas.Add(New ColumnaGrilla With {.Dato = "PermiteMultiplesRegistros", .Titulo = "Permite Multiples Registros", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center})
        _ListaColumnas.Add(New ColumnaGrilla With {.Dato = "FechaCrea", .Titulo = "Fecha creación", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        _ListaColumnas.Add(New ColumnaGrilla With {.Dato = "UsuarioCrea", .Titulo = "Usuario Crea", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        Me.gridListaFormasPago.Columnas = _ListaColumnas
    End Sub
    ''' <summary>
    ''' Icons come from pack URIs that point into the AlbeNor assembly's resources.
    ''' </summary>
    Private Sub CargarImaganesFormulario()
        Me.btnGuardar.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        Me.btnEliminar.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        Me.btnLimpiar.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        Me.btnSalir.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub
    ''' <summary>
    ''' Cancels the search popup when no payment-medium catalog rows were loaded, so the user gets a
    ''' message instead of an empty list.
    ''' </summary>
    Private Sub txbMedioPagoCatalogo_AbriendoBusqueda(sender As Object, e As ComponentModel.CancelEventArgs)

        If Me.ListaMediosPago.Count = 0 Then
            e.Cancel = True
            PeldenixMensaje.Mostrar("La Tabla de Catalogo cl_MediosdePagoDian no existe o no tiene datos", "", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Asterisk)
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Walks the visual tree depth-first from grid and checks every required PeldenixTexto,
    ''' PeldenixBusq and CheckBox tagged "Obligatorio". EsValido is set to True when a failure is
    ''' found, and the function returns its negation, so True means all required fields are filled.
    ''' It does not stop at the first failure, so every failing control gets marked. Example: one
    ''' empty required text box nested two levels down makes the inner call return False, the parent
    ''' sets the flag, and the top call returns False.
    ''' </summary>
    Private Function ValidarControles(ByVal grid As DependencyObject) As Boolean
        Dim EsValido As Boolean = False
        For i As Integer = 0 To VisualTreeHelper.GetChildrenCount(grid) - 1
            Dim child As DependencyObject = VisualTreeHelper.GetChild(grid, i)
            If TypeOf child Is PeldenixTexto Then
                Dim ctrl As PeldenixTexto = CType(child, PeldenixTexto)
                ' Whitespace-only values count as empty, and the error mark is cleared again on
                ' controls that now pass.
                If ctrl.EsObligatorio AndAlso String.IsNullOrWhiteSpace(ctrl.ValordelControl) Then
                    ctrl.TieneErrorControl = True
                    EsValido = True
                Else
                    ctrl.TieneErrorControl = False
                End If
            ElseIf TypeOf child Is PeldenixBusq Then
                Dim busq As PeldenixBusq = CType(child, PeldenixBusq)
                If busq.EsObligatorio AndAlso String.IsNullOrWhiteSpace(busq.ValordelControl) Then
                    busq.TieneErrorControl = True
                    EsValido = True
                Else
                    busq.TieneErrorControl = False
                End If
            ElseIf TypeOf child Is CheckBox Then
                Dim cb As CheckBox = CType(child, CheckBox)
                If cb.Tag IsNot Nothing AndAlso cb.Tag.ToString() = "Obligatorio" Then
                    ' IsChecked is nullable. An indeterminate box gives Nothing here, which If
                    ' treats as false, so only an explicitly unchecked box is flagged.
                    If Not cb.IsChecked Then
                        cb.BorderBrush = System.Windows.Media.Brushes.Red
                        cb.BorderThickness = New Thickness(1)
                        EsValido = True
                    Else
                        ' ClearValue restores the style's border instead of setting fixed values,
                        ' undoing the red mark from an earlier failed save.
                        cb.ClearValue(Control.BorderBrushProperty)
                        cb.ClearValue(Control.BorderThicknessProperty)
                    End If
                End If
            End If
            ' Any failure found lower in the tree marks this level invalid as well.
            If VisualTreeHelper.GetChildrenCount(child) > 0 Then
                If Not ValidarControles(child) Then
                    EsValido = True
                End If
            End If
        Next
        Return Not EsValido
    End Function
    ''' <summary>
    ''' Resets the inputs with Estado "1", the same value SetFormasPago uses for an active record.
    ''' It also clears Id, FormaPagoActual and Editando, so the next save inserts a new record and
    ''' delete has nothing selected.
    ''' </summary>
    Private Sub LimpiarCampos()
        cbxEstado.ValordelControl = "1"
        cbxTipo.ValordelControl = Nothing
        txbMedioPagoCatalogo.ValordelControl = Nothing
        ChbReferencia.IsChecked = False
        Chbanco.IsChecked = False
        ChbNumCheque.IsChecked = False
        ChbFechaVencimiento.IsChecked = False
        ChbRegistrosMultiples.IsChecked = False
        txbCuentaBancaria.ValordelControl = Nothing
        Id = Nothing
        FormaPagoActual = Nothing
        Editando = False
    End Sub
    Private Function GetFormaPagoTesoreria() As String
        ' The property names form the JSON the treasury API receives. Activo goes out as the
        ' combo's "1"/"0" value, and the checkbox values are nullable, so an indeterminate box
        ' serializes as null.
        Return JsonConvert.SerializeObject(
            New With {
                Key .Id = Id,
                Key .IdFormaPago = txbMedioPagoCatalogo.ValordelControl,
                Key .Activo = cbxEstado.ValordelControl,
                Key .TipoAplicacion = cbxTipo.ValordelControl,
                Key .RequiereReferencia = ChbReferencia.IsChecked,
                Key .RequiereBanco = Chbanco.IsChecked,
                Key .RequiereNumeroCheque = ChbNumCheque.IsChecked,
                Key .RequiereFechaVencimiento = ChbFechaVencimiento.IsChecked,
                Key .NumCuenta = txbCuentaBancaria.ValordelControl,
                Key .PermiteMultiplesRegistros = ChbRegistrosMultiples.IsChecked
                }
            )

    End Function
    ''' <summary>
    ''' Enters edit mode for an existing record. It copies every field into the controls and
    ''' converts the Activo boolean to "1" or "0" for the status combo.
    ''' </summary>
    Public Sub SetFormasPago(formaPago As FormasPagoTesoreria)
        FormaPagoActual = formaPago
        Me.Id = formaPago.Id
        Me.Editando = True
        Me.txbMedioPagoCatalogo.ValordelControl = formaPago.IdFormaPago
        Me.cbxTipo.ValordelControl = formaPago.TipoAplicacion
        Me.ChbReferencia.IsChecked = formaPago.RequiereReferencia
        Me.Chbanco.IsChecked = formaPago.RequiereBanco
        cbxEstado.ValordelControl = If(formaPago.Activo, "1", "0")
        Me.ChbNumCheque.IsChecked = formaPago.RequiereNumeroCheque
        Me.ChbFechaVencimiento.IsChecked = formaPago.RequiereFechaVencimiento
        Me.ChbRegistrosMultiples.IsChecked = formaPago.PermiteMultiplesRegistros
        txbCuentaBancaria.ValordelControl = formaPago.NumCuenta
    End Sub

    Private Sub gridListaFormasPago_SeleccionaItem(sender As Object, e As EventArgs)
        ' A cleared selection (Nothing) is ignored, so the form keeps whatever it was showing.
        If Not IsNothing(gridListaFormasPago.ItemSeleccionado) Then
            FormaPagoActual = gridListaFormasPago.ItemSeleccionado
            SetFormasPago(FormaPagoActual)
        End If
    End Sub


    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarCampos()
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub


    Private Sub txbCuentaBancaria_SaleControl(sender As Object, e As EventArgs)
        ' When an account is picked, a nonzero NumBanco checks both the bank and cheque
        ' requirements, and NumBanco 0 clears both. With no account selected the boxes are left
        ' unchanged. Because Loaded disables these two boxes, this and SetFormasPago are the only
        ' ways their values change.
        Dim cta As CuentaBancariaVista = CType(txbCuentaBancaria.ItemSeleccionado, CuentaBancariaVista)
        If Not IsNothing(cta) Then
            If Not cta.NumBanco = 0 Then
                Me.Chbanco.IsChecked = True
                Me.ChbNumCheque.IsChecked = True
            Else
                Me.Chbanco.IsChecked = False
                Me.ChbNumCheque.IsChecked = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' The three KeyDown handlers chain Enter-key focus from Referencia to FechaVencimiento, then
    ''' RegistrosMultiples, then the save button.
    ''' </summary>
    Private Sub ChbReferencia_KeyDown(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(Me.ChbFechaVencimiento)
        End If
    End Sub
    Private Sub ChbFechaVencimiento_KeyDown(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(Me.ChbRegistrosMultiples)
        End If
    End Sub
    Private Sub ChbRegistrosMultiples_KeyDown(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(Me.btnGuardar)
        End If
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Setup runs once: columns exist before data arrives, and the three loaders are awaited
        ' one after another while the overlay is shown. The bank accounts load after the overlay
        ' is removed. Focus moves to the medium search on every Loaded.
        If Not Me.cargoForm Then
            CargarImaganesFormulario()
            CrearGrillaFormas()
            PeldenixCargando.SetCargando(Me, "Cargando...")
            Await CargarFormasPago()
            Await CargarFormasPagoTesoreria()
            Await CargarMediosdePago()
            PeldenixCargando.RemoveCargando(Me)
            ValidarTransaccion()
            ' The user cannot tick these two boxes directly; txbCuentaBancaria_SaleControl sets
            ' them from the chosen account.
            Chbanco.IsEnabled = False
            ChbNumCheque.IsEnabled = False
            ' New records default to active.
            cbxEstado.ValordelControl = 1
            cargoForm = True
            Await CargarCuentasBancarias()
        End If
        txbMedioPagoCatalogo.Enfocar()
    End Sub


    Private Async Function CargarFormasPago() As Task(Of Boolean)
        Try

        Catch ex As Exception
        End Try
    End Function

    Private Async Function CargarFormasPagoTesoreria() As Task(Of Boolean)
        ' Task.Run keeps the API call off the UI thread. On failure the grid keeps its previous
        ' data and the API's detail text is shown.
        Dim data As (Resp As ApiResponse, lista As List(Of FormasPagoTesoreria)) = Await Task.Run(Function() ApiTesoreria.GetFormasPagoTesoreria())
        If data.Resp.Resultado = ApiEstado.OK Then
            ListaFormaPagoTesoreria = data.lista
            gridListaFormasPago.Datos = ListaFormaPagoTesoreria
        Else
            PeldenixMensaje.Mostrar(data.Resp.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarMediosdePago() As Task(Of Boolean)
        ' An OK response with zero rows clears the search list, while ListaMediosPago keeps its
        ' earlier contents, which are empty on first load.
        Dim data As (Resp As ApiResponse, ListaMediosDePago As List(Of Catalogo)) = Await Task.Run(Function() ApiGeneral.GetCatalogo("cl_MediosdePagoDian", Nothing, Nothing, 0))
        If data.Resp.Resultado = ApiEstado.OK Then
            If data.ListaMediosDePago.Count > 0 Then
                ListaMediosPago = data.ListaMediosDePago
                txbMedioPagoCatalogo.ListaDatos = ListaMediosPago
            Else
                txbMedioPagoCatalogo.ListaDatos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(data.Resp.DetalleTexto(), "Error cargando Medios de pago", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function


    Private Async Function CargarCuentasBancarias() As Task(Of Boolean)
        Try
            ' A null list from an OK response is ignored. Unlike the other loaders, exceptions
            ' here are caught and shown as a message instead of propagating out of Loaded.
            Dim data As (Resp As ApiResponse, lista As List(Of CuentaBancariaVista)) = Await Task.Run(Function() ApiTesoreria.GetCuentaBancariaVista())
            If data.Resp.Resultado = ApiEstado.OK AndAlso Not IsNothing(data.lista) Then
                listaCuentasBancarias = data.lista
                txbCuentaBancaria.ListaDatos = listaCuentasBancarias
            End If

        Catch ex As Exception
            PeldenixMensaje.Mostrar("Error en CargarCuentasBancarias: " & ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        Return True
    End Function

    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        ' Validation covers only the controls inside contenedorInfo and marks every failing field
        ' before it returns.
        If Not Me.ValidarControles(Me.contenedorInfo) Then
            PeldenixMensaje.Mostrar("Existen campos obligatorios sin diligenciar.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            Return
        End If
        If Me.Editando Then
            Dim DatosJson As String = Me.GetFormaPagoTesoreria()
            If IsNothing(DatosJson) Then
                Return
            End If
            ' The update and insert calls run synchronously on the UI thread. On success the form
            ' is cleared and the grid reloaded; on failure the fields are kept so the user can
            ' correct them and retry.
            Dim estado As ApiResponse = ApiTesoreria.SetActualizarFormaPago(DatosJson)
            If estado.Resultado = ApiEstado.OK Then
                Me.LimpiarCampos()
                PeldenixNotificacion.Mostrar("Forma de pago actualizada correctamente", "Tesoreria", 3, Nothing, Brushes.Green, TipoNotificacion.NoAplica)
                PeldenixCargando.SetCargando(Me, "Cargando...")
                Await CargarFormasPagoTesoreria()
                PeldenixCargando.RemoveCargando(Me)
            Else
                PeldenixMensaje.Mostrar(estado.DetalleTexto(), "Error")

            End If
        Else
            Dim DatosJson As String = Me.GetFormaPagoTesoreria()
            If IsNothing(DatosJson) Then
                Return
            End If
            Dim estado As ApiResponse = ApiTesoreria.SetInsertarFormaPago(DatosJson)
            If estado.Resultado = ApiEstado.OK Then
                Me.LimpiarCampos()
                PeldenixNotificacion.Mostrar("Forma de pago guardada correctamente", "Tesoreria", 3, Nothing, Brushes.Green, TipoNotificacion.NoAplica)
                PeldenixCargando.SetCargando(Me, "Cargando...")
                Await CargarFormasPagoTesoreria()
                PeldenixCargando.RemoveCargando(Me)
            Else
                PeldenixMensaje.Mostrar(estado.DetalleTexto(), "Error")
            End If
        End If
    End Sub

    Private Async Sub btnEliminar_Click(sender As Object, e As RoutedEventArgs)
        ' Delete needs a selected record, and only its Id is sent.
        If Me.FormaPagoActual Is Nothing Then
            PeldenixNotificacion.Mostrar("Debe de seleccionar un concepto para poder eliminarlo.", "Tesoreria", 3, Nothing, Brushes.Red, TipoNotificacion.NoAplica)
            Exit Sub
        End If

        Dim DatosJson As String = JsonConvert.SerializeObject(
            New With {
                Key .Id = FormaPagoActual.Id
                }
            )
        If IsNothing(DatosJson) Then
            Exit Sub
        End If
        ' The user must answer Yes; any other answer leaves the record untouched.
        Dim answer = PeldenixMensaje.Mostrar("¿Está seguro de que desea eliminar esta forma de pago?", "Confirmar eliminación", Windows.MessageBoxButton.YesNo, Windows.MessageBoxImage.Question)
        If answer <> MessageBoxResult.Yes Then
            Exit Sub
        End If

        Dim Resp = ApiTesoreria.SetEliminarFormaPago(DatosJson)
        ' Only an OK result clears the form and reloads the grid, the same way a successful save
        ' does.
        If Resp.Resultado = ApiEstado.OK Then
            Me.LimpiarCampos()
            PeldenixNotificacion.Mostrar("Forma de pago eliminada correctamente", "Tesoreria", 3, Nothing, Brushes.Green, TipoNotificacion.NoAplica)
            PeldenixCargando.SetCargando(Me, "Cargando...")
            Await CargarFormasPagoTesoreria()
            PeldenixCargando.RemoveCargando(Me)
        End If
    End Sub
End Class
