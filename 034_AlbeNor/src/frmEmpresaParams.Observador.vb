' Reloads this form's lookup lists when an observable raises an event. UpdateFromObservable maps
' each event type to one loader. Each loader runs its query on a background task through Task.Run,
' awaits it, and then assigns the result's Item2 to a control's list back on the awaiting context.
' The plan-of-accounts loader also keeps the whole list in listaPlanDeCuentas and builds a
' filtered list for each account control from it.
Partial Public Class frmEmpresaParams
    Inherits System.Windows.Controls.UserControl
    Implements VelraRo.IObserver

    ''' <summary>
    ''' Event types that are not listed cause no reload. The Sub returns to the notifier at its
    ''' first Await, so the reload finishes after the notification call has returned.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As VelraRo.TiposEventosObservables) Implements VelraRo.IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case VelraRo.TiposEventosObservables.ActualizarTerceros
                Await CargarTerceros()
            Case VelraRo.TiposEventosObservables.ActualizarCuentas
                Await CargarPlanDeCuentas()
            Case VelraRo.TiposEventosObservables.ActualizarDatosCatalogo
                Await CargarActividades()
            Case VelraRo.TiposEventosObservables.ActualizarPlanes
                Await CargarPlanesContablesControl()
        End Select
    End Sub


    Private Async Function CargarPlanesContablesControl() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() VelraRo.Seguridad.Seguridad.GetPlanes(0))
        Dim listaPlanes = respuesta.Item2
        ' Only a non-empty list replaces the control's data. An empty list keeps the previous data
        ' and returns False.
        If listaPlanes.Count > 0 Then
            txbPlanAsignado.ListaDatos = listaPlanes
            Return True
        End If
        Return False
    End Function
    Private Async Function CargarActividades() As Task(Of Boolean)
        Try
            Dim respuesta = Await Task.Run(Function() BelneLio.ApiGeneral.GetCatalogo("cl_actividad", Nothing, Nothing, 0))
            ' A Nothing result leaves the list unchanged and falls through to the default False.
            ' Exceptions are shown in a message box and also return False.
            If IsNothing(respuesta.Item2) Then
            Else
                txbActividadEconomica.ListaDatos = respuesta.Item2
                Return True
            End If
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message)
            Return False
        End Try
    End Function
    Private Async Function CargarPlanDeCuentas() As Task(Of Boolean)

        Dim respuesta = Await Task.Run(Function() ElreNor.ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing))
        ' No data counts as success and leaves every account list unchanged.
        If IsNothing(respuesta.Item2) Then
            Return True
        End If

        If respuesta.Item2.Count > 0 Then
            listaPlanDeCuentas = respuesta.Item2
            ' The integer 3 converts to the string "3". For example, a movement account with code
            ' "3605" goes into both the utility list and the loss list.
            txbCuentaUtilidad.ListaDatos = listaPlanDeCuentas.Where(Function(a) a.Codigo.StartsWith(3) And a.EsdeMovimiento = True).ToList
            txbCuentaPerdida.ListaDatos = listaPlanDeCuentas.Where(Function(a) a.Codigo.StartsWith(3) And a.EsdeMovimiento = True).ToList
            txbCuentaCierre.ListaDatos = listaPlanDeCuentas.Where(Function(a) a.Codigo.StartsWith(5) And a.EsdeMovimiento = True).ToList
            txbCuentaOri.ListaDatos = listaPlanDeCuentas.Where(Function(a) a.Codigo.StartsWith(3) And (a.Nivel = 2 Or a.Nivel = 3)).ToList
            txbCuentaIngresosMoneda.ListaDatos = listaPlanDeCuentas
            txbCuentaEgresosMoneda.ListaDatos = listaPlanDeCuentas
        End If

        Return True
    End Function
    Private Async Function CargarDivisas() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() BelneLio.ApiGeneral.GetDivisas(0, Nothing, Nothing))
        If IsNothing(respuesta.Item2) Then
        Else
            If respuesta.Item2.Count > 0 Then
                listaDivisas = respuesta.Item2
                gridDivisa.Datos = listaDivisas
            Else
                ' An empty result clears the grid, while Nothing leaves it as it was.
                gridDivisa.Datos = Nothing
            End If
        End If
        Return True
    End Function
End Class
