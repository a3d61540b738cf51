' A WPF form that creates or edits one contract segment ("tramo") of an employee's payroll
' liquidation in a period. The days of every segment are taken from the employee's principal
' liquidation, which is the one with the lowest Id. The caller sets EmpleadoActual and
' PeriodoActual, and optionally TramoEditar, before the control loads. UserControl_Loaded fills
' the fields and shows a day limit. BtnGuardar_Click validates the input, then either hands off to
' GuardarEdicion or creates a new segment. Both save paths build the segment with GetTramo,
' rewrite the principal with the leftover days, recalculate every liquidation of the employee in
' the period, and then notify ActualizarNominaNovedades and close.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports RalteDex
Imports VelraRo
Imports AlbeNor

Public Class frmTramoRegistro

    ''' <summary>
    ''' BtnGuardar_Click does nothing unless both EmpleadoActual and PeriodoActual are set, and
    ''' GetTramo reads both of them without a null check.
    ''' </summary>
    Public Property EmpleadoActual As NominaEmpleado
    Public Property PeriodoActual As NominaPeriodo
    'Si viene informado, el formulario queda en modo edicion de ese tramo
    Public Property TramoEditar As NominaLiquidacion

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Loads the worker-type choices before any value is assigned, so the values set below can
        ' match an entry in the list.
        txbTipoTrabajador.ListaDatos = DianTipoTrabajador.ListaTipoTrabajorDian

        If IsNothing(Me.EmpleadoActual) = False Then
            txtEncabezado.Text = $"Empleado: {Me.EmpleadoActual.Identificacion} - {Me.EmpleadoActual.NombreCompleto}"
        End If

        ' Edit mode takes priority: the fields come from the existing segment, and the employee
        ' and period defaults below are not used.
        If Me.TramoEditar IsNot Nothing Then
            'Modo edicion: cargar los datos del tramo existente
            txtTitulo.Text = "Editar Tramo de Contrato"
            btnGuardar.ToolTip = "Guardar cambios del tramo"
            txbTipoTrabajador.ValordelControl = Me.TramoEditar.TipoTrabajador
            cbxTipoTermino.ValordelControl = Me.TramoEditar.TipoTermino
            ' ValorAsignado is nullable on the segment, so a missing value shows as 0.
            txbValorAsignado.ValordelControl = Me.TramoEditar.ValorAsignado.GetValueOrDefault()
            cbxRetirado.ValordelControl = Me.TramoEditar.EsRetirado
            cbxAuxilio.ValordelControl = Me.TramoEditar.AuxilioTransporte
            txbDiasLaborados.ValordelControl = Me.TramoEditar.DiasLaboraPeriodo
            txbDiasAux.ValordelControl = Me.TramoEditar.DiasAuxTransporte
            ' The dates are assigned only when present; otherwise the pickers keep whatever value
            ' they already hold.
            If Me.TramoEditar.FechaDesdeLaboro.HasValue Then dtpFechaDesde.ValordelControl = Me.TramoEditar.FechaDesdeLaboro.Value
            If Me.TramoEditar.FechaHastaLaboro.HasValue Then dtpFechaHasta.ValordelControl = Me.TramoEditar.FechaHastaLaboro.Value
        ElseIf IsNothing(Me.EmpleadoActual) = False Then
            txbTipoTrabajador.ValordelControl = Me.EmpleadoActual.TipoTrabajador
            cbxTipoTermino.ValordelControl = Me.EmpleadoActual.TipoTermino
            txbValorAsignado.ValordelControl = Me.EmpleadoActual.ValorAsignado
            cbxRetirado.ValordelControl = Me.EmpleadoActual.EsRetirado
            cbxAuxilio.ValordelControl = Me.EmpleadoActual.AuxilioTransporte
            If IsNothing(Me.PeriodoActual) = False Then
                dtpFechaDesde.ValordelControl = Me.PeriodoActual.FechaDesde
                dtpFechaHasta.ValordelControl = Me.PeriodoActual.FechaHasta
            End If
        End If

        ' These run after the values are loaded, so the enabled state of the end date and of the
        ' aux days matches the loaded term and allowance choice.
        ActualizarFechaHasta()
        ActualizarDiasAux()

        'Informar al usuario cuanto es lo maximo que puede asignar a este tramo
        'Los dias de los tramos se restan del contrato principal
        Dim diasPeriodo = If(Me.PeriodoActual IsNot Nothing, Me.PeriodoActual.DiasCalendario, 30)
        ' The limit shown is the period days (30 when there is no period) minus the days of the
        ' non-principal segments minus 1, so the principal keeps at least one day. Example: a
        ' 30-day period with other segments totalling 10 gives a limit of 19.
        Dim diasTramosActuales = DiasOtrosTramos(Nothing)
        ' When the edited segment is not the principal, its current days are already inside the
        ' total, so they are removed so that its own days do not shrink its limit. When it is the
        ' principal, the total never counted it.
        If Me.TramoEditar IsNot Nothing AndAlso Me.EmpleadoActual IsNot Nothing AndAlso Me.EmpleadoActual.ListaLiquidaciones IsNot Nothing Then
            Dim primarioActual = Me.EmpleadoActual.ListaLiquidaciones.OrderBy(Function(l) l.Id).FirstOrDefault()
            Dim editado = Me.EmpleadoActual.ListaLiquidaciones.FirstOrDefault(Function(l) l.Id = Me.TramoEditar.Id)
            If editado IsNot Nothing AndAlso primarioActual IsNot Nothing AndAlso editado.Id <> primarioActual.Id Then
                diasTramosActuales -= If(editado.DiasLaboraPeriodo > 0, editado.DiasLaboraPeriodo, editado.DiasLaborados)
            End If
        End If
        ' Math.Max keeps the hint at 0 instead of a negative number when the other segments
        ' already fill the period.
        Dim maxTramo = Math.Max(0, diasPeriodo - diasTramosActuales - 1)
        txtDiasInfo.Text = $"El periodo tiene {diasPeriodo} dias. Los dias de este tramo se restan del contrato principal del empleado (puedes asignar hasta {maxTramo} dias a este tramo; el principal quedara con el resto)."
    End Sub

    'Total dias de los demas tramos, excluyendo el contrato principal
    Private Function DiasOtrosTramos(primario As NominaLiquidacion) As Integer
        If Me.EmpleadoActual Is Nothing OrElse Me.EmpleadoActual.ListaLiquidaciones Is Nothing Then Return 0
        If primario Is Nothing Then
            primario = Me.EmpleadoActual.ListaLiquidaciones.OrderBy(Function(l) l.Id).FirstOrDefault()
        End If
        Dim dias = 0
        For Each l In Me.EmpleadoActual.ListaLiquidaciones
            'Solo cuentan los tramos distintos al principal
            If primario Is Nothing OrElse l.Id <> primario.Id Then
                dias += If(l.DiasLaboraPeriodo > 0, l.DiasLaboraPeriodo, l.DiasLaborados)
            End If
        Next
        Return dias
    End Function

    ''' <summary>
    ''' Copies the form values, plus the employee's risk, pension and transport-account flags, into
    ''' a new segment for the current period. Text that fails to parse becomes 0.
    ''' </summary>
    Private Function GetTramo() As NominaLiquidacion
        Dim tramo = New NominaLiquidacion With {
            .Periodo = PeriodoActual.Id,
            .Empleado = Me.EmpleadoActual.Identificacion,
            .ContratoPropio = True
        }

        ' The two-argument If falls back to the period start date when the employee has no
        ' contract date.
        tramo.FechaIngreso = If(EmpleadoActual.FechaContrato, Me.PeriodoActual.FechaDesde)
        tramo.TipoTrabajador = txbTipoTrabajador.ValordelControl
        tramo.TipoTermino = CStr(cbxTipoTermino.ValordelControl)

        Dim valorAsignado As Decimal = 0
        Decimal.TryParse(CStr(txbValorAsignado.ValordelControl), valorAsignado)
        tramo.ValorAsignado = valorAsignado
        tramo.EsRetirado = CBool(cbxRetirado.ValordelControl)
        tramo.AuxilioTransporte = CBool(cbxAuxilio.ValordelControl)

        Dim diasTramo As Integer = 0
        Integer.TryParse(txbDiasLaborados.ValordelControl, diasTramo)
        tramo.DiasLaboraPeriodo = diasTramo
        ' Both day fields get the same value, because the day totals elsewhere read
        ' DiasLaboraPeriodo first and DiasLaborados as the fallback.
        tramo.DiasLaborados = diasTramo

        Dim diasAux As Integer = 0
        Integer.TryParse(txbDiasAux.ValordelControl, diasAux)
        ' Aux days are forced to 0 when the allowance is off, whatever text is left in the box.
        tramo.DiasAuxTransporte = If(tramo.AuxilioTransporte, diasAux, 0)

        tramo.FechaDesdeLaboro = dtpFechaDesde.ValordelControl
        tramo.FechaHastaLaboro = dtpFechaHasta.ValordelControl

        tramo.RiesgoTipo = Me.EmpleadoActual.RiesgoTipo
        tramo.CuentaAuxilioTransporte = Me.EmpleadoActual.CuentaAuxilioTransporte
        tramo.SalarioIntegral = Me.EmpleadoActual.SalarioIntegral
        tramo.AltoRiesgoPensio = Me.EmpleadoActual.AltoRiesgoPensio
        tramo.FondoSolidaridad = Me.EmpleadoActual.FondoSolidaridad
        tramo.EsPensionado = Me.EmpleadoActual.EsPensionado

        Return tramo
    End Function

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub CbxTipoTermino_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        ActualizarFechaHasta()
    End Sub

    Private Sub ActualizarFechaHasta()
        ' The guard lets this run from the combo's selection event even when the date picker does
        ' not exist yet.
        If dtpFechaHasta Is Nothing Then Return
        ' Nothing becomes an empty string, then the value is trimmed and upper-cased. For example,
        ' " indefinido " becomes "INDEFINIDO", which disables the end date, as an empty term does.
        Dim termino As String = (If(cbxTipoTermino.ValordelControl, "")).ToString().Trim().ToUpper()
        dtpFechaHasta.IsEnabled = Not (termino = "INDEFINIDO" OrElse termino = "")
    End Sub

    Private Sub CbxAuxilio_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        ActualizarDiasAux()
    End Sub

    Private Sub ActualizarDiasAux()
        If txbDiasAux Is Nothing Then Return
        Dim aplica As Boolean = cbxAuxilio.ValordelControl
        txbDiasAux.IsEnabled = aplica
        ' Clearing the box means that a later switch back to Yes starts from an empty aux days
        ' value.
        If aplica = False Then
            txbDiasAux.ValordelControl = ""
        End If
    End Sub

    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        ' The checks run in order: worker type, a positive amount, days from 1 up to the period's
        ' calendar days, and aux days from 1 up to the segment days when the allowance applies.
        ' The first check that fails shows a warning and stops.
        If IsNothing(Me.EmpleadoActual) OrElse IsNothing(Me.PeriodoActual) Then Exit Sub

        'Validaciones basicas para no guardar tramos vacios
        If String.IsNullOrWhiteSpace(txbTipoTrabajador.ValordelControl) Then
            PeldenixMensaje.Mostrar("Debe seleccionar el Tipo de Empleado.", "Datos incompletos", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Warning)
            Exit Sub
        End If

        Dim valorAsignado As Decimal = 0
        If Decimal.TryParse(txbValorAsignado.ValordelControl, valorAsignado) = False OrElse valorAsignado <= 0 Then
            PeldenixMensaje.Mostrar("El Valor Asignado debe ser mayor a cero.", "Datos incompletos", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Warning)
            Exit Sub
        End If

        Dim diasPeriodo = Me.PeriodoActual.DiasCalendario
        Dim diasTramo As Integer = 0
        If Integer.TryParse(txbDiasLaborados.ValordelControl, diasTramo) = False OrElse diasTramo <= 0 Then
            PeldenixMensaje.Mostrar("Los Dias del Tramo deben ser mayores a cero.", "Datos incompletos", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Warning)
            Exit Sub
        End If
        If diasTramo > diasPeriodo Then
            PeldenixMensaje.Mostrar($"Los dias del tramo ({diasTramo}) no pueden superar los {diasPeriodo} dias del periodo.", "Dias invalidos", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Warning)
            Exit Sub
        End If

        'Si el tramo maneja auxilio, los dias aux no pueden ser mayores a los dias del tramo
        Dim aplicaAux As Boolean = cbxAuxilio.ValordelControl
        Dim diasAux As Integer = 0
        Integer.TryParse(txbDiasAux.ValordelControl, diasAux)
        If aplicaAux Then
            If diasAux <= 0 Then
                PeldenixMensaje.Mostrar("Indique los Dias Aux. (mayor a cero) o ponga Auxilio Transp. en NO.", "Datos incompletos", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Warning)
                Exit Sub
            End If
            If diasAux > diasTramo Then
                PeldenixMensaje.Mostrar($"Los Dias Aux. ({diasAux}) no pueden superar los Dias del Tramo ({diasTramo}).", "Dias invalidos", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Warning)
                Exit Sub
            End If
        End If

        'Liquidacion principal: la primera por Id
        Dim primario As NominaLiquidacion = Nothing
        ' Count is checked first because First throws on an empty list. With no liquidations,
        ' primario stays Nothing and no principal is adjusted.
        If Me.EmpleadoActual.ListaLiquidaciones IsNot Nothing AndAlso Me.EmpleadoActual.ListaLiquidaciones.Count > 0 Then
            primario = Me.EmpleadoActual.ListaLiquidaciones.OrderBy(Function(l) l.Id).First()
        End If

        If Me.TramoEditar IsNot Nothing Then
            'En edicion pueden cambiar los dias; el principal se recalcula con el restante
            Await GuardarEdicion(primario, diasTramo)
            Exit Sub
        End If

        'Alta de un tramo nuevo: los dias del tramo se restan del contrato principal
        Dim diasRestantes As Integer = diasPeriodo - DiasOtrosTramos(primario) - diasTramo
        If diasRestantes < 1 Then
            PeldenixMensaje.Mostrar($"Los dias del tramo ({diasTramo}) mas los de otros tramos superan los {diasPeriodo} dias del periodo. El contrato principal quedaria sin dias. Reduce los dias de este tramo.", "Dias invalidos", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Warning)
            Exit Sub
        End If

        Dim tramo As NominaLiquidacion
        Dim result As ApiResponse

        tramo = GetTramo()
        PeldenixCargando.SetCargando(Me, "Guardando tramo...")

        ' Task.Run keeps the UI thread free during the API call; after the Await, the code
        ' continues on the UI thread so it can touch the controls.
        result = Await Task.Run(Function()
                                    Return ApiNomina.SetLiquidacion(tramo)
                                End Function)
        ' When Resultado is True, this save is handled as failed. The same test is used for every
        ' save and calculation result below.
        If result.Resultado Then
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar(result.DetalleTexto(), "Error al guardar el tramo", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Error)
            Exit Sub
        End If

        'La liquidacion principal toma los datos del contrato del empleado y queda con los dias restantes
        If primario IsNot Nothing Then
            primario.ContratoPropio = True
            primario.DiasLaboraPeriodo = diasRestantes
            primario.DiasLaborados = diasRestantes
            primario.TipoTrabajador = Me.EmpleadoActual.TipoTrabajador
            primario.TipoTermino = Me.EmpleadoActual.TipoTermino
            primario.ValorAsignado = Me.EmpleadoActual.ValorAsignado
            primario.AuxilioTransporte = Me.EmpleadoActual.AuxilioTransporte
            primario.CuentaAuxilioTransporte = Me.EmpleadoActual.CuentaAuxilioTransporte
            ' Aux days are the employee's aux days, or the remaining days when the employee has
            ' none, capped at the remaining days. Example: an employee with 30 aux days and 5
            ' remaining days gets 5.
            primario.DiasAuxTransporte = Math.Min(If(Me.EmpleadoActual.DiasAuxTransporte > 0, Me.EmpleadoActual.DiasAuxTransporte, diasRestantes), diasRestantes)
            primario.SalarioIntegral = Me.EmpleadoActual.SalarioIntegral
            primario.AltoRiesgoPensio = Me.EmpleadoActual.AltoRiesgoPensio
            primario.FondoSolidaridad = Me.EmpleadoActual.FondoSolidaridad
            primario.EsPensionado = Me.EmpleadoActual.EsPensionado
            primario.RiesgoTipo = Me.EmpleadoActual.RiesgoTipo
            primario.EsRetirado = Me.EmpleadoActual.EsRetirado

            Dim resultP = Await Task.Run(Function()
                                             Return ApiNomina.SetLiquidacion(primario)
                                         End Function)
            If resultP.Resultado Then
                PeldenixCargando.RemoveCargando(Me)
                PeldenixMensaje.Mostrar("El tramo se creo, pero no se pudo ajustar los dias del contrato principal: " & resultP.DetalleTexto(), "Atencion", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Warning)
                ' The segment is already saved at this point, so the novelty views are still told
                ' to refresh before the form closes.
                Observable.Notify(TiposEventosObservables.ActualizarNominaNovedades)
                PeldenixVentana.Cerrar(Nothing, Me)
                Exit Sub
            End If
        End If

        ' The list is fetched again after saving, so the calculation also includes the new
        ' segment.
        Dim resultTablas = Await Task.Run(Function()
                                              Return ApiNomina.GetLiquidacion(PeriodoActual.Id, EmpleadoActual.Identificacion, 0)
                                          End Function)
        ' Every liquidation of the employee in the period is recalculated, one at a time. When the
        ' query does not report 0, no recalculation runs and the form closes with a warning.
        Dim errorCalculo As String = ""
        If resultTablas.Item1.Resultado = ApiEstado.OK Then
            'Calculo de las liquidaciones del empleado en el periodo
            For Each liq In resultTablas.Item2
                ' Each liquidation is calculated in turn, awaiting one before the next starts, and
                ' every failure adds one line to errorCalculo.
                Dim resultC = Await Task.Run(Function()
                                                 Return ApiNomina.CalcularNomina(liq)
                                             End Function)
                If resultC.Resultado Then errorCalculo &= resultC.DetalleTexto() & vbCrLf
            Next
        Else
            errorCalculo = resultTablas.Item1.DetalleTexto() & vbCrLf
        End If
        If errorCalculo <> "" Then
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar("El tramo se creo, pero no se pudo recalcular la liquidacion: " & errorCalculo, "Atencion", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Warning)
            Observable.Notify(TiposEventosObservables.ActualizarNominaNovedades)
            PeldenixVentana.Cerrar(Nothing, Me)
            Exit Sub
        End If

        PeldenixCargando.RemoveCargando(Me)
        ' The success path is reached only when both saves and every calculation have succeeded.
        PeldenixNotificacion.Mostrar($"Tramo agregado. El contrato principal quedo en {diasRestantes} dias.", "Notificacion de PELDENIX", 3, Nothing, Brushes.Green, TipoNotificacion.NoAplica, Nothing, False)
        Observable.Notify(TiposEventosObservables.ActualizarNominaNovedades)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    'Edita un tramo existente y recalcula los dias del principal
    Private Async Function GuardarEdicion(primario As NominaLiquidacion, diasTramo As Integer) As Task
        Dim result As ApiResponse

        'Dias que le quedan al principal despues de los demas tramos (con los dias nuevos de este tramo)
        Dim diasPeriodo = Me.PeriodoActual.DiasCalendario
        Dim diasOtros = 0
        If Me.EmpleadoActual.ListaLiquidaciones IsNot Nothing Then
            For Each l In Me.EmpleadoActual.ListaLiquidaciones
                If primario Is Nothing OrElse l.Id <> primario.Id Then
                    If l.Id = Me.TramoEditar.Id Then
                        diasOtros += diasTramo
                    Else
                        diasOtros += If(l.DiasLaboraPeriodo > 0, l.DiasLaboraPeriodo, l.DiasLaborados)
                    End If
                End If
            Next
        End If
        Dim diasRestantes As Integer = diasPeriodo - diasOtros
        ' This check runs before the loading overlay is shown, so leaving here needs no cleanup.
        If diasRestantes < 1 Then
            PeldenixMensaje.Mostrar($"Con {diasTramo} dias en este tramo, el contrato principal quedaria sin dias. Reduce los dias.", "Dias invalidos", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Warning)
            Exit Function
        End If

        'Se guarda el tramo editado con los mismos datos del formulario, conservando su fecha de ingreso original
        Dim tramo = GetTramo()
        ' Keeping the Id makes SetLiquidacion update the existing segment. The original entry date
        ' replaces the one that GetTramo derives.
        tramo.Id = Me.TramoEditar.Id
        tramo.FechaIngreso = Me.TramoEditar.FechaIngreso

        'Si se edita el contrato principal, este queda con los dias restantes
        Dim esPrimario As Boolean = (primario IsNot Nothing AndAlso primario.Id = Me.TramoEditar.Id)
        ' When the principal itself is edited, the typed days are replaced by the remainder.
        ' Example: a 30-day period whose other segments total 13 days gives the principal 17 days,
        ' whatever value was entered.
        If esPrimario Then
            tramo.DiasLaboraPeriodo = diasRestantes
            tramo.DiasLaborados = diasRestantes
        End If
        PeldenixCargando.SetCargando(Me, "Guardando cambios...")

        result = Await Task.Run(Function()
                                    Return ApiNomina.SetLiquidacion(tramo)
                                End Function)
        If result.Resultado Then
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar(result.DetalleTexto(), "Error al guardar el tramo", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Error)
            Exit Function
        End If

        'Si se edita un tramo distinto al principal, se ajustan los dias del principal
        If esPrimario = False AndAlso primario IsNot Nothing Then
            primario.ContratoPropio = True
            primario.DiasLaboraPeriodo = diasRestantes
            primario.DiasLaborados = diasRestantes

            Dim resultP = Await Task.Run(Function()
                                             Return ApiNomina.SetLiquidacion(primario)
                                         End Function)
            If resultP.Resultado Then
                PeldenixCargando.RemoveCargando(Me)
                PeldenixMensaje.Mostrar("El tramo se actualizo, pero no se pudo ajustar los dias del principal: " & resultP.DetalleTexto(), "Atencion", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Warning)
                Observable.Notify(TiposEventosObservables.ActualizarNominaNovedades)
                PeldenixVentana.Cerrar(Nothing, Me)
                Exit Function
            End If
        End If

        'Calculo de las liquidaciones del empleado en el periodo
        Dim resultTablas = Await Task.Run(Function()
                                              Return ApiNomina.GetLiquidacion(PeriodoActual.Id, EmpleadoActual.Identificacion, 0)
                                          End Function)
        Dim errorCalculo As String = ""
        If resultTablas.Item1.Resultado = ApiEstado.OK Then
            For Each liq In resultTablas.Item2
                Dim resultC = Await Task.Run(Function()
                                                 Return ApiNomina.CalcularNomina(liq)
                                             End Function)
                If resultC.Resultado Then errorCalculo &= resultC.DetalleTexto() & vbCrLf
            Next
        Else
            errorCalculo = resultTablas.Item1.DetalleTexto() & vbCrLf
        End If
        If errorCalculo <> "" Then
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar("El tramo se actualizo, pero no se pudo recalcular la liquidacion: " & errorCalculo, "Atencion", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Warning)
            Observable.Notify(TiposEventosObservables.ActualizarNominaNovedades)
            PeldenixVentana.Cerrar(Nothing, Me)
            Exit Function
        End If

        PeldenixCargando.RemoveCargando(Me)
        ' Every exit path after SetCargando removes the overlay before showing a message or
        ' closing.
        PeldenixNotificacion.Mostrar("Tramo actualizado correctamente.", "Notificacion de PELDENIX", 3, Nothing, Brushes.Green, TipoNotificacion.NoAplica, Nothing, False)
        Observable.Notify(TiposEventosObservables.ActualizarNominaNovedades)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Function

End Class
