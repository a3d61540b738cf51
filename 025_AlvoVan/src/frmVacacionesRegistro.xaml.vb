Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Bars
Imports VelraRo
Imports RalteDex
Imports AlbeNor

''' <summary>
''' Vacation entry screen for one employee's payroll run. EmpleadoActual (with LiquidacionActual)
''' and PeriodoActual must be set before the control loads, because loading, clearing and saving all
''' read them.
''' </summary>
Public Class frmVacacionesRegistro
    Inherits UserControl

    Property EmpleadoActual As NominaEmpleado
    Property VacacionActual As New NominaVacacion
    Property PeriodoActual As NominaPeriodo
    Private ListaVacaciones As New List(Of NominaVacacion)
    'Eventos del formulario- - - - - - - - - - - - - - - - - - - - - - - - - 
    ''' <summary>
    ''' Define las columnas de la grilla: modalidad
    ''' (Disfrutada / Compensada), tipo, rango de fechas, días, valor.
    ''' </summary>
    Private Sub CrearGrillaVacaciones()
        Dim cc As New ListaColumnaGrilla
        cc.Add(New ColumnaGrilla With {.Dato = "ModalidadNombre", .Titulo = "Modalidad", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 170})
        cc.Add(New ColumnaGrilla With {.Dato = "TipoNombre", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        cc.Add(New ColumnaGrilla With {.Dato = "FechaInicio", .Titulo = "Desde", .TipoDato = TipoDatoGrilla.Fecha, .FormatoDato = "dd/MM/yyyy", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 90})
        cc.Add(New ColumnaGrilla With {.Dato = "FechaFin", .Titulo = "Hasta", .TipoDato = TipoDatoGrilla.Fecha, .FormatoDato = "dd/MM/yyyy", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 90})
        cc.Add(New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Días", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 60})
        cc.Add(New ColumnaGrilla With {.Dato = "ValorPago", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 130})
        gridVacaciones.Columnas = cc
    End Sub

    ''' <summary>
    ''' Muestra el bloque de resumen (período, días trabajados,
    ''' disfrutadas y compensadas).
    ''' La compensada NO descuenta días trabajados: es un extra en plata.
    ''' </summary>
    Private Sub MostrarResumen()
        Dim dias_periodo = PeriodoActual.DiasCalendario
        Dim disfrutadas = (From v In ListaVacaciones Where Not v.Compensada Select v.Cantidad).Sum
        Dim compensadas = (From v In ListaVacaciones Where v.Compensada Select v.Cantidad).Sum
        ' Compensated days are not subtracted here, because they are paid in money rather than
        ' taken as time.
        Dim trabajados = dias_periodo - disfrutadas
        ' The worked days are clamped at 0 for display. For example, a 15-day period with 18 days
        ' taken shows "Trabajados 0", and the red warning below explains why.
        Dim mensaje = $"Período {dias_periodo} días → Trabajados {Math.Max(trabajados, 0)} · Disfrutadas {disfrutadas}"
        If compensadas > 0 Then
            mensaje = mensaje + $" · Compensadas {compensadas} (se pagan en dinero, no descuentan días)"
        End If
        If disfrutadas > dias_periodo Then
            mensaje = mensaje + "  ¡Los días disfrutados superan los del período!"
            lbResumen.Foreground = System.Windows.Media.Brushes.Red
        Else
            lbResumen.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromRgb(74, 85, 104))
        End If
        lbResumen.Text = mensaje
    End Sub

    ''' <summary>
    ''' Llena el formulario con los valores de una vacación seleccionada para
    ''' permitirle al usuario editarla.
    ''' </summary>
    ''' <param name="vacacion"></param>
    Private Sub SetVacaciones(vacacion As NominaVacacion)
        cbxCompensada.ValordelControl = vacacion.Compensada
        cbxTipoVacaciones.ValordelControl = vacacion.Tipo
        txbCantidad.ValordelControl = vacacion.Cantidad
        txbValor.ValordelControl = vacacion.ValorPago
        txbFechaInicio.ValordelControl = vacacion.FechaInicio
        txbFechaFin.ValordelControl = vacacion.FechaFin
    End Sub

    ''' <summary>
    ''' Arma un objeto vacacion a partir de los valores de el formulario
    ''' </summary>
    ''' <returns></returns>
    Private Function GetVacacion() As NominaVacacion
        ' This links the entry to the employee's current payroll run, which must exist at this
        ' point.
        VacacionActual.Liquidacion = EmpleadoActual.LiquidacionActual.Id
        VacacionActual.Compensada = CBool(cbxCompensada.ValordelControl)
        VacacionActual.Tipo = CStr(cbxTipoVacaciones.ValordelControl)
        ' If the text is not numeric, TryParse writes 0 into Cantidad. The same applies to
        ' ValorPago on the next line.
        Integer.TryParse(CStr(txbCantidad.ValordelControl), VacacionActual.Cantidad)
        Decimal.TryParse(CStr(txbValor.ValordelControl), VacacionActual.ValorPago)
        VacacionActual.FechaInicio = txbFechaInicio.ValordelControl
        VacacionActual.FechaFin = txbFechaFin.ValordelControl
        VacacionActual.Empleado = EmpleadoActual.Identificacion
        Return VacacionActual
    End Function

    ''' <summary>
    ''' Copia los campos que escribe GetVacacion de una vacación a otra.
    ''' </summary>
    Private Sub CopiarCamposVacacion(desde As NominaVacacion, hacia As NominaVacacion)
        hacia.Liquidacion = desde.Liquidacion
        hacia.Compensada = desde.Compensada
        hacia.Tipo = desde.Tipo
        hacia.Cantidad = desde.Cantidad
        hacia.ValorPago = desde.ValorPago
        hacia.FechaInicio = desde.FechaInicio
        hacia.FechaFin = desde.FechaFin
        hacia.Empleado = desde.Empleado
    End Sub

    ''' <summary>
    ''' Selecciona la manera de mostrar el tipo de vacaciones. Cuando la vacación
    ''' es <c>compensada</c>, el tipo de vacaciones no tiene sentido y los campos de fecha
    ''' tampoco. Se escondera el tipo de vacaciones, las fechas y se dejará libre el campo
    ''' de la cantidad las cuales se compensaran con dinero.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub CbxCompensada_ComboSelectionChanged(sender As Object, e As Windows.Controls.SelectionChangedEventArgs)
        ' Compensated vacations have no type or dates, so the type is cleared and the date fields
        ' are hidden. The day count becomes editable because there is nothing to calculate it
        ' from.
        If CBool(cbxCompensada.ValordelControl) Then
            cbxTipoVacaciones.ValordelControl = Nothing
            cbxTipoVacaciones.Visibility = Windows.Visibility.Collapsed
            txbFechaInicio.Visibility = Windows.Visibility.Collapsed
            txbFechaFin.Visibility = Windows.Visibility.Collapsed
            txbCantidad.SoloLectura = False
        Else
            cbxTipoVacaciones.Visibility = Windows.Visibility.Visible
        End If
    End Sub

    Private Sub CbxTipoVacaciones_ComboSelectionChanged(sender As Object, e As Windows.Controls.SelectionChangedEventArgs)
        Select Case CStr(cbxTipoVacaciones.ValordelControl)
            Case "SALEENTRA"
                txbFechaInicio.Visibility = Windows.Visibility.Visible
                txbFechaFin.Visibility = Windows.Visibility.Visible
                txbCantidad.SoloLectura = True
                CalcularCantidadDias()
            Case "SALE"
                txbFechaInicio.Visibility = Windows.Visibility.Visible
                txbFechaFin.Visibility = Windows.Visibility.Collapsed
                txbCantidad.SoloLectura = False
            Case "ENTRA"
                txbFechaInicio.Visibility = Windows.Visibility.Collapsed
                txbFechaFin.Visibility = Windows.Visibility.Visible
                txbCantidad.SoloLectura = False
            Case "CONTINUA"
                txbFechaInicio.Visibility = Windows.Visibility.Collapsed
                txbFechaFin.Visibility = Windows.Visibility.Collapsed
                txbCantidad.SoloLectura = False
        End Select
    End Sub

    ''' <summary>
    ''' Valida la vacación nueva contra los días del período sumando solo las
    ''' FILAS DISFRUTADAS (vacaciones en tiempo). Las compensadas NO cuentan para
    ''' el tope de días: son plata, no tiempo.
    ''' </summary>
    ''' <param name="vacacion"></param>
    ''' <returns>Mensaje de error o vacío si todo está bien</returns>
    Private Function ValidarContraLasYaRegistradas(vacacion As NominaVacacion) As String
        ' The row being edited is left out by Id, so saving an existing entry does not count its
        ' own days twice or report an overlap with itself.
        Dim dias_registrados = (From v In ListaVacaciones Where v.Id <> vacacion.Id).ToList
        If Not vacacion.Compensada Then
            'la vacación disfrutada se toma en tiempo, por esto se controla contra el período
            Dim dias_ocupados = (From v In dias_registrados Where Not v.Compensada Select v.Cantidad).Sum + vacacion.Cantidad
            If dias_ocupados > PeriodoActual.DiasCalendario Then
                Return $"Con esta fila quedarían {dias_ocupados} días disfrutados y el período solo tiene {PeriodoActual.DiasCalendario}."
            End If
            'si algún día se traslapa con las vacaciones disfrutadas ya registradas se avisa para evitar errores
            If vacacion.FechaInicio IsNot Nothing AndAlso vacacion.FechaFin IsNot Nothing Then
                For Each otra In (From v In dias_registrados Where Not v.Compensada AndAlso v.FechaInicio IsNot Nothing AndAlso v.FechaFin IsNot Nothing)
                    ' Two ranges overlap when each starts on or before the other ends, counting
                    ' both end days. For example, 05/01–10/01 and 10/01–12/01 collide because they
                    ' share the 10th. Comparing .Date ignores any time of day.
                    If vacacion.FechaInicio.Value.Date <= otra.FechaFin.Value.Date AndAlso otra.FechaInicio.Value.Date <= vacacion.FechaFin.Value.Date Then
                        Return $"Las fechas se cruzan con las vacaciones del {otra.FechaInicio.Value:dd/MM/yyyy} al {otra.FechaFin.Value:dd/MM/yyyy}."
                    End If
                Next
            End If
        End If
        Return ""
    End Function

    Public Sub LimpiarFormulario()
        ' A fresh object keeps the next save from overwriting the row that was last selected in
        ' the grid.
        VacacionActual = New NominaVacacion
        cbxCompensada.ValordelControl = False
        cbxTipoVacaciones.ValordelControl = "SALEENTRA"
        txbCantidad.ValordelControl = 0
        txbCantidad.TieneErrorControl = False
        txbFechaInicio.ValordelControl = PeriodoActual.FechaDesde
        txbFechaFin.ValordelControl = PeriodoActual.FechaHasta
        txbValor.ValordelControl = 0
    End Sub

    ''' <summary>
    ''' Calcula la cantidad de días entre las fechas de inicio y fin, contando ambos días,
    ''' cuando el tipo es SALEENTRA.
    ''' </summary>
    Public Sub CalcularCantidadDias()
        ' Only SALEENTRA derives the day count from the dates. The other types leave Cantidad
        ' editable, which is set when the type changes.
        If cbxTipoVacaciones.ValordelControl <> "SALEENTRA" Then Exit Sub
        Dim fecha1 As Object = txbFechaInicio.ValordelControl
        Dim fecha2 = txbFechaFin.ValordelControl
        If Not IsNothing(fecha1) And Not IsNothing(fecha2) Then
            ' DateDiff counts day boundaries, and the +1 includes both ends. For example, the 3rd
            ' to the 7th gives 4 + 1 = 5 days.
            txbCantidad.ValordelControl = DateDiff("d", fecha1, fecha2) + 1
        End If
    End Sub

    ''' <summary>
    ''' Escucha el clic de seleccionar una vacación del grid.
    ''' Carga los valores en el formulario.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub GridVacaciones_SeleccionaItem(sender As Object, e As EventArgs)
        Dim vacacion As NominaVacacion = gridVacaciones.ItemSeleccionado
        If Not IsNothing(vacacion) Then
            ' This is the grid's own object, not a copy. GetVacacion writes the form values into
            ' that list item, and its Id is kept so the update targets the same entry.
            VacacionActual = vacacion
            SetVacaciones(VacacionActual)
        End If
    End Sub

    ''' <summary>
    ''' Permite quitar con la tecla suprimir
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub GridVacaciones_PresionaTecla(sender As Object, e As Windows.Input.KeyEventArgs)
        If e.Key = Windows.Input.Key.Delete Then QuitarVacacionSeleccionada()
    End Sub

    Private Sub MenuQuitarVacacion_ItemClick(sender As Object, e As ItemClickEventArgs)
        QuitarVacacionSeleccionada()
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As Windows.RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    'Manejadores de datos - - - - - - - - - - - - - - - - - - - - - - - - - 

    Private Async Sub UserControl_Loaded(sender As Object, e As Windows.RoutedEventArgs)
        CrearGrillaVacaciones()
        ' These lines restrict both date pickers to the pay period, narrowing the wide range set
        ' in the XAML. They must run before LimpiarFormulario fills the period bounds as defaults.
        txbFechaInicio.ValorMaximo = PeriodoActual.FechaHasta
        txbFechaInicio.ValorMinimo = PeriodoActual.FechaDesde
        txbFechaFin.ValorMaximo = PeriodoActual.FechaHasta
        txbFechaFin.ValorMinimo = PeriodoActual.FechaDesde
        PeldenixCargando.SetCargando(Me, "Cargando Vacaciones...")
        Await CargarVacaciones()
        PeldenixCargando.RemoveCargando(Me)
        LimpiarFormulario()
        Dim menu_vacacion As New BarButtonItem() With {.Content = "Quitar Vacaciones", .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))}
        AddHandler menu_vacacion.ItemClick, AddressOf MenuQuitarVacacion_ItemClick
        gridVacaciones.AccionesMenu.Add(menu_vacacion)
    End Sub

    Public Async Function CargarVacaciones() As Task(Of Boolean)
        Dim vacaciones = Await Task.Run(Function() ApiNomina.GetVacacion(EmpleadoActual.LiquidacionActual.Id))
        If vacaciones.Item1.Resultado = ApiEstado.OK Then
            ListaVacaciones = vacaciones.Item2
            ' Clearing first means an empty result leaves the grid blank instead of still showing
            ' the previous employee's or previous load's rows.
            gridVacaciones.Datos = Nothing
            If ListaVacaciones.Count > 0 Then gridVacaciones.Datos = ListaVacaciones
        Else
            PeldenixMensaje.Mostrar(vacaciones.Item1.DetalleTexto, "Error Consultando Vacaciones", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        ' The summary is refreshed even when the query fails, using the last list that loaded
        ' successfully.
        MostrarResumen()
        ' This always returns True, and a service error is reported only through the message box.
        Return True
    End Function

    ''' <summary>
    ''' Guarda la vacación. Hay varios tipos de vacaciones entonces la validación 
    ''' esta basada en determinar cual necesita mas condiciones primero que todo,
    ''' las de salir y entrar requieren los dos controles de fechas
    ''' </summary>
    ''' <returns></returns>
    Private Async Function Guardar() As Task(Of Boolean)
        ' Every check runs before returning, so all invalid fields are marked at once instead of
        ' one at a time.
        Dim hay_error As Boolean = False
        If IsNothing(cbxCompensada.ValordelControl) Then
            hay_error = True
            cbxCompensada.TieneErrorControl = True
        End If
        ' Compensated entries skip the type and date checks because those fields are hidden.
        ' CONTINUA requires no date at all.
        If cbxCompensada.ValordelControl = False Then
            If String.IsNullOrWhiteSpace(CStr(cbxTipoVacaciones.ValordelControl)) Then
                hay_error = True
                cbxTipoVacaciones.TieneErrorControl = True
            Else
                Select Case cbxTipoVacaciones.ValordelControl
                    Case "SALEENTRA"
                        If IsNothing(txbFechaInicio.ValordelControl) Then
                            hay_error = True
                            txbFechaInicio.TieneErrorControl = True
                        End If
                        If IsNothing(txbFechaFin.ValordelControl) Then
                            hay_error = True
                            txbFechaFin.TieneErrorControl = True
                        End If
                    Case "SALE"
                        If IsNothing(txbFechaInicio.ValordelControl) Then
                            hay_error = True
                            txbFechaInicio.TieneErrorControl = True
                        End If
                    Case "ENTRA"
                        If IsNothing(txbFechaFin.ValordelControl) Then
                            hay_error = True
                            txbFechaFin.TieneErrorControl = True
                        End If
                End Select
            End If
        End If
        If txbCantidad.ValordelControl <= 0 Then
            hay_error = True
            txbCantidad.TieneErrorControl = True
        End If
        If hay_error Then
            Return False
        End If
        ' The form is copied into VacacionActual only after the control checks pass, so a rejected
        ' form does not touch the selected row.
        Dim respaldo As New NominaVacacion
        CopiarCamposVacacion(VacacionActual, respaldo)
        VacacionActual = GetVacacion()
        'contra las yas registradas
        Dim valida_contra_las_otras = ValidarContraLasYaRegistradas(VacacionActual)
        If Not String.IsNullOrWhiteSpace(valida_contra_las_otras) Then
            CopiarCamposVacacion(respaldo, VacacionActual)
            PeldenixMensaje.Mostrar(valida_contra_las_otras, "Revise los días", MessageBoxButton.OK, MessageBoxImage.Warning)
            Return False
        End If

        PeldenixCargando.SetCargando(Me, "Guardando...")
        ' The service call runs off the UI thread so the loading overlay stays responsive.
        Dim respuesta = Await Task.Run(Function() ApiNomina.GuardarVacacion(VacacionActual))
        PeldenixCargando.RemoveCargando(Me)
        If respuesta.Resultado = ApiEstado.OK Then
            PeldenixNotificacion.Mostrar("Vacaciones guardadas correctamente", "Notificacion de PELDENIX", 3, Nothing, System.Windows.Media.Brushes.Green, TipoNotificacion.NoAplica, Nothing, False)
            ' This publishes the vacation-registry event so other subscribers can refresh their
            ' data.
            VelraRo.Observable.Notify(TiposEventosObservables.ActualizarNominaNovedades)
            ' The list is reloaded before clearing the form, so the grid and summary include the
            ' saved row and the next save starts a new entry.
            Await CargarVacaciones()
            LimpiarFormulario()
        Else
            CopiarCamposVacacion(respaldo, VacacionActual)
            PeldenixMensaje.Mostrar(respuesta.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        ' False means the form or the limit and overlap check stopped the save. A service error
        ' still returns True after showing its message.
        Return True
    End Function

    ''' <summary>
    ''' Elimina la vacación seleccionada.
    ''' </summary>
    Private Async Sub QuitarVacacionSeleccionada()
        Dim vacacion As NominaVacacion = gridVacaciones.ItemSeleccionado
        ' Only rows with a positive Id are sent for deletion. Anything else gets a gentle notice
        ' instead of a service call.
        If IsNothing(vacacion) OrElse vacacion.Id <= 0 Then
            PeldenixNotificacion.Mostrar("Seleccione la fila que desea quitar.", "Notificacion de PELDENIX", 3, Nothing, System.Windows.Media.Brushes.Gray, TipoNotificacion.NoAplica, Nothing, False)
            Exit Sub
        End If
        PeldenixCargando.SetCargando(Me, "Eliminando...")
        Dim respuesta = Await Task.Run(Function() ApiNomina.EliminarNominaVacacion(vacacion))
        PeldenixCargando.RemoveCargando(Me)
        If respuesta.Item1.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(respuesta.Item2, "Error al eliminar", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If
        PeldenixNotificacion.Mostrar("Vacaciones eliminadas correctamente", "Notificacion de PELDENIX", 3, Nothing, System.Windows.Media.Brushes.Green, TipoNotificacion.NoAplica, Nothing, False)
        VelraRo.Observable.Notify(TiposEventosObservables.ActualizarNominaNovedades)
        ' The list is reloaded and the form cleared, so a deleted row that was loaded in the form
        ' cannot be saved again by mistake.
        Await CargarVacaciones()
        LimpiarFormulario()
    End Sub

    Private Async Sub BtnGuardar_Click(sender As Object, e As Windows.RoutedEventArgs)
        Await Guardar()
    End Sub
End Class
