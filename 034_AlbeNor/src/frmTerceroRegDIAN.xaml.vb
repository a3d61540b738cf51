' A registration form for a third party (Cliente), prefilled from office defaults and from an
' external lookup by identification number, and saved through the API. On Loaded, the catalogs are
' fetched in a fixed order before CargarDatosBasicos copies the defaults and the public name
' properties into the controls. Leaving the number box checks whether the third party already
' exists, queries the lookup, splits the returned name into the properties and refills the form.
' Saving turns the controls into TerceroActual through GetCliente, sends it, reloads the shared
' third-party lists and notifies observers. The cached department and municipality lists drive the
' cascading residence combos.
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports BelneLio
Imports VelraRo

''' <summary>
''' UserControl hosted in a window that BtnSalir and a successful save close through
''' PeldenixVentana.Cerrar.
''' </summary>
Public Class frmTerceroRegDIAN
    Inherits UserControl

    ''' <summary>
    ''' These public properties are the prefill input: callers or the lookup set them, and
    ''' CargarDatosBasicos and ValidarPestañaTipoPersona copy them into the boxes, overwriting typed
    ''' text.
    ''' </summary>
    Public Property Correo As String
    Public Property PrimerNombre As String
    Public Property SegundoNombre As String
    Public Property PrimerApellido As String
    Public Property SegundoApellido As String
    Public Property NombreCompleto As String
    Public Property TipoIdentificacion As String
    ''' <summary>
    ''' GetCliente writes into this instance and returns it. Only LimpiarFormulario replaces it, so
    ''' fields GetCliente does not set keep their earlier values until the form is cleared.
    ''' </summary>
    Public TerceroActual As New Cliente
    Private _DocumentoTercero As Long
    ''' <summary>
    ''' When above zero, this is put into the number box on load, takes priority for the check
    ''' digit, and makes a successful save close the control.
    ''' </summary>
    Public Property DocumentoTercero As Long
        Get
            Return _DocumentoTercero
        End Get
        Set(value As Long)
            _DocumentoTercero = value
        End Set
    End Property
    ''' <summary>
    ''' Set only at the end of a load that did not throw, so later Loaded events skip
    ''' reinitialising; after a failed load the next Loaded tries again.
    ''' </summary>
    Private cargoForm As Boolean = False
    Private ultimoTerceroBuscado As Long = 0

    ''' <summary>
    ''' Full department and municipality catalogs, loaded once and then filtered in memory by the
    ''' cascading combo handlers.
    ''' </summary>
    Private ListaDepartamentos As New List(Of Departamentos)
    Private listaMunicipios As New List(Of Municipios)
    Public ListaTerceros As New List(Of Cliente)
    ''' <summary>
    ''' Office defaults; CargarDatosBasicos picks entries by CampoInd, always with Formulario 0.
    ''' </summary>
    Private ListaValoresPredeterminados As New List(Of ValoresPredeterminados)

    ''' <summary>
    ''' Guards BtnGuardar_Click against re-entry while a save is awaiting; its Finally resets it.
    ''' </summary>
    Private ocupado As Boolean = False   ' flag para evitar abrir varias ventanas de carga

    ''' <summary>
    ''' Relative pack URIs resolve inside the AlbeNor assembly's compiled resources.
    ''' </summary>
    Private Sub CargarImagenesBotones()
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        imgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ' 🔄 Manejo de RadioButtons (Evento único)
    Private Sub RbnTipoPersona_Checked(sender As Object, e As RoutedEventArgs)
        ' Shared Checked handler for both person-type radio buttons; it only re-lays out the
        ' panels, and any error is shown instead of propagating.
        Try
            ValidarPestañaTipoPersona()
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error al cambiar tipo de persona: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ' 🧹 Validación de entrada (KeyDown)
    Private Sub TxbNumeroIdentificacion_PresionaTecla(sender As Object, e As KeyEventArgs)
        Try
            ' Only digit keys (top row or keypad), Backspace, Delete and Tab pass; for example "A"
            ' or "-" is marked handled and never reaches the box, while NumPad5 gets through.
            If Not ((e.Key >= Key.D0 AndAlso e.Key <= Key.D9) OrElse (e.Key >= Key.NumPad0 AndAlso e.Key <= Key.NumPad9)) AndAlso e.Key <> Key.Back AndAlso e.Key <> Key.Delete AndAlso e.Key <> Key.Tab Then
                e.Handled = True
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error en validación: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' First step of the residence cascade; it reacts to the residence country combo. A new country
    ''' rebuilds the department list and empties the municipality level.
    ''' </summary>
    Private Sub txbPaisNacimiento_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        Try

            Dim PaisSeleccionado As Pais = TryCast(Me.cmbPaisResidencia.ItemSeleccionado, Pais)
            If Not IsNothing(PaisSeleccionado) Then
                ' Selections are cleared before the lists change, so a department or municipality
                ' from the previous country cannot stay selected.
                cmbDepResidencia.ValordelControl = Nothing
                cmbMunResidencia.ValordelControl = Nothing

                ' Filters the cached ListaDepartamentos by the country's Codigo; Nothing means no
                ' match, and both lower lists are emptied.
                Dim ListaDepartamento As List(Of Departamentos) = DepartamentosPorPais(PaisSeleccionado.Codigo)

                If Not IsNothing(ListaDepartamento) Then
                    cmbDepResidencia.ListaDatos = ListaDepartamento
                Else
                    cmbDepResidencia.ListaDatos = Nothing
                    cmbMunResidencia.ListaDatos = Nothing
                End If

            Else
                cmbDepResidencia.ListaDatos = Nothing
                cmbMunResidencia.ListaDatos = Nothing
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error al cargar departamentos: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Second cascade step: a department selection rebuilds the municipality list, and clearing the
    ''' department empties it.
    ''' </summary>
    Private Sub TxbDepNacimiento_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        Try

            Dim Departamento As Departamentos = TryCast(Me.cmbDepResidencia.ItemSeleccionado, Departamentos)
            If Not IsNothing(Departamento) Then
                cmbMunResidencia.ValordelControl = Nothing
                ' If no municipality matches the department, MunicipiosPorDepartamento returns
                ' Nothing and the combo ends up with no items.
                cmbMunResidencia.ListaDatos = MunicipiosPorDepartamento(Departamento.CodigoDepartamento)
            Else
                cmbMunResidencia.ListaDatos = Nothing
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error al cargar municipios: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Try
            LimpiarFormulario()
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error al limpiar: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' Closes the hosting window with no result object.
            PeldenixVentana.Cerrar(Nothing, Me)
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error al salir: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ' 📌 Función para obtener Departamentos por País
    Private Function DepartamentosPorPais(pais As String) As List(Of Departamentos)
        ' Returns Nothing instead of an empty list when no department matches, and callers test
        ' for Nothing.
        Dim DepFiltro As List(Of Departamentos) = ListaDepartamentos.Where(Function(D) D.CodigoPais = pais).ToList()
        Return If(DepFiltro.Count > 0, DepFiltro, Nothing)
    End Function

    ' 📌 Función para obtener Municipios por Departamento
    Private Function MunicipiosPorDepartamento(departamento As String) As List(Of Municipios)
        Dim MunFiltro As List(Of Municipios) = listaMunicipios.Where(Function(m) m.CodigoDepartamento = departamento).ToList()
        Return If(MunFiltro.Count > 0, MunFiltro, Nothing)
    End Function

    ' 📌 Validación de RadioButton (Natural o Jurídica)
    Private Sub ValidarPestañaTipoPersona()
        ' Natural layout shows the four name parts and gender and hides the full name; juridical
        ' does the reverse and moves the email field into the freed space.
        Try
            If rbnNatural.IsChecked Then
                pnlPrimerNombre.Visibility = Visibility.Visible
                pnlPrimerApellido.Visibility = Visibility.Visible
                pnlGenero.Visibility = Visibility.Visible
                pnlSegundoApellido.Visibility = Visibility.Visible
                pnlSegundoNombre.Visibility = Visibility.Visible
                pnlNombreCompleto.Visibility = Visibility.Collapsed

                ' Name boxes are reloaded from the properties, so text typed but never stored in
                ' the properties is replaced when the radio button changes.
                txbPrimerNombre.ValordelControl = Me.PrimerNombre
                txbSegundoNombre.ValordelControl = Me.SegundoNombre
                txbPrimerApellido.ValordelControl = Me.PrimerApellido
                txbSegundoApellido.ValordelControl = Me.SegundoApellido

                ' Natural layout: the email's container goes to row 2, column 1. Juridical layout:
                ' row 1, column 0, spanning two columns.
                Grid.SetRow(txbEmail.Parent, 2)
                Grid.SetColumn(txbEmail.Parent, 1)

            ElseIf rbnJuridica.IsChecked Then
                Dim texto As String = txbPrimerNombre.ValordelControl?.ToString().Trim()
                Dim textoPrimerApellido As String = txbPrimerApellido.ValordelControl?.ToString().Trim()

                pnlPrimerNombre.Visibility = Visibility.Collapsed
                pnlPrimerApellido.Visibility = Visibility.Collapsed
                pnlGenero.Visibility = Visibility.Collapsed
                pnlSegundoApellido.Visibility = Visibility.Collapsed
                pnlSegundoNombre.Visibility = Visibility.Collapsed
                pnlNombreCompleto.Visibility = Visibility.Visible

                Grid.SetRow(txbEmail.Parent, 1)
                Grid.SetColumn(txbEmail.Parent, 0)
                Grid.SetColumnSpan(txbEmail.Parent, 2)
            End If
            ' Focus returns to the identification-type combo in both layouts.
            cmbTipoIdentificacion.Enfocar()

        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error al validar tipo de persona: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ' 📌 Generar objeto Cliente con validación de errores
    Private Function GetCliente() As Cliente
        ' Fills and returns the shared TerceroActual rather than a new object; Nothing comes back
        ' only when an exception was caught and shown.
        Try
            Dim TipoIdentificacion As Integer = 0

            If Not cmbTipoIdentificacion.ValordelControl Is Nothing Then
                ' A value that does not parse leaves TipoIdentificacion at 0, and 0 is stored.
                Integer.TryParse(cmbTipoIdentificacion.ValordelControl.ToString, TipoIdentificacion)
                Me.TerceroActual.TipoIdentificacion = TipoIdentificacion
            End If


            If Not String.IsNullOrWhiteSpace(txbNumeroIdentificacion.ValordelControl) Then
                ' The property is passed ByRef, so VB copies the parse result back; a non-numeric
                ' entry therefore stores 0.
                Long.TryParse(txbNumeroIdentificacion.ValordelControl, Me.TerceroActual.Identificacion)
            End If

            ' Only the first name and first surname are read from the name boxes, trimmed; a blank
            ' box becomes an empty string.
            Me.TerceroActual.PrimerNombre = If(String.IsNullOrWhiteSpace(txbPrimerNombre.ValordelControl), "", txbPrimerNombre.ValordelControl.Trim)
            Me.TerceroActual.PrimerApellido = If(String.IsNullOrWhiteSpace(txbPrimerApellido.ValordelControl), "", txbPrimerApellido.ValordelControl.Trim)
            Me.TerceroActual.Email = If(String.IsNullOrWhiteSpace(txbEmail.ValordelControl), "", txbEmail.ValordelControl)
            Me.TerceroActual.Direccion = If(String.IsNullOrWhiteSpace(txbDireccion.ValordelControl), "", txbDireccion.ValordelControl)
            Me.TerceroActual.NumeroCelular = If(String.IsNullOrWhiteSpace(txbNumeroCelular.ValordelControl), "", txbNumeroCelular.ValordelControl)
            Me.TerceroActual.CodigoPostal = If(String.IsNullOrWhiteSpace(txbCodigoPostal.ValordelControl), "", txbCodigoPostal.ValordelControl)
            Me.TerceroActual.DigitoVerificacion = If(String.IsNullOrWhiteSpace(txbDv.ValordelControl), "", txbDv.ValordelControl)


            ' Municipio is the department code followed by the municipality code; for example "18"
            ' and "001" give "18001". A missing level only sets that combo's error flag, and
            ' GetCliente still returns the object. With no municipality, the previous Municipio
            ' value is kept.
            If Not String.IsNullOrWhiteSpace(cmbDepResidencia.ValordelControl) Then
                If Not String.IsNullOrWhiteSpace(cmbMunResidencia.ValordelControl) Then
                    Me.TerceroActual.Municipio = cmbDepResidencia.ValordelControl & cmbMunResidencia.ValordelControl
                Else
                    cmbMunResidencia.TieneErrorControl = True
                End If
            Else
                Me.TerceroActual.Municipio = ""
                cmbDepResidencia.TieneErrorControl = True
            End If

            If Not cmbGenero.ValordelControl Is Nothing Then
                Me.TerceroActual.Genero = cmbGenero.ValordelControl.ToString
            End If

            ' Both dates are set to the moment GetCliente runs, on every call.
            Me.TerceroActual.FechaNacimiento = Date.Now
            Me.TerceroActual.FechaIngreso = Date.Now
            ' Anything other than the natural radio being checked yields "J".
            Me.TerceroActual.TipoPersona = If(rbnNatural.IsChecked, "N", "J")

            Return Me.TerceroActual
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error al crear cliente: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Return Nothing
        End Try
    End Function

    Private Sub LimpiarFormulario()
        ' After this runs, setting rbnNatural raises its Checked handler only if it was not
        ' already checked; that handler copies the name properties back into the cleared boxes.
        ' DocumentoTercero and the name properties are not reset here.
        Try
            ' Limpiar todos los campos del formulario
            Me.cmbTipoIdentificacion.ValordelControl = Nothing
            Me.txbNumeroIdentificacion.ValordelControl = String.Empty
            Me.txbDv.ValordelControl = String.Empty
            Me.txbPrimerNombre.ValordelControl = String.Empty
            Me.txbSegundoNombre.ValordelControl = String.Empty
            Me.txbPrimerApellido.ValordelControl = String.Empty
            Me.txbSegundoApellido.ValordelControl = String.Empty
            Me.cmbGenero.ValordelControl = Nothing
            Me.txbEmail.ValordelControl = String.Empty
            Me.txbDireccion.ValordelControl = String.Empty
            Me.txbNumeroCelular.ValordelControl = String.Empty
            Me.txbCodigoPostal.ValordelControl = String.Empty
            Me.cmbPaisResidencia.ValordelControl = Nothing
            Me.cmbDepResidencia.ValordelControl = Nothing
            Me.cmbMunResidencia.ValordelControl = Nothing

            ' Unlocks the number box and starts the next save from a new Cliente.
            Me.txbNumeroIdentificacion.SoloLectura = False
            Me.ultimoTerceroBuscado = 0
            Me.TerceroActual = New Cliente

            ' Expandir el panel del tipo de persona natural
            Me.rbnNatural.IsChecked = True

            cmbTipoIdentificacion.Enfocar()

        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error al limpiar formulario: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The order matters: catalogs must be loaded before CargarDatosBasicos assigns combo values,
    ''' and the country change handler filters ListaDepartamentos, which CargarDepartamentos fills.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' A second Loaded, for example after the control is re-shown, must not wipe what the user
        ' entered.
        If cargoForm Then Exit Sub
        Try
            ' Inicializar formulario
            rbnNatural.IsChecked = True
            LimpiarFormulario() ' Limpiar todos los campos al cargar
            ValidarPestañaTipoPersona()
            CargarImagenesBotones()
            Await CargarTipoIdentificacion()

            Await CargarPaises()
            Await CargarDepartamentos()
            Await CargarMunicipios()
            Await CargarGenero()
            Await CargarValoresPredeterminados()

            Call CargarDatosBasicos()

            ' A document passed in by the caller is shown in the box. CargarDatosBasicos runs as
            ' an Async Sub and is not awaited, so this line can run before its postal-code step
            ' finishes.
            If Me.DocumentoTercero > 0 Then
                Me.txbNumeroIdentificacion.ValordelControl = Me.DocumentoTercero.ToString
            End If

            cmbTipoIdentificacion.Enfocar()
            cargoForm = True

        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error al cargar el formulario: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Runs synchronously until its one Await (the postal-code lookup, which happens only when a
    ''' municipality is selected), then returns to the caller; later assignments finish after that
    ''' await.
    ''' </summary>
    Private Async Sub CargarDatosBasicos()
        ' Each default is found by field index (0, 17, 18, 19) for Formulario 0; Find returns
        ' Nothing when absent, and the fallbacks below apply.
        Dim TipovCriterio As ValoresPredeterminados = Me.ListaValoresPredeterminados.Find(Function(v) v.CampoInd = 0 And v.Formulario = 0)
        Dim PaisCriterio As ValoresPredeterminados = Me.ListaValoresPredeterminados.Find(Function(v) v.CampoInd = 17 And v.Formulario = 0)
        Dim DepCriterio As ValoresPredeterminados = Me.ListaValoresPredeterminados.Find(Function(v) v.CampoInd = 18 And v.Formulario = 0)
        Dim MunCriterio As ValoresPredeterminados = Me.ListaValoresPredeterminados.Find(Function(v) v.CampoInd = 19 And v.Formulario = 0)


        Me.cmbTipoIdentificacion.ValordelControl = If(Not IsNothing(TipovCriterio) AndAlso Not String.IsNullOrWhiteSpace(TipovCriterio.Valor), TipovCriterio.Valor, Nothing)

        ' Country is set first, then department, then municipality, because each change handler
        ' clears the lower levels. Without stored defaults the fallback codes "169", "18" and
        ' "001" are used.
        Me.cmbPaisResidencia.ValordelControl = If(Not IsNothing(PaisCriterio) AndAlso Not String.IsNullOrWhiteSpace(PaisCriterio.Valor), PaisCriterio.Valor, "169")
        Me.cmbDepResidencia.ValordelControl = If(Not IsNothing(DepCriterio) AndAlso Not String.IsNullOrWhiteSpace(DepCriterio.Valor), DepCriterio.Valor, "18")
        Me.cmbMunResidencia.ValordelControl = If(Not IsNothing(MunCriterio) AndAlso Not String.IsNullOrWhiteSpace(MunCriterio.Valor), MunCriterio.Valor, "001")

        ' Only identification type 31 gets a computed check digit, and only when none is stored
        ' yet.
        If String.IsNullOrWhiteSpace(Me.TerceroActual.DigitoVerificacion) AndAlso Me.TerceroActual.TipoIdentificacion = 31 Then
            Me.TerceroActual.DigitoVerificacion = CalculoDigitoVerificacion(Me.TerceroActual.Identificacion)
        End If


        ' The postal code depends on the municipality just selected; it stays unchanged when none
        ' is selected or the lookup fails.
        If Not IsNothing(Me.cmbMunResidencia.ItemSeleccionado) Then
            Dim MunResi As Municipios = Me.cmbMunResidencia.ItemSeleccionado
            Me.txbCodigoPostal.ValordelControl = Await CargarCodigoPostal(MunResi.IdMunicipio)
        End If

        ' When a number is already present, a positive DocumentoTercero is re-applied and focus
        ' moves to the save button.
        If Not String.IsNullOrWhiteSpace(Me.txbNumeroIdentificacion.ValordelControl) Then
            If Me.DocumentoTercero > 0 Then Me.txbNumeroIdentificacion.ValordelControl = Me.DocumentoTercero
            EnfocarControlAsync(Me.btnGuardar)
        End If

        ' These overwrite the boxes even when the properties are Nothing, which empties them.
        Me.txbPrimerNombre.ValordelControl = Me.PrimerNombre
        Me.txbSegundoNombre.ValordelControl = Me.SegundoNombre
        Me.txbPrimerApellido.ValordelControl = Me.PrimerApellido
        Me.txbSegundoApellido.ValordelControl = Me.SegundoApellido
        Me.txbEmail.ValordelControl = Me.Correo
        ' The check digit comes from DocumentoTercero when set, otherwise from the number box.
        Dim numeroDv As Long = 0
        Long.TryParse(Me.txbNumeroIdentificacion.ValordelControl, numeroDv)
        ' For example, with DocumentoTercero 0 and unparsable box text, numeroDv stays 0 and the
        ' digit is computed for 0.
        Me.txbDv.ValordelControl = CalculoDigitoVerificacion(If(Me.DocumentoTercero > 0, Me.DocumentoTercero, numeroDv))
        ' Replaces the default type set above with the TipoIdentificacion property, when it is set.
        If Not String.IsNullOrWhiteSpace(TipoIdentificacion) Then Me.cmbTipoIdentificacion.ValordelControl = TipoIdentificacion
        ' Fixed placeholder address and mobile number fill the form each time this runs.
        Me.txbDireccion.ValordelControl = "NO REGISTRADA"
        Me.txbNumeroCelular.ValordelControl = "000"

        ' Type "31" selects the juridical layout and shows NombreCompleto; any other type selects
        ' natural. The radio's Checked handler then runs and re-lays out the form.
        If Me.cmbTipoIdentificacion.ValordelControl = "31" Then
            Me.rbnJuridica.IsChecked = True
            Me.txbNombreCompleto.ValordelControl = Me.NombreCompleto
        Else
            Me.rbnNatural.IsChecked = True
        End If
    End Sub

    ''' <summary>
    ''' Returns True in both cases; on failure a message is shown and the earlier list is kept.
    ''' </summary>
    Private Async Function CargarValoresPredeterminados() As Task(Of Boolean)
        Dim ValoresRes = Await Task.Run(Function() GetValoresPredeterminados(OficinaIngreso.Codigo, Nothing))
        If ValoresRes.Item1.Resultado = ApiEstado.OK Then
            Me.ListaValoresPredeterminados = ValoresRes.Item2
        Else
            PeldenixMensaje.Mostrar("Error al Cargar Valores Predeterminados", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' GetTercero with 0 is used here to fetch the list into this control's ListaTerceros; an API
    ''' error is only shown.
    ''' </summary>
    Private Async Function CargarTerceros() As Task(Of Boolean)
        Dim TerRes = Await Task.Run(Function() GetTercero(0, Nothing, Nothing, Nothing))
        If TerRes.Item1.Resultado = ApiEstado.OK Then
            Me.ListaTerceros = TerRes.Item2
        Else
            PeldenixMensaje.Mostrar(TerRes.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        ' A click while a save is in progress is ignored.
        If ocupado Then Exit Sub

        ocupado = True

        Try
            Dim NCliente As Cliente = GetCliente()

            ' Exit Sub inside Try still runs Finally, so ocupado is reset even when GetCliente
            ' fails.
            If IsNothing(NCliente) Then Exit Sub

            PeldenixCargando.SetCargando(Me, "Guardando Datos...")

            ' The API call runs on a worker thread so the loading overlay stays responsive.
            Dim Guardar As ApiResponse = Await Task.Run(Function() GuardarCliente(NCliente))
            If Guardar.Resultado = ApiEstado.OK Then
                ' The shared caches are emptied before reloading, and each refresh is followed by
                ' an observer notification so other views reload.
                ApiGeneral.ListaTerceros = New List(Of Cliente)

                Await CargarTerceros()

                VelraRo.Observable.Notify(TiposEventosObservables.ActualizarTerceros)

                'Recargar Lista de Terceros por estab

                ApiGeneral.ListaTercerosEstab = New List(Of ClientesEstabConsulta)

                Await Task.Run(Function() GetTercerosConEstabBD())

                VelraRo.Observable.Notify(TiposEventosObservables.ActualizarTercerosConEstab)

                ' The overlay is removed before the success dialog; Finally removes it again,
                ' which must tolerate an overlay already gone.
                PeldenixCargando.RemoveCargando(Me)
                PeldenixMensaje.Mostrar("Tercero guardado correctamente", "OK", MessageBoxButton.OK, MessageBoxImage.Information)
                Me.LimpiarFormulario()

                ' LimpiarFormulario does not reset DocumentoTercero, so a control opened for a
                ' given document closes itself after saving.
                If Me.DocumentoTercero > 0 Then
                    PeldenixVentana.Cerrar(Nothing, Me)
                End If
            Else
                PeldenixMensaje.Mostrar(Guardar.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)

                ' On an API error the form keeps its values so the user can correct and retry.
                Me.cmbTipoIdentificacion.Enfocar()
            End If


        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error al guardar: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            ocupado = False
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Sub

    ' Carga el catalogo de tipos de identificacion
    Private Async Function CargarTipoIdentificacion() As Task(Of Boolean)
        Try
            ' True also follows an API error; only an exception returns False.
            Dim Res = Await Task.Run(Function() GetCatalogo("cl_tipos_Documentos", True, Nothing, 0))
            If Res.Item1.Resultado = ApiEstado.OK Then
                cmbTipoIdentificacion.ListaDatos = Res.Item2
            Else
                PeldenixMensaje.Mostrar(Res.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
            Return True
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error al cargar tipos de identificación: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        End Try
    End Function

    Private Async Function CargarCodigoPostal(IdMunicipio As String) As Task(Of String)
        ' Returns Nothing when the API result is not OK or anything throws, and callers then write
        ' Nothing into the postal-code box.
        Dim CodigoPostal As String = Nothing

        Try

            Dim CodigoResp As (Respuesta As ApiResponse, Value As String) = Await Task.Run(Function() VelraRo.Seguridad.Seguridad.GetCodigoPostalPorMunicipio(IdMunicipio))

            If CodigoResp.Respuesta.Resultado = ApiEstado.OK Then
                CodigoPostal = CodigoResp.Value
            End If


        Catch ex As Exception

        End Try

        Return CodigoPostal

    End Function

    Private Async Function CargarGenero() As Task(Of Boolean)

        Try
            Dim Res = Await Task.Run(Function() GetCatalogo("cl_sexo", True, Nothing, 0))
            If Res.Item1.Resultado = ApiEstado.OK Then
                cmbGenero.ListaDatos = Res.Item2
                ' The default gender is the first catalog code whose upper-case form contains "I",
                ' or Nothing when none does; the ?. operators skip null codes.
                cmbGenero.ValordelControl = Res.Item2.FirstOrDefault(Function(x) x.Codigo?.ToUpper.Contains("I"))?.Codigo
            End If

            Return True
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error al cargar géneros: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        End Try

    End Function

    ' Carga el catalogo de Paises
    Private Async Function CargarPaises() As Task(Of Boolean)
        Try
            ' A non-OK result leaves the combo list unchanged without any message.
            Dim paisRes = Await Task.Run(Function() GetPaises(""))
            If paisRes.Item1.Resultado = ApiEstado.OK Then
                cmbPaisResidencia.ListaDatos = paisRes.Item2
            End If
            Return True
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error al cargar países: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        End Try
    End Function

    ' Carga el catalogo de Departamentos
    Private Async Function CargarDepartamentos() As Task(Of Boolean)
        Try
            ' Item2 is stored without checking the result status.
            Dim DepRes = Await Task.Run(Function() GetDepartamentos(Nothing, ""))

            Me.ListaDepartamentos = DepRes.Item2
            Return True

        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error al cargar departamentos: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        End Try
    End Function

    ' Carga el catalogo de Municipios
    Private Async Function CargarMunicipios() As Task(Of Boolean)
        Try
            Dim MunRes = Await Task.Run(Function() GetMunicipios("", "", ""))
            Me.listaMunicipios = MunRes.Item2
            Return True
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error al cargar municipios: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs when focus leaves the number box. The lookup runs only for a number not yet registered,
    ''' then refills the form from the returned name.
    ''' </summary>
    Private Async Sub TxbNumeroIdentificacion_SaleControl(sender As Object, e As EventArgs)

        Try

            Dim DOCUMENTO = Me.txbNumeroIdentificacion.ValordelControl
            If String.IsNullOrWhiteSpace(DOCUMENTO) Then Exit Sub

            If Not String.IsNullOrWhiteSpace(DOCUMENTO) Then
                ' CLng throws for text that is not a whole number, which the Catch shows. The
                ' existence check runs synchronously on the UI thread, and a match stops here.
                Dim TerRes = GetTercero(CLng(DOCUMENTO), Nothing, Nothing, Nothing)
                If Not IsNothing(TerRes) Then
                    If Not IsNothing(TerRes.Item2) AndAlso TerRes.Item2.Count > 0 Then
                        PeldenixMensaje.Mostrar("El tercero ya existe en PELDENIX.", "ERROR buscando en la DIAN", MessageBoxButton.OK, MessageBoxImage.Information)
                        Exit Sub
                    End If
                End If
            End If

            PeldenixCargando.SetCargando(Me, "Consultando Tercero en la DIAN...")

            ' The detected tuple gives the document text sent to the lookup (Item3) and the type
            ' code (Item1) that decides how the name is split.
            Dim TipoDocumento = DetectarTipoDocumentoCompleto(DOCUMENTO)
            DOCUMENTO = TipoDocumento.Item3
            ' The type sent to the lookup comes from the combo, not from detection;
            ' CargarDatosBasicos later puts it back into the combo.
            Me.TipoIdentificacion = Me.cmbTipoIdentificacion.ValordelControl

            Dim tercero = ZalvaBex.ApiFacturacion.ObtenerAdquirienteDesdeKiai(Me.TipoIdentificacion, DOCUMENTO)

            ' A missing response, a non-OK status or an empty record leaves the form as it was.
            If IsNothing(tercero) OrElse tercero.Item1.Resultado <> ApiEstado.OK OrElse IsNothing(tercero.Item2) Then
                PeldenixMensaje.Mostrar(
                    "No se encontró información del tercero en la DIAN.",
                    "No encontrado",
                    MessageBoxButton.OK,
                    MessageBoxImage.Information
                )
                ocupado = False
                Exit Sub
            End If

            ' For type "31" the name is split as a single full name; the tuple gives first name,
            ' second name, first surname, second surname and full name, in that order.
            Dim nombre = SepararNombreCompleto(tercero.Item2.Nombre, TipoDocumento.Item1 = "31")


            Me.PrimerApellido = nombre.Item3
            Me.SegundoApellido = nombre.Item4
            Me.PrimerNombre = nombre.Item1
            Me.SegundoNombre = nombre.Item2
            Me.NombreCompleto = nombre.Item5

            ' Not awaited, so Finally can remove the overlay before the postal code arrives.
            Me.CargarDatosBasicos()

            ' Reloading the gender catalog also restores its default selection.
            Await CargarGenero()

        Catch ex As Exception
            PeldenixMensaje.Mostrar(
                $"Ocurrió un error al consultar el tercero: {ex.Message}",
                "Error",
                MessageBoxButton.OK,
                MessageBoxImage.Error
            )
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the postal code when focus leaves the municipality combo, and does nothing without
    ''' a selection.
    ''' </summary>
    Private Async Sub cmbMunNacimiento_SaleControl(sender As Object, e As EventArgs)
        If IsNothing(Me.cmbMunResidencia.ItemSeleccionado) Then Exit Sub
        Dim MunResi As Municipios = Me.cmbMunResidencia.ItemSeleccionado
        Me.txbCodigoPostal.ValordelControl = Await CargarCodigoPostal(MunResi.IdMunicipio)
    End Sub

End Class
