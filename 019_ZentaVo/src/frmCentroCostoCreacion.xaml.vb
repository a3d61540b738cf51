' Runs a cost-center maintenance screen. On first load it fetches the third parties for the
' responsible lookup and the cost centers for the grid. The user then picks a center by typing its
' code or double-clicking a row, edits it, and saves or deletes it through the accounting API.
' CentroCostoActual holds the record being edited: SetCentroCosto pushes it into the controls and
' GetCentroCosto writes the controls back into it. After a successful save or delete the form is
' cleared and reloaded and an ActualizarCentrosCosto notification goes out, while incoming
' ActualizarTerceros notifications reload the responsible list.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports AlbeNor

Public Class frmCentroCostoCreacion
    Implements IObserver

    Private CentroCostoActual As New CentroCosto
    ''' <summary>
    ''' True once the typed or double-clicked code matched an existing center.
    ''' TxbCodigoCentroCosto_EntraControl uses it to blank the loaded fields, and LimpiarFormulario
    ''' resets it to False at the end of its reload.
    ''' </summary>
    Private estaEditanto As Boolean = False
    ''' <summary>
    ''' Set at the end of the first Loaded run, so that later Loaded events, which WPF can raise
    ''' again when the control is re-shown, skip the whole load sequence.
    ''' </summary>
    Private cargoForm As Boolean = False

    ''' <summary>
    ''' The permission flags start as True. Transacciones copies three of them onto the buttons and
    ''' the grid, and BtnGuardar_Click checks PuedeModificar itself.
    ''' </summary>
    <PermisoSistema(2110)>
    Private PuedeGuardar As Boolean = True

    <PermisoSistema(2112)>
    Private PuedeEliminar As Boolean = True

    <PermisoSistema(2111)>
    Private PuedeModificar As Boolean = True

    <PermisoSistema(2113)>
    Private PuedeImprimir As Boolean = True

    ''' <summary>
    ''' Applies the permission flags to the UI and is called once, at the end of the first load.
    ''' PuedeModificar is absent here because it only matters when the code typed already exists.
    ''' </summary>
    Private Sub Transacciones()
        btnGuardar.IsEnabled = PuedeGuardar
        btnEliminar.IsEnabled = PuedeEliminar
        gridCentroCosto.MostrarBotonImprimir = PuedeImprimir
    End Sub

    Private Sub CargarImagenesBotones()

        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        imgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        imgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Defines the four grid columns, where Dato names the CentroCosto property each column reads.
    ''' Nombre takes the leftover width and the others have fixed widths.
    ''' </summary>
    Private Sub CrearGrillaGrupoCentroCosto()

        Dim Lista As New ListaColumnaGrilla

        Lista.Add(New ColumnaGrilla With {
                  .Dato = "Codigo",
                  .Titulo = "Codigo",
                  .AlineacionHeader = HorizontalAlignment.Left,
                  .TipoDato = TipoDatoGrilla.Texto,
                  .Ancho = 70,
                  .Alineacion = HorizontalAlignment.Center
                  })
        Lista.Add(New ColumnaGrilla With {
                  .Dato = "Nombre",
                  .Titulo = "Nombre",
                  .AlineacionHeader = HorizontalAlignment.Left,
                  .TipoDato = TipoDatoGrilla.Texto,
                  .AutoAncho = True
                  })
        Lista.Add(New ColumnaGrilla With {
                  .Dato = "Responsable",
                  .Titulo = "Responsable",
                  .AlineacionHeader = HorizontalAlignment.Left,
                  .TipoDato = TipoDatoGrilla.Texto,
                  .Ancho = 150
                  })
        Lista.Add(New ColumnaGrilla With {
                  .Dato = "Estado",
                  .Titulo = "Estado",
                  .AlineacionHeader = HorizontalAlignment.Left,
                  .Ancho = 100,
                  .Alineacion = HorizontalAlignment.Center
                  })

        gridCentroCosto.Columnas = Lista
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    ''' <summary>
    ''' Copies the control values into CentroCostoActual and returns that same object. For a center
    ''' loaded from the list, this means the edits land on the object SetCentroCosto was given.
    ''' </summary>
    Private Function GetCentroCosto() As CentroCosto

        CentroCostoActual.Codigo = txbCodigoCentroCosto.ValordelControl
        CentroCostoActual.Nombre = txbNombreCentroCosto.ValordelControl

        ' A blank responsible box clears the Responsable on CentroCostoActual.
        If Not String.IsNullOrWhiteSpace(txbResponsable.ValordelControl) Then
            CentroCostoActual.Responsable = txbResponsable.ValordelControl
        Else
            CentroCostoActual.Responsable = Nothing
        End If


        ' The date limits are only kept when LimitaUso is checked. Unchecking it sets both dates
        ' to Nothing, so a center saved without the limit carries no leftover range.
        CentroCostoActual.Estado = cbxEstadoCentroCosto.SelectedValue
        CentroCostoActual.LimitaUso = chxLimitaUso.IsChecked
        If (CentroCostoActual.LimitaUso) Then
            CentroCostoActual.FechaIniLimite = dtpFechaInicio.ValordelControl
            CentroCostoActual.FechaFinLimite = dtpFechaFin.ValordelControl
        Else
            CentroCostoActual.FechaIniLimite = Nothing
            CentroCostoActual.FechaFinLimite = Nothing
        End If


        Return CentroCostoActual
    End Function

    Private Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)

        ' A code already in listaCentrosCostos means this save updates an existing center, which
        ' needs PuedeModificar. New codes only need PuedeGuardar, which is enforced by whether the
        ' button is enabled.
        If listaCentrosCostos.Where(Function(C) C.Codigo = txbCodigoCentroCosto.ValordelControl).Count > 0 Then

            If Not PuedeModificar Then

                PeldenixMensaje.Mostrar("Transaccion no autorizada (2111) no se puede modificar el Centro de Costo.",
                                    "Error",
                                    MessageBoxButton.OK,
                                    MessageBoxImage.Error)
                Exit Sub

            End If

        End If

        Dim centro = GetCentroCosto()

        If Not IsNothing(centro) Then


            PeldenixCargando.SetCargando(Me, "Guardando Datos...")
            ' This is a synchronous call on the UI thread, made between showing and removing the
            ' loading overlay.
            Dim resp = ApiContabilidad.GuardarCentroCosto(centro)
            PeldenixCargando.RemoveCargando(Me)
            If resp.Item1.Resultado = ApiEstado.OK Then
                ' Resets the cost-center list held by ApiContabilidad after a save, the same reset
                ' CargarCentrosCostos does before each fetch.
                ApiContabilidad.ListaCentrosCosto = New List(Of CentroCosto)


                LimpiarFormulario()

                ' This form reacts only to ActualizarTerceros, so the notification it sends here
                ' does not make it reload itself.
                Observable.Notify(TiposEventosObservables.ActualizarCentrosCosto)
            Else
                PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto(), "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pushes a center into the controls. The date pickers are only written when LimitaUso is set;
    ''' otherwise they keep whatever they showed before.
    ''' </summary>
    Private Sub SetCentroCosto(centroCosto As CentroCosto)

        CentroCostoActual = centroCosto

        txbCodigoCentroCosto.ValordelControl = CentroCostoActual.Codigo
        txbNombreCentroCosto.ValordelControl = CentroCostoActual.Nombre
        txbResponsable.ValordelControl = CentroCostoActual.Responsable

        cbxEstadoCentroCosto.SelectedValue = CentroCostoActual.Estado
        chxLimitaUso.IsChecked = CentroCostoActual.LimitaUso
        If CentroCostoActual.LimitaUso Then
            dtpFechaInicio.ValordelControl = CentroCostoActual.FechaIniLimite
            dtpFechaFin.ValordelControl = CentroCostoActual.FechaFinLimite
        End If

    End Sub

    ''' <summary>
    ''' Loads the double-clicked row for editing. When nothing is selected, ItemSeleccionado gives
    ''' Nothing and the click is ignored.
    ''' </summary>
    Private Sub GridCentroCosto_SeleccionaItemDobleClick(sender As Object, e As KeyEventArgs)
        Dim centroCosto As CentroCosto = gridCentroCosto.ItemSeleccionado

        If Not IsNothing(centroCosto) Then
            CentroCostoActual = centroCosto
            SetCentroCosto(CentroCostoActual)
            estaEditanto = True
        End If
    End Sub

    ''' <summary>
    ''' Looks up the typed code when the code box loses focus. A match loads that center and sets
    ''' edit mode; no match leaves the other fields as typed, so a new center can be entered under
    ''' that code. A blank code changes nothing, and any exception is shown as a message.
    ''' </summary>
    Private Sub TxbCodigoCentroCosto_SaleControl(sender As Object, e As EventArgs)
        Try

            Dim codigo = txbCodigoCentroCosto.ValordelControl

            If Not String.IsNullOrWhiteSpace(codigo) Then
                ' The list is Nothing only if the API's OK response carried no list; that case is
                ' treated as no match.
                If listaCentrosCostos Is Nothing Then
                    estaEditanto = False
                    Exit Sub
                End If

                ' If several centers share a code, the first one in list order is loaded.
                Dim centroCosto = listaCentrosCostos.Where(Function(a) a.Codigo = codigo).ToList

                If centroCosto.Count > 0 Then
                    CentroCostoActual = centroCosto.Item(0)
                    SetCentroCosto(CentroCostoActual)
                    estaEditanto = True
                Else
                    estaEditanto = False

                End If
            End If

        Catch ex As Exception
            PeldenixMensaje.Mostrar("Error en centro de costos. " + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Re-entering the code box after a center was loaded starts a fresh record and blanks the
    ''' loaded fields, so the next code typed doesn't inherit the previous center's data. The code
    ''' text and the date pickers are left unchanged.
    ''' </summary>
    Private Sub TxbCodigoCentroCosto_EntraControl(sender As Object, e As EventArgs)
        If estaEditanto Then
            CentroCostoActual = New CentroCosto
            txbNombreCentroCosto.ValordelControl = ""
            txbResponsable.ValordelControl = ""
            cbxEstadoCentroCosto.ValordelControl = ""
            chxLimitaUso.IsChecked = False
        End If
    End Sub

    Private Sub CbxEstadoCentroCosto_PresionaKey(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then btnGuardar.Focus()
    End Sub

    ''' <summary>
    ''' Shows or hides the date panel and switches the checkbox caption to match its current checked
    ''' state.
    ''' </summary>
    Private Sub ChxLimitaUso_Checked(sender As Object, e As RoutedEventArgs)
        If chxLimitaUso.IsChecked Then
            pnlFechas.Visibility = Windows.Visibility.Visible
            chxLimitaUso.Content = "El Centro de Costo solo se podra usar en este rango de fechas"
        Else
            pnlFechas.Visibility = Windows.Visibility.Collapsed
            chxLimitaUso.Content = "El Centro de Costo se puede usar en cualquier fecha"
        End If
    End Sub

    ''' <summary>
    ''' Keeps the end date no earlier than the start date. For example, start day 10 and end day 5
    ''' makes the end day 10; equal dates are left alone.
    ''' </summary>
    Private Sub DtpFechaInicio_SaleControl(sender As Object, e As EventArgs)
        Dim feini = dtpFechaInicio.ValordelControl
        Dim fefin = dtpFechaFin.ValordelControl

        If fefin >= feini Then

        Else
            dtpFechaFin.ValordelControl = dtpFechaInicio.ValordelControl
        End If
    End Sub

    ''' <summary>
    ''' Applies the same rule when leaving the end picker, so an end date earlier than the start
    ''' snaps back to the start.
    ''' </summary>
    Private Sub DtpFechaFin_SaleControl(sender As Object, e As EventArgs)
        Dim feini = dtpFechaInicio.ValordelControl
        Dim fefin = dtpFechaFin.ValordelControl

        If fefin >= feini Then

        Else
            dtpFechaFin.ValordelControl = dtpFechaInicio.ValordelControl
        End If
    End Sub

    ''' <summary>
    ''' Acts only when CentroCostoActual has a code above 0, then asks for confirmation. The form is
    ''' cleared on both success and failure, but only success notifies observers.
    ''' </summary>
    Private Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)
        If CentroCostoActual.Codigo > 0 Then
            If PeldenixMensaje.Mostrar("¿Está Seguro que desea eliminar el Centro de costo?", "Confirmación", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Guardando Datos...")
                Dim respuesta = ApiContabilidad.EliminarCentroCosto(CentroCostoActual)
                PeldenixCargando.RemoveCargando(Me)
                If respuesta.Item1.Resultado = ApiEstado.OK Then

                    LimpiarFormulario()
                    Observable.Notify(TiposEventosObservables.ActualizarCentrosCosto)

                Else
                    PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    LimpiarFormulario()
                End If
            End If
        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Holds the cost centers as last fetched. They feed the code lookup, the update check in
    ''' BtnGuardar_Click and the grid.
    ''' </summary>
    Private listaCentrosCostos As New List(Of CentroCosto)
    Private Async Function CargarCentrosCostos() As Task(Of Boolean)
        ApiContabilidad.ListaCentrosCosto = New List(Of CentroCosto)
        ' Runs the blocking API call on a worker thread. After the Await, execution resumes on the
        ' UI thread, so setting gridCentroCosto.Datos is allowed.
        Dim resp = Await Task.Run(Function() ApiContabilidad.GetCentroCosto(0, Nothing))

        If resp.Item1.Resultado = ApiEstado.OK Then
            listaCentrosCostos = resp.Item2

            gridCentroCosto.Datos = listaCentrosCostos
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        ' Returns True even after an error; callers await it only to keep the load steps in order.
        Return True
    End Function

    Private Async Function CargarResponsables() As Task(Of Boolean)
        ' On failure an error is shown and the lookup list keeps its previous contents.
        Dim resp = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing))

        If resp.Item1.Resultado = ApiEstado.OK Then
            txbResponsable.ListaDatos = resp.Item2
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Resets the controls and CentroCostoActual, then reloads the grid under an overlay. As an
    ''' Async Sub it returns to its caller at the first Await, so code after a call to it runs
    ''' before the reload finishes.
    ''' </summary>
    Private Async Sub LimpiarFormulario()
        txbCodigoCentroCosto.ValordelControl = 0
        txbNombreCentroCosto.ValordelControl = ""
        txbResponsable.ValordelControl = 0
        ' "V" is the estado preselected for a blank form, the same value set on first load.
        cbxEstadoCentroCosto.ValordelControl = "V"
        chxLimitaUso.IsChecked = False
        dtpFechaInicio.ValordelControl = Nothing
        dtpFechaFin.ValordelControl = Nothing
        CentroCostoActual = New CentroCosto

        PeldenixCargando.SetCargando(Me, Nothing)

        PeldenixCargando.SetText("Cargando Centros de Costos", Me)
        Await CargarCentrosCostos()

        PeldenixCargando.RemoveCargando(Me)

        estaEditanto = False

    End Sub

    ''' <summary>
    ''' Loads icons and columns, then responsibles and cost centers one after another under one
    ''' overlay, then subscribes, sets defaults, focus and permissions. Observable.Attach comes
    ''' after the loads, so notifications sent during them are not received.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Exit Sub

        CargarImagenesBotones()
        CrearGrillaGrupoCentroCosto()


        PeldenixCargando.SetCargando(Me, Nothing)

        PeldenixCargando.SetText("Cargando Responsables", Me)
        Await CargarResponsables()

        PeldenixCargando.SetText("Cargando Centros de Costos", Me)
        Await CargarCentrosCostos

        PeldenixCargando.RemoveCargando(Me)

        Observable.Attach(Me)
        cbxEstadoCentroCosto.ValordelControl = "V"

        txbCodigoCentroCosto.Enfocar()
        ' After the end date, focus moves straight to the Guardar button.
        dtpFechaFin.ControlDestinoFoco = btnGuardar

        Transacciones()

        cargoForm = True
    End Sub

    ''' <summary>
    ''' Observer callback: only third-party changes are handled, by reloading the responsible
    ''' lookup. ActualizarCentrosCosto, which this form sends itself, falls through the Select.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarResponsables()
        End Select
    End Sub
End Class
