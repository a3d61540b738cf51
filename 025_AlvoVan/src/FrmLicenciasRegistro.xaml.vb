' Manages one employee's leaves (licencias) in the current payroll liquidation. The leaves load
' into a grid, and the user either picks one to edit or enters a new one, which is validated and
' then saved or deleted through ApiNomina before the list reloads. EmpleadoActual and
' PeriodoActual must be set before the control loads, because loading, clearing, validation and
' the summary all read them. LicenciaActual is shared by the form and the grid: selecting a row
' makes it that row's own object, and GetLicencia writes the fields back into it. After each
' successful save or delete, the list reloads, the summary is recomputed and the form is cleared,
' and a save also recalculates the payroll first.
Imports System.Windows
Imports System.Windows.Controls
Imports DevExpress.Xpf.Bars
Imports DevExpress.Xpf.Editors
Imports VelraRo
Imports RalteDex
Imports AlbeNor

Public Class frmLicenciasRegistro
    ''' <summary>
    ''' Must be set before loading; its LiquidacionActual.Id scopes both the leaf query and every
    ''' leaf written by GetLicencia.
    ''' </summary>
    Property EmpleadoActual As NominaEmpleado
    ''' <summary>
    ''' Starts as an unsaved leaf; it is replaced by LimpiarFormulario and by grid selection, after
    ''' which it is the grid's own row object.
    ''' </summary>
    Property LicenciaActual As NominaLicencia = New NominaLicencia
    ''' <summary>
    ''' Its dates bound the date pickers and seed a cleared form, and DiasCalendario caps the total
    ''' leave days.
    ''' </summary>
    Property PeriodoActual As NominaPeriodo

    ''' <summary>
    ''' Replaced as a whole on each successful load; the summary and the overlap checks read it.
    ''' </summary>
    Dim ListaLicencias As List(Of NominaLicencia) = New List(Of NominaLicencia)

#Region "Configuración de Usuario"

    Sub New()
        InitializeComponent()
    End Sub

    Private Sub CrearGrillaLicencias()
        Dim columnas As ListaColumnaGrilla = New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla() With {.Dato = "TipoNombre", .Titulo = "Tipo de Licencia", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla() With {.Dato = "FechaInicio", .Titulo = "Desde", .TipoDato = TipoDatoGrilla.Fecha, .FormatoDato = "dd/MM/yyyy", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 90})
        columnas.Add(New ColumnaGrilla() With {.Dato = "FechaFin", .Titulo = "Hasta", .TipoDato = TipoDatoGrilla.Fecha, .FormatoDato = "dd/MM/yyyy", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 90})
        columnas.Add(New ColumnaGrilla() With {.Dato = "CantidadDias", .Titulo = "Días", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 60})
        columnas.Add(New ColumnaGrilla() With {.Dato = "ValorPago", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 130})
        gridLicencias.Columnas = columnas
    End Sub

    ''' <summary>
    ''' Splits the loaded days into paid and unpaid and subtracts both from the period. For example,
    ''' 30 calendar days with 5 unpaid and 3 paid gives 22 worked. With 25 and 10 days, worked is
    ''' clamped to 0 and the text turns red.
    ''' </summary>
    Private Sub MostrarResumen()
        Dim totalPeriodo As Integer = PeriodoActual.DiasCalendario
        Dim diasNoRemunerados As Integer = ListaLicencias.Where(Function(l) l.EsNoRemunerada).Sum(Function(l) l.CantidadDias)
        Dim diasRemunerados As Integer = ListaLicencias.Where(Function(l) Not l.EsNoRemunerada).Sum(Function(l) l.CantidadDias)
        Dim diasTrabajados As Integer = totalPeriodo - diasNoRemunerados - diasRemunerados

        Dim texto As String = $"Período {totalPeriodo} días → Trabajados {Math.Max(diasTrabajados, 0)} · En licencia {diasRemunerados + diasNoRemunerados}"

        If diasNoRemunerados > 0 Then
            texto += $" (de los cuales {diasNoRemunerados} no remunerados: suspenden la cotización a salud)"
        End If

        If (diasRemunerados + diasNoRemunerados) > totalPeriodo Then
            texto += "  ¡Los días de licencia superan los del período!"
            lbResumen.Foreground = Media.Brushes.Red
        Else
            lbResumen.Foreground = New Media.SolidColorBrush(Media.Color.FromRgb(74, 85, 104))
        End If

        lbResumen.Text = texto
    End Sub

    ''' <summary>
    ''' Loads a leaf into the editors; the reverse of GetLicencia.
    ''' </summary>
    Private Sub SetLicencia(licencia As NominaLicencia)
        cbxTipoLicencia.ValordelControl = licencia.Tipo
        txbCantidad.ValordelControl = licencia.CantidadDias
        txbValor.ValordelControl = licencia.ValorPago
        txbFechaInicio.ValordelControl = If(licencia.FechaInicio, CType(Nothing, Date?))
        txbFechaFin.ValordelControl = If(licencia.FechaFin, CType(Nothing, Date?))
    End Sub

    ''' <summary>
    ''' Writes the editor values into LicenciaActual itself, not into a copy, so a selected grid row
    ''' changes as soon as this runs.
    ''' </summary>
    Private Function GetLicencia() As NominaLicencia
        LicenciaActual.Liquidacion = EmpleadoActual.LiquidacionActual.Id
        Dim valor As String
        valor = Convert.ToString(txbCantidad.ValordelControl)
        ' An unparsable entry leaves 0, because TryParse sets its result to 0 on failure and the
        ' property receives that value.
        Integer.TryParse(valor, LicenciaActual.CantidadDias)
        valor = Convert.ToString(txbValor.ValordelControl)
        Decimal.TryParse(valor, LicenciaActual.ValorPago)
        LicenciaActual.FechaInicio = txbFechaInicio.ValordelControl
        LicenciaActual.FechaFin = txbFechaFin.ValordelControl
        LicenciaActual.Empleado = EmpleadoActual.Identificacion

        LicenciaActual.Tipo = Convert.ToString(cbxTipoLicencia.ValordelControl)

        ' Una licencia no remunerada no genera pago de licencia
        If LicenciaActual.EsNoRemunerada Then LicenciaActual.ValorPago = 0

        Return LicenciaActual
    End Function

    ''' <summary>
    ''' Copia los campos que escribe GetLicencia de una licencia a otra.
    ''' </summary>
    Private Sub CopiarCamposLicencia(desde As NominaLicencia, hacia As NominaLicencia)
        ' Id is not copied, so restoring a backup keeps the row's identity and the same object
        ' stays in the grid.
        hacia.Liquidacion = desde.Liquidacion
        hacia.CantidadDias = desde.CantidadDias
        hacia.ValorPago = desde.ValorPago
        hacia.FechaInicio = desde.FechaInicio
        hacia.FechaFin = desde.FechaFin
        hacia.Empleado = desde.Empleado
        hacia.Tipo = desde.Tipo
    End Sub

    ''' <summary>
    ''' Returns True when any field is invalid. All four checks always run, so every faulty field is
    ''' flagged in one pass.
    ''' </summary>
    Private Function ValidarFormulario() As Boolean
        Dim hayError As Boolean = False

        If String.IsNullOrWhiteSpace(cbxTipoLicencia.ValordelControl) Then
            hayError = True
            cbxTipoLicencia.TieneErrorControl = True
        End If

        If IsNothing(txbFechaInicio.ValordelControl) Then
            hayError = True
            txbFechaInicio.TieneErrorControl = True
        End If

        If IsNothing(txbFechaFin.ValordelControl) Then
            hayError = True
            txbFechaFin.TieneErrorControl = True
        End If

        If txbCantidad.ValordelControl <= 0 Then
            hayError = True
            txbCantidad.TieneErrorControl = True
        End If

        Return hayError
    End Function

    ''' <summary>
    ''' Revisa que la nueva licencia no se cruce con las ya registradas
    ''' del empleado ni exceda los días del período.
    ''' </summary>
    Private Function ValidarContraLasYaRegistradas(licencia As NominaLicencia) As String
        ' Rows with the same Id as the leaf being saved are left out, so editing a row does not
        ' count it against itself.
        Dim semanasConFechas = ListaLicencias.Where(Function(l) l.Id <> licencia.Id).ToList
        Dim diasExistentes = semanasConFechas.Sum(Function(l) l.CantidadDias)

        ' For example, in a 30-day period with 20 days already registered, a new leaf of 12 days
        ' gives 32 and is rejected.
        If (diasExistentes + licencia.CantidadDias) > PeriodoActual.DiasCalendario Then
            Return $"Con esta licencia quedarían {diasExistentes + licencia.CantidadDias} días y el período solo tiene {PeriodoActual.DiasCalendario}."
        End If

        If licencia.FechaInicio IsNot Nothing AndAlso licencia.FechaFin IsNot Nothing Then
            For Each existente In semanasConFechas.Where(Function(l) l.FechaInicio.HasValue AndAlso l.FechaFin.HasValue)
                ' Inclusive overlap test: an existing leaf from the 5th to the 10th and a new one
                ' from the 10th to the 12th clash, because 10 <= 10 and 5 <= 12.
                If licencia.FechaInicio.Value.Date <= existente.FechaFin.Value.Date AndAlso
                    existente.FechaInicio.Value.Date <= licencia.FechaFin.Value.Date Then
                    Return $"Las fechas se cruzan con la licencia de {existente.TipoNombre} del {existente.FechaInicio.Value:dd/MM/yyyy} al {existente.FechaFin.Value:dd/MM/yyyy}."
                End If
            Next
        End If

        ' An empty string means no conflict; Guardar treats any non-blank text as a rejection.
        Return ""
    End Function

    Public Sub LimpiarFormulario()
        ' Starts a new unsaved leaf, so the next save no longer writes into a previously selected
        ' grid row.
        LicenciaActual = New NominaLicencia
        cbxTipoLicencia.ValordelControl = ""
        txbCantidad.ValordelControl = 0
        txbCantidad.TieneErrorControl = False
        ' Seeds the dates with the full period; this triggers the day count, which fills in the
        ' period's length.
        txbFechaInicio.ValordelControl = PeriodoActual.FechaDesde
        txbFechaFin.ValordelControl = PeriodoActual.FechaHasta
        txbValor.ValordelControl = 0
    End Sub

    ''' <summary>
    ''' Counts days inclusively: from the 1st to the 3rd gives DateDiff 2 plus 1, so 3; the same day
    ''' gives 1. Nothing happens until both dates are set.
    ''' </summary>
    Private Sub CalcularCantidadDias(sender As Object, e As EditValueChangedEventArgs)
        Dim fechaInicial As Object
        Dim fechaFinal As Object

        fechaInicial = txbFechaInicio.ValordelControl
        fechaFinal = txbFechaFin.ValordelControl

        If Not IsNothing(fechaInicial) And Not IsNothing(fechaFinal) Then
            txbCantidad.ValordelControl = DateDiff("d", fechaInicial, fechaFinal) + 1
        End If
    End Sub

    Private Sub cbxTipoLicencia_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        ' For leaf type "4", the value is zeroed and its editor hidden; any other type shows it
        ' again.
        If cbxTipoLicencia.ValordelControl = "4" Then
            txbValor.ValordelControl = 0
            txbValor.Visibility = Visibility.Collapsed
        Else
            txbValor.Visibility = Visibility.Visible
        End If
    End Sub

    Private Sub GridLicencias_SeleccionaItem(sender As Object, e As EventArgs)
        Dim licencia As NominaLicencia
        licencia = gridLicencias.ItemSeleccionado
        ' Clicking empty space yields Nothing, and the form is then left unchanged.
        If Not IsNothing(licencia) Then
            LicenciaActual = licencia
            SetLicencia(LicenciaActual)
        End If
    End Sub

    Private Sub GridLicencias_PresionaTecla(sender As Object, e As Windows.Input.KeyEventArgs)
        If e.Key = Input.Key.Delete Then
            QuitarLicenciaSeleccionada()
        End If
    End Sub

    Private Sub MenuQuitarLicencia_ItemClick(sender As Object, e As ItemClickEventArgs)
        QuitarLicenciaSeleccionada()
    End Sub

