' A WPF user control for listing, creating, editing and deleting account plans. On first load it
' sets the button icons, defines the grid columns and fetches the plans with their account counts
' in the background. Selecting a row copies that plan into the three text fields and enables
' delete. Save builds a plan from the fields and sends it, while delete sends the current plan's
' code after confirmation, and on success both clear the form and reload the grid. PlanActual
' holds the plan being edited and is reset by Limpiar, which also disables delete until a row is
' chosen again.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Public Class frmCuentaPlanesCrear : Inherits UserControl

#Region "Declaraciones"
    Public Property FormPadre As UserControl
    ''' <summary>
    ''' The plan being edited. It starts empty, is replaced by the selected grid item, and is reset
    ''' by Limpiar; GetPlan reads only its CantCuentas, and delete reads its CodPlan.
    ''' </summary>
    Dim PlanActual As New VelraRo.Plan
    ''' <summary>
    ''' Makes the Loaded handler's setup and initial fetch run once, since WPF can raise Loaded
    ''' again when the control re-enters the visual tree.
    ''' </summary>
    Dim cargoForm As Boolean
#End Region

#Region "Metodos Privados"
    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnEliminar.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub
    ''' <summary>
    ''' Each column binds through Dato to the Plan property of the same name; the Comentario column
    ''' takes the remaining width.
    ''' </summary>
    Private Sub CrearGrillaPlanCuentas()
        Dim ColsGrilla As New AlbeNor.ListaColumnaGrilla
        ColsGrilla.Add(New AlbeNor.ColumnaGrilla With {.Dato = "CodPlan", .Titulo = "Codigo", .TipoDato = AlbeNor.TipoDatoGrilla.Texto, .Ancho = 40})
        ColsGrilla.Add(New AlbeNor.ColumnaGrilla With {.Dato = "NombrePlan", .Titulo = "Nombre", .TipoDato = AlbeNor.TipoDatoGrilla.Texto, .Ancho = 200})
        ColsGrilla.Add(New AlbeNor.ColumnaGrilla With {.Dato = "Comentario", .Titulo = "Comentario", .TipoDato = AlbeNor.TipoDatoGrilla.Texto, .AutoAncho = True})
        ColsGrilla.Add(New AlbeNor.ColumnaGrilla With {.Dato = "CantCuentas", .Titulo = "Cuentas", .TipoDato = AlbeNor.TipoDatoGrilla.Texto, .Ancho = 100})
        gridPlanes.Columnas = ColsGrilla
    End Sub
    ''' <summary>
    ''' Writes the field values and PlanActual's CantCuentas into a new Plan, leaving the object
    ''' PlanActual references, which after a row selection is the grid's own item, untouched.
    ''' </summary>
    Private Function GetPlan() As VelraRo.Plan

        Dim Plan As New VelraRo.Plan
        ' If the control yields Nothing, CInt returns 0, so a cleared number field is sent with
        ' code 0.
        Plan.CodPlan = CInt(txbNumeroPlan.ValordelControl)
        Plan.NombrePlan = CStr(txbNombrePlan.ValordelControl)
        Plan.Comentario = CStr(txbComentario.ValordelControl)
        Plan.CantCuentas = PlanActual.CantCuentas
        Return Plan

    End Function
    Private Sub SetPlan(PlanContable As VelraRo.Plan)

        ' Replacing PlanActual here means a following save carries this plan's CantCuentas.
        PlanActual = PlanContable
        txbNumeroPlan.ValordelControl = PlanActual.CodPlan
        txbNombrePlan.ValordelControl = PlanActual.NombrePlan
        txbComentario.ValordelControl = PlanActual.Comentario

    End Sub
    Private Sub GridPlanes_SeleccionaItem(sender As Object, e As EventArgs)

        ' A selection change that leaves no item is ignored, so the fields keep their current
        ' values.
        If Not IsNothing(gridPlanes.ItemSeleccionado) Then
            PlanActual = gridPlanes.ItemSeleccionado
            SetPlan(PlanActual)
            btnEliminar.IsEnabled = True
        End If

    End Sub
    Private Async Function CargarPlanesCuentas() As Task(Of Boolean)

        ' The API call runs on the thread pool to keep the UI responsive; Item1 carries the status
        ' and Item2 the plan list.
        Dim ResultadoApi = Await Task.Run(Function() VelraRo.Seguridad.Seguridad.GetPlanesCantCuentas())
        If ResultadoApi.Item1.Resultado = VelraRo.ApiEstado.OK Then
            gridPlanes.Datos = ResultadoApi.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(ResultadoApi.Item1.DetalleTexto())
        End If

        ' True is returned on either outcome, because callers await this only to know the reload
        ' has finished.
        Return True

    End Function
    Public Sub Limpiar()

        txbNumeroPlan.ValordelControl = Nothing
        txbNombrePlan.ValordelControl = Nothing
        txbComentario.ValordelControl = Nothing
        PlanActual = New VelraRo.Plan
        btnEliminar.IsEnabled = False

    End Sub
