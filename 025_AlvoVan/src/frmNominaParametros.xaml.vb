' Lets the user view and save payroll parameters for a chosen year. On load it fills the year and
' currency lists, then fetches that year's parameters and checks whether periods already exist;
' picking another year repeats those last two steps. ParametroActual is the shared state: each
' load replaces it, SetParametros copies it into the controls, and GetParametros copies the
' controls back into it before saving. The cargoForm flag keeps the load sequence from running
' more than once.
Imports System.Windows
Imports System.Windows.Controls
Imports DevExpress.XtraReports.UI
Imports VelraRo
Imports BelneLio
Imports RalteDex
Imports MelnoLia
Imports AlbeNor

Public Class frmNominaParametros

    ''' <summary>
    ''' GetParametros writes into this same instance rather than a new one, so any NominaParametros
    ''' property it does not assign keeps the value from the last load.
    ''' </summary>
    Property ParametroActual As New NominaParametros
    ''' <summary>
    ''' Set only at the end of a completed load; WPF can raise Loaded again when the control is
    ''' re-attached, and this flag stops the API calls from repeating.
    ''' </summary>
    Private cargoForm As Boolean

    ''' <summary>
    ''' Copies each field into its control; the rounding and slip-model combos are set through
    ''' SelectedValue, while the others use ValordelControl.
    ''' </summary>
    Private Sub SetParametros(parametros As NominaParametros)
        cbxAño.ValordelControl = parametros.Año
        cbxTipoPeriocidad.ValordelControl = parametros.IntervaloPeriodo
        cbxTipoMoneda.ValordelControl = parametros.TipoMoneda
        txbPorcentajeCesantia.ValordelControl = parametros.PorcentajeInteresCesantias
        txbSubsidioTransporte.ValordelControl = parametros.ValorSubsidioTransporte
        txbSalud.ValordelControl = parametros.PorcentajeSaludEmpleado
        txbPension.ValordelControl = parametros.PorcentajePensionEmpleado
        txbHorasLaboralesMes.ValordelControl = parametros.HorasLaboralesMes
        cbxRedondearNomina.SelectedValue = parametros.RedondearNomina
        cbxModeloDesprendible.SelectedValue = parametros.ModeloDesprendible
        txbSalarioMinimo.ValordelControl = parametros.ValorSalarioMinimo
    End Sub

    ''' <summary>
    ''' Returns ParametroActual itself, so the assignment in Guardar rebinds the same object.
    ''' </summary>
    Private Function GetParametros() As NominaParametros

        ParametroActual.Año = cbxAño.ValordelControl
        ParametroActual.IntervaloPeriodo = cbxTipoPeriocidad.ValordelControl
        ParametroActual.TipoMoneda = cbxTipoMoneda.ValordelControl
        ParametroActual.PorcentajeInteresCesantias = txbPorcentajeCesantia.ValordelControl
        ParametroActual.ValorSubsidioTransporte = txbSubsidioTransporte.ValordelControl
        ParametroActual.PorcentajeSaludEmpleado = txbSalud.ValordelControl
        ParametroActual.PorcentajePensionEmpleado = txbPension.ValordelControl
        ParametroActual.HorasLaboralesMes = txbHorasLaboralesMes.ValordelControl
        ParametroActual.RedondearNomina = cbxRedondearNomina.ValordelControl
        ParametroActual.ModeloDesprendible = cbxModeloDesprendible.ValordelControl
        ' VB passes the property through a temporary, so text that does not parse as Decimal
        ' stores 0 in ValorSalarioMinimo.
        Decimal.TryParse(txbSalarioMinimo.ValordelControl, ParametroActual.ValorSalarioMinimo)

        Return ParametroActual
    End Function

    Private Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Guardar()
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)

        PeldenixVentana.Cerrar(Nothing, Me)


    End Sub

    ''' <summary>
    ''' Parameters are loaded before periods are checked, and each call is awaited in turn, so the
    ''' two requests never overlap.
    ''' </summary>
    Private Async Sub CbxAño_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)

        Dim ano As Integer = cbxAño.ValordelControl
        Await CargarParametros(ano)
        Await ConsultarPeriodos(ano)

    End Sub

    ''' <summary>
    ''' Year and period interval are both required; each check runs before returning, so every
    ''' missing field is flagged at once.
    ''' </summary>
    Private Async Sub Guardar()


        Dim ocupado As Boolean

        ocupado = False

        If IsNothing(cbxAño.SelectedItem) Then
            ocupado = True
            cbxAño.TieneErrorControl = True
        End If

        If IsNothing(cbxTipoPeriocidad.SelectedItem) Then
            ocupado = True
            cbxTipoPeriocidad.TieneErrorControl = True
        End If

        If ocupado Then Return

        ParametroActual = GetParametros()

        ' The loading overlay covers the form while the save runs on a background thread.
        PeldenixCargando.SetCargando(Me, "Guardando...")
        Dim res As ApiResponse = Await Task.Run(Function() ApiNomina.GuardarParametros(ParametroActual))
        PeldenixCargando.RemoveCargando(Me)


        If res.Resultado = ApiEstado.Ok Then
            Call PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
            ' Only a successful save raises the ActualizarParametrosNomina notification.
            Observable.Notify(TiposEventosObservables.ActualizarParametrosNomina)
        Else
            Call PeldenixMensaje.Mostrar(res.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Sub

    Private Async Sub BtnVistaPreviaDesprendible_Click(sender As Object, e As RoutedEventArgs)

        ' Defaults to 1. A value that does not parse as Byte (text, empty or out of range) makes
        ' TryParse set 0, which is then mapped back to 1; for example "abc" gives 1 and "3" gives
        ' 3.
        Dim modelo As Byte = 1
        Byte.TryParse(Convert.ToString(cbxModeloDesprendible.ValordelControl), modelo)
        If modelo = 0 Then
            modelo = 1
        End If

        Dim rpt As XtraReport = Nothing
        Dim mensajeError As String = Nothing
        PeldenixCargando.SetCargando(Me, "Generando vista previa...")
        ' Exceptions are caught so the overlay is still removed and the message can be shown
        ' below.
        Try
            rpt = Await Task.Run(Function() ReportControllerNomina.GetRptDesprendiblePreview(modelo))
        Catch ex As Exception
            mensajeError = ex.Message
        End Try
        PeldenixCargando.RemoveCargando(Me)

        ' Covers both a thrown exception and a preview call that returned Nothing; in the second
        ' case the message's second line is empty.
        If rpt Is Nothing Then
            AlbeNor.PeldenixMensaje.Mostrar($"No se pudo generar la vista previa.{vbCrLf}{mensajeError}", "Vista previa", MessageBoxButton.OK, MessageBoxImage.Warning)
            Return
        End If

        AlbeNor.PeldenixRptVisualizar.PrevisualizarReporte(rpt, "Vista previa del desprendible (datos de ejemplo)", True, False)

    End Sub

#Region "Carga"

    ''' <summary>
    ''' Years and currencies are loaded first so the combos have items before the parameter values
    ''' are assigned to them, and the initial year comes from Parametros.FechaTrabajo.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        If Me.cargoForm Then Return

        Call AlbeNor.PeldenixCargando.SetCargando(Me, "Cargando Años Disponibles...")
        Await CargarAños()
        Call AlbeNor.PeldenixCargando.SetText("Cargando Monedas...", Me)
        Await CargarMonedas()
        Call AlbeNor.PeldenixCargando.SetText("Cargando Parámetros...", Me)
        Await CargarParametros(Parametros.FechaTrabajo.Year)
        Call AlbeNor.PeldenixCargando.SetText("Consultando Periodos...", Me)
        Await ConsultarPeriodos(Parametros.FechaTrabajo.Year)
        Call AlbeNor.PeldenixCargando.RemoveCargando(Me)

        Me.cbxAño.Enfocar()

        Me.cargoForm = True

    End Sub