#End Region

#Region "Botones de Acción"

#End Region

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#Region "Inicializar Componentes"

    ''' <summary>
    ''' Columns are built before data arrives, and the date pickers are bounded before
    ''' LimpiarFormulario sets their values to the period limits.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CrearGrillaLicencias()

        ' Acotar los selectores de fecha al período que se está liquidando.
        txbFechaInicio.ValorMaximo = PeriodoActual.FechaHasta
        txbFechaInicio.ValorMinimo = PeriodoActual.FechaDesde
        txbFechaFin.ValorMaximo = PeriodoActual.FechaHasta
        txbFechaFin.ValorMinimo = PeriodoActual.FechaDesde

        PeldenixCargando.SetCargando(Me, "Cargando Licencias...")
        Await CargarLicencias()
        PeldenixCargando.RemoveCargando(Me)

        ' Runs after the load so the form starts as a new leaf covering the whole period.
        LimpiarFormulario()

        Dim quitarLicencia As New BarButtonItem With {.Content = "Quitar Licencia", .Glyph = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))}
        AddHandler quitarLicencia.ItemClick, AddressOf MenuQuitarLicencia_ItemClick
        gridLicencias.AccionesMenu.Add(quitarLicencia)
    End Sub

    Public Async Function CargarLicencias() As Task(Of Boolean)
        ' The query runs on a worker thread so the UI stays responsive; the tuple carries the
        ' status and the list.
        Dim resultado As (response As ApiResponse, licencias As List(Of NominaLicencia)) = Await Task.Run(Function() ApiNomina.GetLicencia(EmpleadoActual.LiquidacionActual.Id))
        If resultado.response.Resultado = ApiEstado.OK Then
            ListaLicencias = resultado.licencias
            ' Cleared first so that an empty result shows an empty grid instead of the previous
            ' rows.
            gridLicencias.Datos = Nothing
            If ListaLicencias.Count > 0 Then
                gridLicencias.Datos = ListaLicencias
            End If
        Else
            ' On failure ListaLicencias keeps its earlier contents, and the summary below is
            ' recomputed from them.
            PeldenixMensaje.Mostrar(resultado.response.DetalleTexto, "Error Consultando Licencias", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        MostrarResumen()
        Return True
    End Function

#End Region
#Region "Acciones"

    Private Async Function Guardar() As Task(Of Boolean)
        If ValidarFormulario() Then Return False
        ' LicenciaActual may be the grid's own row: its values are restored when the save is
        ' rejected or fails, so the grid and summary keep only saved data.
        Dim respaldo As New NominaLicencia
        CopiarCamposLicencia(LicenciaActual, respaldo)
        ' From here LicenciaActual holds the edited values, and every rejection path below
        ' restores the backup.
        LicenciaActual = GetLicencia()

        Dim erroresDias As String = ValidarContraLasYaRegistradas(LicenciaActual)
        If Not String.IsNullOrWhiteSpace(erroresDias) Then
            CopiarCamposLicencia(respaldo, LicenciaActual)
            PeldenixMensaje.Mostrar(erroresDias, "Revise los días", MessageBoxButton.OK, MessageBoxImage.Warning)
            Return False
        End If

        Dim resultado As ApiResponse
        PeldenixCargando.SetCargando(Me, "Guardando...")
        resultado = Await Task.Run(Function() ApiNomina.GuardarLicencia(LicenciaActual))
        PeldenixCargando.RemoveCargando(Me)
        If resultado.Resultado = ApiEstado.OK Then
            PeldenixNotificacion.Mostrar("Licencia guardada correctamente", "Notificacion de SAMIT")
            ' Payroll is recalculated before the novelty listeners are notified and the list
            ' reloads, so both see the saved leaf reflected.
            Await CalcularNomina(EmpleadoActual.LiquidacionActual)
            Observable.Notify(TiposEventosObservables.ActualizarNominaNovedades)
            Await CargarLicencias()
            LimpiarFormulario()
        Else
            CopiarCamposLicencia(respaldo, LicenciaActual)
            PeldenixMensaje.Mostrar(resultado.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Recalculates the whole liquidation on the server and reports only failures to the user.
    ''' </summary>
    Public Async Function CalcularNomina(liquidacionActual As NominaLiquidacion) As Task(Of Boolean)
        Dim resultado As ApiResponse
        PeldenixCargando.SetCargando(Me, "Calculando Liquidacion Empleado...")
        resultado = Await Task.Run(Function() ApiNomina.CalcularNomina(liquidacionActual))
        PeldenixCargando.RemoveCargando(Me)
        If resultado.Resultado = ApiEstado.OK Then
        Else
            PeldenixMensaje.Mostrar(resultado.DetalleTexto, "Error Calculando la Liquidacion", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Shared by the Delete key and the grid's context-menu item.
    ''' </summary>
    Private Async Sub QuitarLicenciaSeleccionada()
        Dim licencia As NominaLicencia = gridLicencias.ItemSeleccionado

        ' A row with Id 0 or less has no stored record to delete.
        If IsNothing(licencia) OrElse licencia.Id <= 0 Then
            PeldenixNotificacion.Mostrar("Seleccione la fila que desea quitar.", "Notificacion de SAMIT", 3, Nothing, Media.Brushes.Gray)
            Return
        End If

        Dim resultado As (response As ApiResponse, errorTexto As String)

        PeldenixCargando.SetCargando(Me, "Eliminando...")
        resultado = Await Task.Run(Function() ApiNomina.EliminarNominaLicencia(licencia))
        PeldenixCargando.RemoveCargando(Me)
        If resultado.response.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(resultado.errorTexto, "Error al eliminar", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End If

        PeldenixNotificacion.Mostrar("Licencia eliminada correctamente", "Notificacion de SAMIT")
        ' Listeners are notified before the reload, and the form is cleared afterwards so it no
        ' longer points at the deleted row.
        Observable.Notify(TiposEventosObservables.ActualizarNominaNovedades)
        Await CargarLicencias()
        LimpiarFormulario()
    End Sub

    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Await Guardar()
    End Sub

#End Region

End Class
