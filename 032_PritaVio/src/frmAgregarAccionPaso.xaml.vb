Imports SolvoTra
Imports AlbeNor

''' <summary>
''' Popup of frmAgregarPaso that sets the step each action leads to. Assignments are written into
''' AccionesGuardadas, the caller's own list; the destination "1" stands for the next step by order,
''' which frmAgregarPaso resolves when it builds the step's actions.
''' </summary>
Public Class frmAgregarAccionPaso
    Public Acciones As New List(Of Acciones)
    Public AccionesGuardadas As New List(Of AccionPorPaso)
    Public PasosSegunFlujo As New List(Of PasoFlujoDto)
    Public esEdicion As Boolean
    Public PasoActual As New PasoFlujoDto

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        Dim destinos As New List(Of PasoFlujoDto) From {New PasoFlujoDto With {.Id = "1", .NombrePaso = "Al paso siguiente"}}
        ' A step being edited is not offered as its own destination.
        destinos.AddRange(PasosSegunFlujo.Where(Function(p) Not esEdicion OrElse p.Id <> PasoActual.Id))
        cbxPasoHacia.ItemsSource = destinos
        cbxAccion.ItemsSource = Acciones
        cbxAccion.Enfocar()
    End Sub

    Private Sub cbxAccion_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Dim accion As Acciones = cbxAccion.SelectedItem
        If accion Is Nothing Then Return
        Dim guardada = AccionesGuardadas.FirstOrDefault(Function(a) String.Equals(a.IdAccion, accion.Id, StringComparison.OrdinalIgnoreCase))
        cbxPasoHacia.ValordelControl = guardada?.IdPasoFlujo
    End Sub

    Private Sub btnAsignar_Click(sender As Object, e As RoutedEventArgs)
        Dim accion As Acciones = cbxAccion.SelectedItem
        If accion Is Nothing OrElse cbxPasoHacia.SelectedItem Is Nothing Then
            cbxPasoHacia.TieneErrorControl = True
            Return
        End If
        Dim destino As PasoFlujoDto = cbxPasoHacia.SelectedItem
        AccionesGuardadas.RemoveAll(Function(a) String.Equals(a.IdAccion, accion.Id, StringComparison.OrdinalIgnoreCase))
        AccionesGuardadas.Add(New AccionPorPaso With {.IdAccion = accion.Id, .IdPasoFlujo = destino.Id})
        PeldenixNotificacion.Mostrar($"{accion.Nombre} lleva a: {destino.NombrePaso}", "Paso por Acción")
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(AccionesGuardadas, Me)
    End Sub
End Class
