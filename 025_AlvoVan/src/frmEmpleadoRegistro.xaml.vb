' A window for registering or editing a payroll employee. When it loads, it fills its lookup
' controls through a sequence of awaited API calls behind a loading overlay. It then either copies
' EmpleadoActual into the fields, with the tercero fixed, or starts a new NominaEmpleado. For a
' new employee, picking a tercero copies that person's data and unlocks the panels; country,
' department and municipality selectors cascade from lists cached at load. Accept builds an
' employee from the controls, saves it, then saves its fund assignments one by one, and closes
' with the API response only if every save succeeds.
Imports DevExpress.Xpf.Editors
Imports MaterialDesignThemes.Wpf
Imports VelraRo
Imports VelraRo.AppModelos
Imports AlbeNor
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports ElreNor
Imports BelneLio
Imports RalteDex

Public Class frmEmpleadoRegistro
    ''' <summary>
    ''' For editing, the caller sets this before the form loads. If it is still Nothing at load, it
    ''' becomes a new NominaEmpleado, and TxbTercero_CambioValor treats a record whose
    ''' Identificacion is not positive as new. Accept replaces it with the record built from the
    ''' controls.
    ''' </summary>
    Public Property EmpleadoActual As NominaEmpleado
    ''' <summary>
    ''' Used only for the duplicate-document check when a tercero is picked; this form never fills
    ''' it, so the check only sees what the caller supplies.
    ''' </summary>
    Public Property ListaEmpleados As New List(Of NominaEmpleado)
    ''' <summary>
    ''' Replaced by CargarConceptos; ControlesConceptos reads only the CodigoDian of each entry.
    ''' </summary>
    Public Property ListaConceptos As New List(Of Nominaconceptos)
    ''' <summary>
    ''' Set at the end of UserControl_Loaded. WPF can raise Loaded again when the control re-enters
    ''' the visual tree, and this flag stops a second round of loading and field resets.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Department and municipality caches filled once at load; the cascades filter them in memory
    ''' instead of calling the API per selection.
    ''' </summary>
    Dim ListaDepartamentos As New List(Of Departamentos)
    Dim listaMunicipios As New List(Of Municipios)

    ''' <summary>
    ''' Parses the auxilio combo value as a Boolean. An empty or unparsable value gives False, which
    ''' disables the days box and makes the account read-only. The account value is cleared on every
    ''' call, including when the auxilio is switched on.
    ''' </summary>
    Private Sub MostratDiasAux()
        Dim AuxSeleccionado As Boolean
        Boolean.TryParse(cbxAuxilio.ValordelControl, AuxSeleccionado)
        txbCuentaAuxilio.ValordelControl = ""
        If Not AuxSeleccionado Then
            txbAuxTransporte.IsEnabled = False
            txbCuentaAuxilio.SoloLectura = True
        Else
            txbAuxTransporte.IsEnabled = True
            txbCuentaAuxilio.SoloLectura = False
        End If
    End Sub

    ''' <summary>
    ''' Shows only the fund tercero selectors whose DIAN code appears among the payroll concepts,
    ''' and grows the window by their combined height. Example: Salud and ARL present with selectors
    ''' 30 high each gives AltoPanel 60, so the window grows by 60. A code appearing in two concepts
    ''' adds its height twice.
    ''' </summary>
    Private Sub ControlesConceptos()
        Dim ListaFondos = ListaConceptos.Where(Function(c) c.CodigoDian = "Salud" Or c.CodigoDian = "Pension" Or c.CodigoDian = "CajaCompensa" Or c.CodigoDian = "ARL").ToList()
        If ListaFondos.Count > 0 Then
            pnlFondos.Visibility = Windows.Visibility.Visible
            Dim AltoPanel As Integer = 0
            For Each Fondo In ListaFondos
                If Fondo.CodigoDian = "Salud" Then
                    txbTerceroSalud.Visibility = Windows.Visibility.Visible
                    AltoPanel += txbTerceroSalud.Height
                End If
                If Fondo.CodigoDian = "Pension" Then
                    txbTerceroPension.Visibility = Windows.Visibility.Visible
                    AltoPanel += txbTerceroPension.Height
                End If
                If Fondo.CodigoDian = "CajaCompensa" Then
                    txbTerceroCajaCompensa.Visibility = Windows.Visibility.Visible
                    AltoPanel += txbTerceroCajaCompensa.Height
                End If
                If Fondo.CodigoDian = "ARL" Then
                    txbTerceroArl.Visibility = Windows.Visibility.Visible
                    AltoPanel += txbTerceroArl.Height
                End If
            Next
            ' The window is resized only when a selector was shown, so concepts with none of the
            ' four codes leave the height unchanged.
            If AltoPanel > 0 Then
                PeldenixVentana.SetAltoVentana(Me, Me.ActualHeight + AltoPanel)
            End If
        Else
            ' With no fund concepts the whole panel is collapsed, keeping the XAML layout height.
            pnlFondos.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub

    Private Sub CargarTipoEmpleado()
        txbTipoTrabajador.ListaDatos = DianTipoTrabajador.ListaTipoTrabajorDian
    End Sub

    Private Sub CargarBancos()
        txbBancoCodigo.ListaDatos = EntidadBancaria.ListaBancos
    End Sub

    ''' <summary>
    ''' Acts only for a new employee; in edit mode the tercero box is read-only and these fields
    ''' come from SetEmpleado instead.
    ''' </summary>
    Private Sub TxbTercero_CambioValor(sender As Object, e As EditValueChangedEventArgs)
        Dim cliente As Cliente = txbTercero.ItemSeleccionado
        If EmpleadoActual.Identificacion <= 0 Then
            If Not IsNothing(cliente) Then
                ' Duplicates are matched by Identificacion alone. A match shows an error and
                ' clears the selection, so the employee cannot be registered twice from this form.
                Dim cantidad As Integer = ListaEmpleados.Where(Function(emp) emp.Identificacion = cliente.Identificacion).Count
                If cantidad > 0 Then
                    PeldenixMensaje.Mostrar(String.Format("El empleado con documento {0} ya se encuentra registrado.", cliente.Identificacion), "Documento Invalido", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
                    txbTercero.ValordelControl = Nothing
                    Return
                End If
                txbPrimerNombre.ValordelControl = cliente.PrimerNombre
                txbPrimerApellido.ValordelControl = cliente.PrimerApellido
                txbSegundoNombre.ValordelControl = cliente.SegundoNombre
                txbSegundoApellido.ValordelControl = cliente.SegundoApellido
                txbGenero.ValordelControl = cliente.Genero
                txbEmail.ValordelControl = cliente.Email
                ' The mobile number is preferred, and Telefono1 is used only when the mobile is
                ' blank or whitespace.
                If Not String.IsNullOrWhiteSpace(cliente.NumeroCelular) Then
                    txbTel.ValordelControl = cliente.NumeroCelular
                Else
                    txbTel.ValordelControl = cliente.Telefono1
                End If
                ' New employees start with estado 1 whatever the tercero carries.
                cbxEstado.ValordelControl = 1

                pnlDatosPersonales.IsEnabled = True
                pnlInformacionLaboral.IsEnabled = True
                pnlInformacionBancaria.IsEnabled = True
            Else
                txbPrimerNombre.ValordelControl = Nothing
                txbPrimerApellido.ValordelControl = Nothing
                txbSegundoNombre.ValordelControl = Nothing
                txbSegundoApellido.ValordelControl = Nothing
                txbGenero.ValordelControl = Nothing
                txbEmail.ValordelControl = Nothing
                txbTel.ValordelControl = Nothing
                pnlDatosPersonales.IsEnabled = False
                pnlInformacionLaboral.IsEnabled = False
                pnlInformacionBancaria.IsEnabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies a stored employee into the controls, mapping the same fields that GetEmpleado reads
    ''' back, so an edit round-trips. Any field added to one method needs the matching line in the
    ''' other. Fund selectors are filled last by SetFondoEmpleado.
    ''' </summary>
    Private Sub SetEmpleado(empleado As NominaEmpleado)
        txbTercero.ValordelControl = empleado.Identificacion
        cbxEstado.ValordelControl = empleado.Vigente
        txbPrimerNombre.ValordelControl = empleado.PrimerNombre
        txbPrimerApellido.ValordelControl = empleado.PrimerApellido
        txbSegundoNombre.ValordelControl = empleado.SegundoNombre
        txbSegundoApellido.ValordelControl = empleado.SegundoApellido
        txbGenero.ValordelControl = empleado.Genero
        txbEmail.ValordelControl = empleado.Email
        txbTel.ValordelControl = empleado.Telefono
        txbTipoTrabajador.ValordelControl = empleado.TipoTrabajador
        cbxTipoTermino.ValordelControl = empleado.TipoTermino
        dtpFechaContrato.ValordelControl = empleado.FechaContrato
        dtpFechaContratoFinaliza.ValordelControl = empleado.FechaContratoFinaliza
        txbValorAsignado.ValordelControl = empleado.ValorAsignado
        cbxAuxilio.ValordelControl = empleado.AuxilioTransporte
        txbBancoCodigo.ValordelControl = empleado.BancoCodigo
        cbxBancoTipo.ValordelControl = empleado.BancoTipoCuenta
        txbNomina.ValordelControl = empleado.Nomina
        txbBancoCuenta.ValordelControl = empleado.BancoNumeroCuenta
        cbxSalarioIntegral.ValordelControl = empleado.SalarioIntegral
        cbxAltoRiesgoPension.ValordelControl = empleado.AltoRiesgoPensio
        txbCantidadDiasLabora.ValordelControl = empleado.DiasLaboraPeriodo
        txbAuxTransporte.ValordelControl = empleado.DiasAuxTransporte
        cbxFondoSolidaridad.ValordelControl = empleado.FondoSolidaridad
        cbxEsPensionado.ValordelControl = empleado.EsPensionado
        cbxTipoRiesgo.ValordelControl = empleado.RiesgoTipo
        cbxRetirado.ValordelControl = empleado.EsRetirado
        txbPaisNacimiento.ValordelControl = empleado.Pais
        txbDepartamento.ValordelControl = empleado.Departamento
        txbMunicipio.ValordelControl = empleado.Municipio
        txbCuentaAuxilio.ValordelControl = empleado.CuentaAuxilioTransporte
        SetFondoEmpleado(empleado)
    End Sub


    ''' <summary>
    ''' Builds one fund record for each fund selector that holds a non-blank value, tagged with the
    ''' same code strings used by ControlesConceptos and SetFondoEmpleado. Example: Salud and ARL
    ''' filled and the others blank give two records. A blank selector produces no record, so
    ''' clearing a fund sends nothing for it.
    ''' </summary>
    Private Function GetFondoEmpleado() As List(Of NominaFondoEmpleado)
        Dim ListaFondos As New List(Of NominaFondoEmpleado)
        ' The employee key is the tercero control value, read when the list is built;
        ' GuardarFondoEmpleado calls this after the employee itself is saved.
        Dim Identificacion As String = txbTercero.ValordelControl
        Dim SaludId As String = txbTerceroSalud.ValordelControl
        Dim PensionId As String = txbTerceroPension.ValordelControl
        Dim CajaCompensaId As String = txbTerceroCajaCompensa.ValordelControl
        Dim ArlId As String = txbTerceroArl.ValordelControl
        If Not String.IsNullOrWhiteSpace(SaludId) Then
            ListaFondos.Add(New NominaFondoEmpleado With {.CodigoDian = "Salud", .Empleado = Identificacion, .TerceroFondo = SaludId})
        End If
        If Not String.IsNullOrWhiteSpace(PensionId) Then
            ListaFondos.Add(New NominaFondoEmpleado With {.CodigoDian = "Pension", .Empleado = Identificacion, .TerceroFondo = PensionId})
        End If
        If Not String.IsNullOrWhiteSpace(CajaCompensaId) Then
            ListaFondos.Add(New NominaFondoEmpleado With {.CodigoDian = "CajaCompensa", .Empleado = Identificacion, .TerceroFondo = CajaCompensaId})
        End If
        If Not String.IsNullOrWhiteSpace(ArlId) Then
            ListaFondos.Add(New NominaFondoEmpleado With {.CodigoDian = "ARL", .Empleado = Identificacion, .TerceroFondo = ArlId})
        End If
        Return ListaFondos
    End Function


    ''' <summary>
    ''' Only the four known codes are applied; any other code is ignored. If a code repeats, the
    ''' last entry wins.
    ''' </summary>
    Private Sub SetFondoEmpleado(empleado As NominaEmpleado)
        If Not IsNothing(empleado.FondosEmpleado) Then
            For Each fondo In empleado.FondosEmpleado
                If fondo.CodigoDian = "Salud" Then
                    txbTerceroSalud.ValordelControl = fondo.TerceroFondo
                End If
                If fondo.CodigoDian = "Pension" Then
                    txbTerceroPension.ValordelControl = fondo.TerceroFondo
                End If
                If fondo.CodigoDian = "CajaCompensa" Then
                    txbTerceroCajaCompensa.ValordelControl = fondo.TerceroFondo
                End If
                If fondo.CodigoDian = "ARL" Then
                    txbTerceroArl.ValordelControl = fondo.TerceroFondo
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Identificacion and TipoIdentificacion come from the selected tercero item. If nothing
    ''' is selected, they are taken from EmpleadoActual.
    ''' </summary>
    Private Function GetEmpleado() As NominaEmpleado
        Dim empleado As New NominaEmpleado
        Dim cliente As Cliente = txbTercero.ItemSeleccionado
        ' The selected item takes priority; EmpleadoActual is the fallback when the tercero box
        ' shows a value without a matching item.
        If Not IsNothing(cliente) Then
            empleado.Identificacion = cliente.Identificacion
            empleado.TipoIdentificacion = cliente.TipoIdentificacion
        ElseIf Not IsNothing(EmpleadoActual) Then
            empleado.Identificacion = EmpleadoActual.Identificacion
            empleado.TipoIdentificacion = EmpleadoActual.TipoIdentificacion
        End If
        empleado.Vigente = cbxEstado.ValordelControl
        empleado.PrimerNombre = txbPrimerNombre.ValordelControl
        empleado.PrimerApellido = txbPrimerApellido.ValordelControl
        empleado.SegundoNombre = txbSegundoNombre.ValordelControl
        empleado.SegundoApellido = txbSegundoApellido.ValordelControl
        empleado.Genero = txbGenero.ValordelControl
        empleado.Email = txbEmail.ValordelControl
        empleado.Telefono = txbTel.ValordelControl
        empleado.TipoTrabajador = txbTipoTrabajador.ValordelControl
        empleado.TipoTermino = cbxTipoTermino.ValordelControl
        empleado.FechaContrato = dtpFechaContrato.ValordelControl
        empleado.FechaContratoFinaliza = dtpFechaContratoFinaliza.ValordelControl
        Dim Valor As String = txbValorAsignado.ValordelControl
        ' On a failed parse, Decimal.TryParse writes 0 back through the ByRef property. Example:
        ' "1500000.50" parses under the current culture, while "abc" leaves ValorAsignado at 0.
        Decimal.TryParse(Valor, empleado.ValorAsignado)
        empleado.AuxilioTransporte = cbxAuxilio.ValordelControl
        empleado.BancoCodigo = txbBancoCodigo.ValordelControl
        empleado.BancoTipoCuenta = cbxBancoTipo.ValordelControl
        Dim Nomina As String = txbNomina.ValordelControl
        ' Same pattern as above: a blank or non-numeric payroll selection stores 0 in Nomina.
        Integer.TryParse(Nomina, empleado.Nomina)
        empleado.BancoNumeroCuenta = txbBancoCuenta.ValordelControl
        empleado.SalarioIntegral = cbxSalarioIntegral.ValordelControl
        empleado.AltoRiesgoPensio = cbxAltoRiesgoPension.ValordelControl
        empleado.DiasLaboraPeriodo = txbCantidadDiasLabora.ValordelControl
        empleado.DiasAuxTransporte = txbAuxTransporte.ValordelControl
        empleado.FondoSolidaridad = cbxFondoSolidaridad.ValordelControl
        empleado.EsPensionado = cbxEsPensionado.ValordelControl
        empleado.RiesgoTipo = cbxTipoRiesgo.ValordelControl
        empleado.EsRetirado = cbxRetirado.ValordelControl
        empleado.Pais = txbPaisNacimiento.ValordelControl
        empleado.Departamento = txbDepartamento.ValordelControl
        empleado.Municipio = txbMunicipio.ValordelControl
        empleado.CuentaAuxilioTransporte= txbCuentaAuxilio.ValordelControl
        Return empleado
    End Function

    ''' <summary>
    ''' Closing with Nothing lets the caller tell a cancel apart from Accept, which closes with the
    ''' API response.
    ''' </summary>
    Private Sub BtnCancelar_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' INDEFINIDO and OBRA contracts have no end date, so only the start date is shown; FIJO shows
    ''' both. Any other value leaves visibility unchanged.
    ''' </summary>
    Private Sub CbxTipoTermino_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Select Case cbxTipoTermino.ValordelControl
            Case "INDEFINIDO", "OBRA"
                dtpFechaContrato.Visibility = Windows.Visibility.Visible
                dtpFechaContratoFinaliza.Visibility = Windows.Visibility.Collapsed
            Case "FIJO"
                dtpFechaContratoFinaliza.Visibility = Windows.Visibility.Visible
                dtpFechaContrato.Visibility = Windows.Visibility.Visible
        End Select
    End Sub

    Private Sub cbxAuxilio_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        MostratDiasAux()
    End Sub

    ''' <summary>
    ''' A new country invalidates the old department and municipality, so both values are cleared
    ''' before the department list is rebuilt from the cache.
    ''' </summary>
    Private Sub txbPaisNacimiento_CambioValor(sender As Object, e As EditValueChangedEventArgs)
        Dim pais As Pais = txbPaisNacimiento.ItemSeleccionado
        If Not IsNothing(pais) Then
            txbDepartamento.ValordelControl = Nothing
            txbMunicipio.ValordelControl = Nothing
            ' DepartamentosPorPais returns Nothing for a country without departments. In that case
            ' the department and municipality lists are cleared.
            Dim listadep = DepartamentosPorPais(pais.Codigo)
            ' DepartamentosPorPais returns Nothing rather than an empty list, which clears both
            ' lists.
            If Not IsNothing(listadep) Then
                txbDepartamento.ListaDatos = listadep
            Else
                txbDepartamento.ListaDatos = Nothing
                txbMunicipio.ListaDatos = Nothing
            End If
        Else
            txbDepartamento.ListaDatos = Nothing
            txbMunicipio.ListaDatos = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Filters the cached departments by CodigoPais. An empty match returns Nothing, which callers
    ''' test for instead of Count.
    ''' </summary>
    Private Function DepartamentosPorPais(pais As String) As List(Of Departamentos)
        Dim ListaDep = ListaDepartamentos.Where(Function(D) D.CodigoPais = pais).ToList
        If ListaDep.Count > 0 Then
            Return ListaDep
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' On Enter, a municipality code shorter than three characters is left-padded with zeros, for
    ''' example "5" becomes "005" and "12" becomes "012". Longer codes and blank input are left
    ''' unchanged.
    ''' </summary>
    Private Sub TxbMunicipio_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            ' This local variable is the sender and hides the field of the same name inside this
            ' handler.
            Dim txbMunicipio As PeldenixBusq = sender
            Dim Codigo As String = txbMunicipio.ValordelControl
            If String.IsNullOrWhiteSpace(Codigo) = False Then
                If Codigo.Length < 3 Then
                    Codigo = Codigo.PadLeft(3, "0")
                    txbMunicipio.ValordelControl = Codigo
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' A department change clears the chosen municipality and reloads the list for that department.
    ''' Deselecting only drops the list and keeps the current value.
    ''' </summary>
    Private Sub txbDepartamento_CambioValor(sender As Object, e As EditValueChangedEventArgs)
        Dim departamento As Departamentos = txbDepartamento.ItemSeleccionado
        If Not IsNothing(departamento) Then
            txbMunicipio.ValordelControl = Nothing
            txbMunicipio.ListaDatos = MunicipiosPorDepartamento(departamento.CodigoDepartamento)
        Else
            txbMunicipio.ListaDatos = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as DepartamentosPorPais: Nothing instead of an empty list, which leaves the
    ''' municipality selector with no data.
    ''' </summary>
    Private Function MunicipiosPorDepartamento(departamento As String) As List(Of Municipios)
        Dim listamuni = listaMunicipios.Where(Function(m) m.CodigoDepartamento = departamento).ToList
        If listamuni.Count > 0 Then
            Return listamuni
        Else
            Return Nothing
        End If
    End Function

    Private Sub cbxAuxilio_CambioTexto(sender As Object, e As EditValueChangedEventArgs)

    End Sub

    ''' <summary>
    ''' Everything is awaited in sequence, so each step finishes before the next message is shown,
    ''' and every list is populated before SetEmpleado assigns values to the lookups.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Return
        ' The tercero controls are configured before their data arrives in CargarTercerosControl.
        AlbeNor.Helpers.ConfigurarControlTercero(txbTercero, False)
        AlbeNor.Helpers.ConfigurarControlTercero(txbTerceroSalud, False)
        AlbeNor.Helpers.ConfigurarControlTercero(txbTerceroPension, False)
        AlbeNor.Helpers.ConfigurarControlTercero(txbTerceroArl, False)
        AlbeNor.Helpers.ConfigurarControlTercero(txbTerceroCajaCompensa, False)
        txbTercero.AnchoTxt = New GridLength(90)
        cbxEstado.Width = 160
        cbxEstado.AnchoLabel = New GridLength(60)
        cbxEstado.Titulo = "Estado"
        ' The overlay stays up until RemoveCargando below; each step only changes its text.
        PeldenixCargando.SetCargando(Me, Nothing)
        PeldenixCargando.SetText("Cargando Terceros...", Me)
        Await CargarTercerosControl()
        PeldenixCargando.SetText("Cargando Generos...", Me)
        Await CargarGenero()
        PeldenixCargando.SetText("Cargando Tipos Trabajador...", Me)
        CargarTipoEmpleado()
        PeldenixCargando.SetText("Cargando Bancos...", Me)
        CargarBancos()
        PeldenixCargando.SetText("Cargando Nominas...", Me)
        Await CargarNominas()

        PeldenixCargando.SetText("Cargando Conceptos...", Me)
        Await CargarConceptos()

        PeldenixCargando.SetText("Cargando ubicaciones geograficas...", Me)
        Await CargarPaises()
        Await CargarDepartamentos()
        Await CargarMunicipios()
        PeldenixCargando.SetText("Cargando Cuentas...", Me)
        Await CargarCuentasContables()
        PeldenixCargando.RemoveCargando(Me)
        ' Edit mode: PermitirValoresInvalidos is turned on before the stored identification is
        ' assigned, because the tercero list only holds terceros flagged as employees. The box is
        ' then made read-only so the key cannot change.
        If Not IsNothing(EmpleadoActual) Then
            txbTercero.PermitirValoresInvalidos = True
            SetEmpleado(EmpleadoActual)
            txbTercero.SoloLectura = True
        Else
            EmpleadoActual = New NominaEmpleado
        End If
        txbTercero.Enfocar()
        cargoForm = True
    End Sub
    ''' <summary>
    ''' A failed query shows the API message and leaves the account list empty. Like the other
    ''' loaders it returns True in every case, so the load sequence never branches on the result.
    ''' </summary>
    Public Async Function CargarCuentasContables() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing,
                                                                                   True, True, 0, Nothing, Nothing, Nothing, Nothing, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            txbCuentaAuxilio.ListaDatos= respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error Consultando Plan de Cuentas", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Item2 is assigned whatever the status of the response, here and in the department and
    ''' municipality loaders below.
    ''' </summary>
    Private Async Function CargarPaises() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiGeneral.GetPaises(""))
        txbPaisNacimiento.ListaDatos = respuesta.Item2
        Return True
    End Function

    Private Async Function CargarDepartamentos() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiGeneral.GetDepartamentos(Nothing, ""))
        ListaDepartamentos = respuesta.Item2
        Return True
    End Function

    Private Async Function CargarMunicipios() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiGeneral.GetMunicipios("", "", ""))
        listaMunicipios = respuesta.Item2
        Return True
    End Function

    ''' <summary>
    ''' The employee selector gets only terceros with the empleado flag, while the four fund
    ''' selectors get the full list. MostratDiasAux runs here, and only when data arrived, to set
    ''' the initial auxilio state.
    ''' </summary>
    Private Async Function CargarTercerosControl() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            If Not IsNothing(respuesta.Item2) Then
                txbTercero.ListaDatos = respuesta.Item2.Where(Function(t) t.empleado).ToList()
                txbTerceroSalud.ListaDatos = respuesta.Item2
                txbTerceroPension.ListaDatos = respuesta.Item2
                txbTerceroCajaCompensa.ListaDatos = respuesta.Item2
                txbTerceroArl.ListaDatos = respuesta.Item2
                MostratDiasAux()
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' ControlesConceptos runs only on success; otherwise the fund panel keeps its XAML visibility.
    ''' </summary>
    Private Async Function CargarConceptos() As Task(Of Boolean)
        Dim resp = Await Task.Run(Function() ApiNomina.GetConceptosNomina(Nothing, Nothing, Nothing))
        If resp.Item1.Resultado = ApiEstado.OK Then
            Me.ListaConceptos = resp.Item2
            ControlesConceptos()
        End If
        Return True
    End Function
    Private Async Function CargarGenero() As Task(Of Boolean)
        ' The gender list is the catalog named cl_sexo.
        Dim respuesta = Await Task.Run(Function() ApiGeneral.GetCatalogo("cl_sexo", True, Nothing, 0))
        txbGenero.ListaDatos = respuesta.Item2
        Return True
    End Function

    ''' <summary>
    ''' An error shows the API message and leaves the payroll list unset.
    ''' </summary>
    Public Async Function CargarNominas() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiNomina.GetNomina(0, 0, False))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            txbNomina.ListaDatos = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error consultando Nominas", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Saves the funds one at a time, each waiting for the previous one. It stops at the first
    ''' failed response, shows its message and returns False.
    ''' </summary>
    Private Async Function GuardarFondoEmpleado() As Task(Of Boolean)
        ' The fund list is read from the controls when this runs. Records are saved in the order
        ' Salud, Pension, CajaCompensa, ARL, so on a failure the earlier ones are already stored.
        Dim ListaFondos As List(Of NominaFondoEmpleado)
        Dim TareaApi As Task(Of ApiResponse)
        Dim respuesta As ApiResponse
        ListaFondos = GetFondoEmpleado()
        For Each fondo In ListaFondos
            TareaApi = Task.Run(Function() ApiNomina.GuardarFondoEmpleado(fondo))
            respuesta = Await TareaApi
            If respuesta.Resultado <> ApiEstado.OK Then
                PeldenixMensaje.Mostrar(respuesta.DetalleTexto, "Error al guardar fondos", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' The employee record is stored in EmpleadoActual before saving. Funds are saved only after
    ''' the employee save succeeds, since they reference its identification.
    ''' </summary>
    Private Async Sub BtnAceptar_Click(sender As Object, e As RoutedEventArgs)
        EmpleadoActual = GetEmpleado()
        PeldenixCargando.SetCargando(Me, "Guardando...")
        Dim TareaEmpleado = Await Task.Run(Function() ApiNomina.SetEmpleado(EmpleadoActual))
        PeldenixCargando.RemoveCargando(Me)
        If TareaEmpleado.Resultado = ApiEstado.OK Then
            ' If a fund save fails, the employee is already stored and the window stays open after
            ' the error, so Accept can be pressed again.
            If Await GuardarFondoEmpleado() Then
                PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
                PeldenixVentana.Cerrar(TareaEmpleado, Me)
            End If
        Else
            ' On failure the window stays open with the entered data, and the message comes from
            ' the API response.
            PeldenixMensaje.Mostrar(TareaEmpleado.DetalleTexto, "Error al guardar", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        End If
    End Sub

End Class
