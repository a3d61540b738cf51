' Edits the single cesantía record tied to the current employee's liquidation. On first load it
' fetches that record and the year's payroll parameters off the UI thread, then either fills the
' fields or resets them to defaults. Saving validates the three numeric fields, copies the form
' into CesantiaActual and sends it. On success it recalculates the liquidation, then reloads and
' redisplays the record; deleting ends with the same reload. EmpleadoActual must be set before the
' control loads, because loading, saving and recalculating all read its LiquidacionActual.
Imports RalteDex
Imports AlbeNor
Imports System.Windows
Imports System.Windows.Media

Public Class frmCesantiasRegistro


    'Variables


    Public Property EmpleadoActual As NominaEmpleado
    ''' <summary>
    ''' Record being edited. Loads and LimpiarFormulario replace it, and GetCesantia fills it in
    ''' place.
    ''' </summary>
    Public Property CesantiaActual As New NominaCesantias
    ''' <summary>
    ''' Set after the first Loaded run, so later Loaded events do not fetch the data again.
    ''' </summary>
    Dim cargoForm As Boolean
    ''' <summary>
    ''' Holds default values until CargarParametros replaces them. LimpiarFormulario reads its
    ''' interest percentage.
    ''' </summary>
    Dim parametrosNomina As New NominaParametros

    Private Sub MostrarCesantia()
        ' An Id above zero marks a stored record. Nothing or Id 0 resets the form instead.
        If Not IsNothing(CesantiaActual) AndAlso CesantiaActual.Id > 0 Then
            SetCesantia(CesantiaActual)
        Else
            LimpiarFormulario()
        End If
    End Sub

    'Procedimiento para mostrar la cesantia del empleado
    Private Sub SetCesantia(cesantia As NominaCesantias)
        txbValorPago.ValordelControl = cesantia.ValorPago
        txbPorcentaje.ValordelControl = cesantia.Porcentaje
        txbValorIntereses.ValordelControl = cesantia.ValorPagoIntereses
        chbSumarCesantias.IsChecked = cesantia.SumarCesantiasValorTotal
        chbSumarInteresCesantias.IsChecked = cesantia.SumarInteresCesantiasValorTotal
        chbConsignadaAlFondo.IsChecked = cesantia.ConsignadaAlFondo
    End Sub


    Private Function GetCesantia() As NominaCesantias
        ' The link to the current liquidation is set on every save, so a new record gets attached
        ' to it.
        CesantiaActual.Liquidacion = EmpleadoActual.LiquidacionActual.Id
        ' Guardar rejects fields whose value is Nothing before this runs.
        CesantiaActual.ValorPago = CDec(txbValorPago.ValordelControl)
        CesantiaActual.Porcentaje = CDec(txbPorcentaje.ValordelControl)
        CesantiaActual.ValorPagoIntereses = CDec(txbValorIntereses.ValordelControl)
        CesantiaActual.SumarCesantiasValorTotal = chbSumarCesantias.IsChecked
        CesantiaActual.SumarInteresCesantiasValorTotal = chbSumarInteresCesantias.IsChecked
        CesantiaActual.ConsignadaAlFondo = chbConsignadaAlFondo.IsChecked
        Return CesantiaActual
    End Function


    Private Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Guardar()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Public Sub LimpiarFormulario()
        ' Because it uses the loaded parameters, this must run after CargarParametros to show that
        ' year's percentage. It also discards any CesantiaActual with Id 0.
        txbPorcentaje.ValordelControl = parametrosNomina.PorcentajeInteresCesantias
        txbValorPago.ValordelControl = 0
        txbValorIntereses.ValordelControl = 0
        chbSumarCesantias.IsChecked = False
        chbSumarInteresCesantias.IsChecked = False
        chbConsignadaAlFondo.IsChecked = False
        CesantiaActual = New NominaCesantias
    End Sub

    ''' <summary>
    ''' The record and the parameters are loaded before MostrarCesantia runs, so a reset form
    ''' already has the year's percentage.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm = False Then
            PeldenixCargando.SetCargando(Me, "Cargando Cesantías...")
            Await CargarCesantias()
            Await CargarParametros()
            PeldenixCargando.RemoveCargando(Me)
            MostrarCesantia()
            cargoForm = True
        End If
    End Sub

    Public Async Function CargarParametros() As Task(Of Boolean)
        ' Parameters are requested for the year of Parametros.FechaTrabajo. The call returns a
        ' pair: a status and the data.
        Dim rpta = Await Task.Run(Function() ApiNomina.GetParametros(Parametros.FechaTrabajo.Year))
        If rpta.Item1.Resultado = VelraRo.ApiEstado.OK Then
            ' A Nothing result keeps the current parameters.
            If Not IsNothing(rpta.Item2) Then Me.parametrosNomina = rpta.Item2
        Else
            PeldenixMensaje.Mostrar(rpta.Item1.DetalleTexto, "Error Consultando Parámetros", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Error)
        End If
        ' The result is True even after an error, so callers cannot detect a failure from it.
        Return True
    End Function

    Public Async Function CargarCesantias() As Task(Of Boolean)
        Dim rpta = Await Task.Run(Function() ApiNomina.GetCesantia(EmpleadoActual.LiquidacionActual.Id))
        If rpta.Item1.Resultado = VelraRo.ApiEstado.OK Then
            ' Only the first record in the returned list is used.
            If rpta.Item2.Count > 0 Then
                CesantiaActual = rpta.Item2.Item(0)
                If Not IsNothing(CesantiaActual) Then
                    ' The delete button is shown only for a stored record.
                    If CesantiaActual.Id > 0 Then btnEliminar.Visibility = Visibility.Visible Else btnEliminar.Visibility = Visibility.Collapsed
                End If
            Else
                CesantiaActual = New NominaCesantias
                btnEliminar.Visibility = Visibility.Collapsed
            End If
        Else
            ' On error, CesantiaActual and the delete button are left as they were.
            PeldenixMensaje.Mostrar(rpta.Item1.DetalleTexto, "Error Consultando Cesantias", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Sub Guardar()
        Dim error_inputs As Boolean = False
        ' All three fields are checked before leaving, so every empty one gets marked.
        If IsNothing(txbValorPago.ValordelControl) Then error_inputs = True : txbValorPago.TieneErrorControl = True
        If IsNothing(txbPorcentaje.ValordelControl) Then error_inputs = True : txbPorcentaje.TieneErrorControl = True
        If IsNothing(txbValorIntereses.ValordelControl) Then error_inputs = True : txbValorIntereses.TieneErrorControl = True

        If error_inputs = True Then Exit Sub

        CesantiaActual = GetCesantia()

        PeldenixCargando.SetCargando(Me, "Guardando...")

        ' Unlike the load calls, this returns a single response rather than a pair.
        Dim rpta = Await Task.Run(Function() ApiNomina.GuardarCesantia(CesantiaActual))

        Dim resultado = rpta
        PeldenixCargando.RemoveCargando(Me)

        If resultado.Resultado = VelraRo.ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
            ' Recalculation reloads and redisplays the record, so the form then shows the values
            ' stored on the server.
            Await CalcularNomina()
        Else
            PeldenixMensaje.Mostrar(resultado.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    Public Async Function CalcularNomina() As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Calculando Liquidacion Empleado...")
        Dim rptaCalcularNomina = Await Task.Run(Function() ApiNomina.CalcularNomina(EmpleadoActual.LiquidacionActual))
        Dim resultado As VelraRo.ApiResponse = rptaCalcularNomina
        PeldenixCargando.RemoveCargando(Me)
        ' A failed calculation is only reported; the record is still reloaded below.
        If resultado.Resultado <> VelraRo.ApiEstado.OK Then PeldenixMensaje.Mostrar(resultado.DetalleTexto, "Error Calculando la Liquidacion", MessageBoxButton.OK, MessageBoxImage.Error)

        Await CargarCesantias()
        MostrarCesantia()
        Return True
    End Function

    Private Async Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)
        ' If there is no stored record, nothing is sent, but the form is still reloaded below.
        If Not IsNothing(CesantiaActual) AndAlso CesantiaActual.Id > 0 Then
            PeldenixCargando.SetCargando(Me, "Eliminando...")
            Dim rpta = Await Task.Run(Function() ApiNomina.EliminarNominaCesantia(CesantiaActual))

            Dim resultado = rpta
            PeldenixCargando.RemoveCargando(Me)

            If resultado.Item1.Resultado = VelraRo.ApiEstado.OK Then
                PeldenixNotificacion.Mostrar("Cesantia Eliminada Correctamente", "Notificacion de PELDENIX", 3, Nothing, Brushes.Green, TipoNotificacion.NoAplica, Nothing, False)
            Else
                ' Item2 carries the error text here. The early exit skips the reload, so the form
                ' stays as it was.
                PeldenixMensaje.Mostrar(resultado.Item2, "Error al eliminar", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            End If
        Else
            PeldenixNotificacion.Mostrar("No habia cesantia registrada. Formulario en cero.", "Notificacion de PELDENIX", 3, Nothing, Brushes.Gray, TipoNotificacion.NoAplica, Nothing, False)
        End If

        ' If the server now returns no record, MostrarCesantia resets the form to its defaults.
        Await CargarCesantias()
        MostrarCesantia()
    End Sub
End Class
