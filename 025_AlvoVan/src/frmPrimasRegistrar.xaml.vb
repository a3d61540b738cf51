' Registers the bonus (prima) for the current employee's active liquidation. On load it fetches
' any stored record and shows it in three input controls, and the user can then save or delete it.
' Each API call runs inside Task.Run, with a loading overlay placed around it. After a successful
' save or delete the form reloads through CargarPrima, so the controls and the delete button
' follow the server state. PrimaActual is the shared record: CargarPrima replaces it, GetPrima
' writes into it, and the save and delete paths send it.
Imports System.Windows
Imports System.Windows.Media
Imports VelraRo
Imports BelneLio
Imports RalteDex
Imports AlbeNor
Public Class frmPrimasRegistrar

    Public Property EmpleadoActual As NominaEmpleado
    Public Property PrimaActual As NominaPrima
    Public Property PeriodoActual As NominaPeriodo

    ''' <summary>
    ''' Copies the record into the three input controls and is called only after a successful load
    ''' returned a record.
    ''' </summary>
    Private Sub SetPrima(prima As NominaPrima)
        Me.txbCantidadDias.ValordelControl = prima.Cantidad
        Me.txbValorPago.ValordelControl = prima.ValorPago
        Me.txbValorPagoNoSalarial.ValordelControl = prima.ValorPagoNoSalarial

    End Sub

    ''' <summary>
    ''' Parses the control values straight into PrimaActual and returns that same object. Text that
    ''' fails to parse leaves 0 in the field, because TryParse sets its result to the default on
    ''' failure.
    ''' </summary>
    Private Function GetPrima() As NominaPrima

        Integer.TryParse(Me.txbCantidadDias.ValordelControl, Me.PrimaActual.Cantidad)
        Decimal.TryParse(Me.txbValorPago.ValordelControl, Me.PrimaActual.ValorPago)
        Decimal.TryParse(Me.txbValorPagoNoSalarial.ValordelControl, Me.PrimaActual.ValorPagoNoSalarial)
        Me.PrimaActual.Liquidacion = Me.EmpleadoActual.LiquidacionActual.Id


        Return Me.PrimaActual

    End Function

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs) Handles btnSalir.Click
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Resets the inputs to 0, clears the day-count error mark and starts a fresh record.
    ''' </summary>
    Public Sub limpiarFormulario()
        Me.txbCantidadDias.ValordelControl = 0
        Me.txbCantidadDias.TieneErrorControl = False
        Me.txbValorPago.ValordelControl = 0
        Me.txbValorPagoNoSalarial.ValordelControl = 0
        Me.PrimaActual = New NominaPrima
    End Sub


    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        ' Binds the XAML to this control's own properties.
        Me.DataContext = Me
        PeldenixCargando.SetCargando(Me, "Cargando Prima...")

        Await CargarPrima()

        PeldenixCargando.RemoveCargando(Me)

    End Sub


    ''' <summary>
    ''' Returns True in every branch. Item1 of the result carries the status and Item2 the record,
    ''' which may be Nothing.
    ''' </summary>
    Public Async Function CargarPrima() As Task(Of Boolean)


        Dim complejo = Await Task.Run(Function()
                                          Return ApiNomina.GetPrimaPorLiquidacion(Me.EmpleadoActual.LiquidacionActual.Id)
                                      End Function)


        If complejo.Item1.Resultado = ApiEstado.Ok Then

            If Not IsNothing(complejo.Item2) Then

                Me.PrimaActual = complejo.Item2
                Me.SetPrima(Me.PrimaActual)
                ' Delete is offered only for a record with a positive Id.
                If Me.PrimaActual.Id > 0 Then
                    Me.btnEliminar.Visibility = Visibility.Visible
                Else
                    Me.btnEliminar.Visibility = Visibility.Collapsed
                End If
            Else
                Me.PrimaActual = New NominaPrima
                If Me.PrimaActual.Id > 0 Then
                    Me.btnEliminar.Visibility = Visibility.Visible
                Else
                    Me.btnEliminar.Visibility = Visibility.Collapsed
                End If

            End If


        Else
            ' On a failed query PrimaActual keeps its previous value.
            PeldenixMensaje.Mostrar(complejo.Item1.DetalleTexto, "Error Consultando Vacaciones", MessageBoxButton.OK, MessageBoxImage.Error)
        End If


        Return True

    End Function


    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs) Handles btnGuardar.Click
        Await Guardar()
    End Sub


    Private Async Function Guardar() As Task(Of Boolean)
        ' Without a loaded bonus (the query failed) nothing is saved.
        If IsNothing(Me.PrimaActual) Then Return True

        ' Despite its name, validado becoming True means a check failed and the save is abandoned.
        Dim validado = False
        Me.txbValorPago.TieneErrorControl = False

        If IsNothing(Me.txbCantidadDias.ValordelControl) Then
            validado = True
            Me.txbCantidadDias.TieneErrorControl = True
        End If

        ' For example, a payment of 0 marks this field in error and stops the save.
        If Me.txbValorPago.ValordelControl <= 0 Then
            validado = True
            Me.txbValorPago.TieneErrorControl = True
        End If

        If validado Then Return True

        Me.PrimaActual = Me.GetPrima()

        PeldenixCargando.SetCargando(Me, "Guardando...")

        Dim response = Await Task.Run(Function()
                                          Return ApiNomina.GuardarPrima(Me.PrimaActual)
                                      End Function)

        PeldenixCargando.RemoveCargando(Me)

        If response.Resultado = ApiEstado.Ok Then

            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
            ' Reloads so the controls and the delete button reflect the stored record.
            Await Me.CargarPrima()
        Else
            PeldenixMensaje.Mostrar(response.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)

        End If

        Return True

    End Function

    Private Async Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs) Handles btnEliminar.Click

        ' With no record or a non-positive Id, nothing is sent to the server, but the form is
        ' still cleared and reloaded below.
        If Not IsNothing(Me.PrimaActual) AndAlso Me.PrimaActual.Id > 0 Then
            PeldenixCargando.SetCargando(Me, "Eliminando...")
            Dim complejo = Await Task.Run(Function()
                                              Return ApiNomina.EliminarPrima(Me.PrimaActual)
                                          End Function)
            PeldenixCargando.RemoveCargando(Me)
            If complejo.Item1.Resultado = ApiEstado.Ok Then
                PeldenixNotificacion.Mostrar("Prima Eliminada Correctamente", "Notificacion de PELDENIX", 3, Nothing, Brushes.Green)
            Else
                PeldenixMensaje.Mostrar(complejo.Item2, "Error al eliminar", MessageBoxButton.OK, MessageBoxImage.Error)
                ' On failure the form keeps its values and no reload happens.
                Return
            End If
        Else
            PeldenixNotificacion.Mostrar("No habia prima registrada. Formulario en cero.", "Notificacion de PELDENIX", 3, Nothing, Brushes.Gray)
        End If
        ' Clears before reloading so that the inputs show zero if the reload finds no record.
        Me.limpiarFormulario()
        Await Me.CargarPrima()
    End Sub

End Class