#End Region


    ''' <summary>
    ''' Always returns True; failures only show a message. An empty list leaves the existing
    ''' ItemsSource in place.
    ''' </summary>
    Async Function CargarAños() As Task(Of Boolean)
        Dim resultado As (ApiResponse, List(Of EmpresaAñoDatabase)) = Await Task.Run(Function() ApiGeneral.GetAñosEmpresa(Parametros.EmpresaIngreso.Codigo))
        If resultado.Item1.Resultado = ApiEstado.Ok Then
            If resultado.Item2.Count > 0 Then
                Me.cbxAño.ItemsSource = resultado.Item2
            End If
        Else
            Call AlbeNor.PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error Consultando Años Disponibles", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True

    End Function

    ''' <summary>
    ''' Same pattern as CargarAños: returns True in every case, and an empty result keeps the
    ''' current currency list.
    ''' </summary>
    Async Function CargarMonedas() As Task(Of Boolean)
        Dim resultado As (ApiResponse, List(Of Divisa)) = Await Task.Run(Function() ApiGeneral.GetDivisas(0, Nothing, True))
        If resultado.Item1.Resultado = ApiEstado.Ok Then
            If resultado.Item2.Count > 0 Then
                Me.cbxTipoMoneda.ItemsSource = resultado.Item2
            End If
        Else
            Call AlbeNor.PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error Consultando Años Disponibles", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True

    End Function


    ''' <summary>
    ''' ParametroActual is replaced whenever the call succeeds.
    ''' </summary>
    Async Function CargarParametros(añoActual As Integer) As Task(Of Boolean)
        Dim resultado As (ApiResponse, NominaParametros) = Await Task.Run(Function() ApiNomina.GetParametros(añoActual))

        If resultado.Item1.Resultado = ApiEstado.Ok Then
            Me.ParametroActual = resultado.Item2
            ' Año = 0 means no saved parameters for that year; only the currency is set, to "COP",
            ' and every other control keeps whatever it showed before.
            If Me.ParametroActual.Año = 0 Then
                cbxTipoMoneda.ValordelControl = "COP"
            Else
                Me.SetParametros(Me.ParametroActual)
            End If
        Else
            Call AlbeNor.PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error Consultando Parámetros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    ''' <summary>
    ''' The period interval becomes read-only once any period exists for the year and stays editable
    ''' when none does; on an API error its current state is left as is.
    ''' </summary>
    Async Function ConsultarPeriodos(añoActual As Integer) As Task(Of Boolean)
        Dim resultado As (ApiResponse, List(Of NominaPeriodo)) = Await Task.Run(Function() ApiNomina.GetPeriodo(añoActual, 0))

        If resultado.Item1.Resultado = ApiEstado.Ok Then
            If resultado.Item2.Count > 0 Then
                Me.cbxTipoPeriocidad.SoloLectura = True
            Else
                Me.cbxTipoPeriocidad.SoloLectura = False
            End If
        Else
            Call AlbeNor.PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error Consultando Periodos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

End Class
