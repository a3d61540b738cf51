' Edits a single bonus record, holding the S and NS values, that is tied to the current employee's
' active settlement. On first load it fetches any stored record through ApiNomina on a background
' task and fills the two value controls. If none exists, it starts a blank record and hides
' delete. Save copies the controls into BonificacionActual, sends it and reloads. Delete removes
' the stored record by Id, clears the form and reloads. EmpleadoActual and its LiquidacionActual
' must be set before the control loads.
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports ElreNor
Imports RalteDex
Imports AlbeNor

Public Class frmNominaBonificacion

    Public Property EmpleadoActual As NominaEmpleado
    Public Property BonificacionActual As NominaBonificacion
    Public Property PeriodoActual As NominaPeriodo


    Private Sub SetBonificacion(bonificacion As NominaBonificacion)
        txbValorBonificacionS.ValordelControl = bonificacion.BonificacionS
        txbValorBonificacionNS.ValordelControl = bonificacion.BonificacionNS
        btnEliminar.Visibility = Visibility.Visible
    End Sub

    Private Function GetBonificacion() As NominaBonificacion
        Dim bonificacionS As String = txbValorBonificacionS.ValordelControl
        ' The property is passed ByRef, so VB writes the parsed value back into it. Unparsable
        ' text leaves 0 in it, so "abc" is saved as zero.
        Decimal.TryParse(bonificacionS, BonificacionActual.BonificacionS)
        Dim bonificacionNS As String = txbValorBonificacionNS.ValordelControl
        Decimal.TryParse(bonificacionNS, BonificacionActual.BonificacionNS)
        ' Binds the record to the active settlement and employee on every save, overwriting
        ' whatever values were loaded.
        BonificacionActual.Liquidacion = EmpleadoActual.LiquidacionActual.Id
        BonificacionActual.Empleado = EmpleadoActual.Identificacion
        Return BonificacionActual
    End Function

    Public Sub limpiarFormulario()
        txbValorBonificacionS.ValordelControl = 0
        txbValorBonificacionNS.ValordelControl = 0
        btnEliminar.Visibility = Visibility.Hidden
        ' Replaces the record so that a later save starts from a new instance rather than the
        ' deleted one.
        BonificacionActual = New NominaBonificacion
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Guardar()
    End Sub

    ''' <summary>
    ''' Loaded can fire more than once for a WPF control, and this flag makes the initial fetch run
    ''' only once.
    ''' </summary>
    Dim cargoForm As Boolean

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then
            Return
        End If
        cargoForm = True
        PeldenixCargando.SetCargando(Me, "Cargando Prima...")
        Await CargarBonificacion()
        PeldenixCargando.RemoveCargando(Me)
    End Sub

    Public Async Function CargarBonificacion() As Task(Of Boolean)
        ' Item1 carries the call status, and Item2 carries the stored record, or Nothing when the
        ' settlement has none.
        Dim result = Await Task.Run(Function() ApiNomina.GetBonificacionPorLiquidacion(EmpleadoActual.LiquidacionActual.Id))
        If result.Item1.Resultado = ApiEstado.OK Then
            If Not IsNothing(result.Item2) Then
                BonificacionActual = result.Item2
                SetBonificacion(BonificacionActual)
            Else
                BonificacionActual = New NominaBonificacion
                btnEliminar.Visibility = Visibility.Hidden
            End If
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto(), "Error Consultando Bonificaciones", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        ' Returns True whatever the outcome, so the value says nothing about success.
        Return True
    End Function

    Private Async Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)
        ' Only a record with a positive Id is sent for deletion; otherwise the form is just reset.
        If Not IsNothing(BonificacionActual) AndAlso BonificacionActual.Id > 0 Then
            PeldenixCargando.SetCargando(Me, "Eliminando...")
            Dim result = Await Task.Run(Function() ApiNomina.EliminarNominaBonificacion(BonificacionActual.Id))
            PeldenixCargando.RemoveCargando(Me)
            If result.Item1.Resultado <> ApiEstado.OK Then
                ' Returns before clearing, so the form keeps its values after a failed delete.
                PeldenixMensaje.Mostrar(result.Item2, "Error al eliminar", MessageBoxButton.OK, MessageBoxImage.Hand)
                Return
            End If
            PeldenixNotificacion.Mostrar("Bonificacion Eliminada Correctamente", "Notificacion de PELDENIX", 3, Nothing, Media.Brushes.Green,, Nothing, False)
        Else
            PeldenixNotificacion.Mostrar("No habia bonificacion registrada. Formulario en cero.", "Notificacion de PELDENIX", 3, Nothing, Media.Brushes.Gray,, Nothing, False)
        End If
        ' Both branches reset and then reload, so the form reflects what is stored.
        limpiarFormulario()
        Await CargarBonificacion()
    End Sub

    Private Async Sub Guardar()
        ' Stays Nothing only if the first load failed, which blocks saving.
        If IsNothing(BonificacionActual) Then
            Return
        End If
        BonificacionActual = GetBonificacion()

        PeldenixCargando.SetCargando(Me, "Guardando...")
        Dim result = Await Task.Run(Function() ApiNomina.GuardarBonificacion(BonificacionActual))
        PeldenixCargando.RemoveCargando(Me)

        If result.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
            ' Reloads so that the form shows the stored record and shows the delete button again.
            Await CargarBonificacion()
        Else
            PeldenixMensaje.Mostrar(result.DetalleTexto(), "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

End Class