#End Region

#Region "Eventos Clicks"
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)

        Limpiar()

    End Sub
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)

        AlbeNor.PeldenixVentana.Cerrar(Nothing, FormPadre)

    End Sub
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)

        ' The fields are read here on the UI thread, because the lambda below runs off it and must
        ' not touch controls.
        Dim Plan = GetPlan()
        AlbeNor.PeldenixCargando.SetCargando(Me, "Guardando...")
        Dim Resultado = Await Task.Run(Function() VelraRo.Seguridad.Seguridad.GuardarPlan(Plan))
        ' The loading overlay is removed before the result is checked, so it closes on both
        ' success and failure.
        AlbeNor.PeldenixCargando.RemoveCargando(Me)
        If Resultado.Item1.Resultado = VelraRo.ApiEstado.OK Then
            Limpiar()
            Await CargarPlanesCuentas()
            AlbeNor.PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
        Else
            AlbeNor.PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto(), "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Sub
    Private Async Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)

        ' Only a plan with a positive code is sent for deletion; otherwise the click does nothing.
        If PlanActual.CodPlan > 0 Then

            If AlbeNor.PeldenixMensaje.Mostrar("Esta Seguro que desea eliminar el Plan Contable", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                AlbeNor.PeldenixCargando.SetCargando(Me, "Guardando Datos...")
                ' The code is copied to a local, so the background lambda does not read
                ' PlanActual, which Limpiar replaces.
                Dim CodPlan = PlanActual.CodPlan
                Dim Resultado = Await Task.Run(Function() VelraRo.Seguridad.Seguridad.EliminarPlan(CodPlan))
                AlbeNor.PeldenixCargando.RemoveCargando(Me)
                If Resultado.Item1.Resultado = VelraRo.ApiEstado.OK Then
                    Limpiar()
                    btnEliminar.IsEnabled = False
                    Await CargarPlanesCuentas()
                    ' Sent after the list is reloaded, so other views subscribed to
                    ' ActualizarPlanes react once the deletion is already reflected here.
                    VelraRo.Observable.Notify(VelraRo.TiposEventosObservables.ActualizarPlanes)
                Else
                    AlbeNor.PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto(), "Error")
                    ' The form is cleared on failure as well, so the user must select the plan
                    ' again before retrying.
                    Limpiar()
                    btnEliminar.IsEnabled = False
                End If

            End If

        End If

    End Sub
#End Region

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        If Not cargoForm Then
            CargarImagenesFormulario()
            CrearGrillaPlanCuentas()
            AlbeNor.PeldenixCargando.SetCargando(Me, "Cargando planes...")
            Await CargarPlanesCuentas()
            AlbeNor.PeldenixCargando.RemoveCargando(Me)
            ' Focus goes to the number field only after the plans have loaded and the overlay is
            ' gone.
            txbNumeroPlan.Enfocar()
            cargoForm = True
        End If

    End Sub

End Class
