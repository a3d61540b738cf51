' Keeps the assignments of a voucher to a process and an office under the fixed code "CO", shown
' in a grid and edited in a small form. On load it fetches the offices, all vouchers and the
' existing assignments, then registers as an observer so that later office or voucher
' notifications refresh those lists. Leaving the office box filters the voucher picker to that
' office, and selecting a grid row fills the form and enables delete. Save builds a fresh
' definition from the form, while delete uses the definition taken from the selected row.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports BelneLio
Imports ElreNor
Imports AlbeNor

Partial Public Class frmComprobanteDefinicionModulos : Inherits UserControl : Implements IObserver

    ''' <summary>
    ''' Reused between steps: a grid selection stores the grid's own row here, and Limpiar replaces
    ''' it with a new instance. GetDefinicionComprobante builds a separate instance from the form
    ''' values.
    ''' </summary>
    Private DefinicionComprobanteActual As New ComprobanteProceso
    ''' <summary>
    ''' Guards the Loaded handler so that setup and data loading run only once, since WPF can raise
    ''' Loaded again when the control re-enters the visual tree.
    ''' </summary>
    Dim cargoForm As Boolean
    ''' <summary>
    ''' Last assignment list fetched; it is replaced and rebound to the grid on each successful
    ''' reload.
    ''' </summary>
    Private listaComprobanteProceso As List(Of ComprobanteProceso)
    ''' <summary>
    ''' Holds every voucher, fetched in a single call, so each office filter works in memory; it
    ''' starts empty, so filtering before the load finishes yields no vouchers.
    ''' </summary>
    Private ListaComprobantes As New List(Of Comprobante)

#Region "Funciones-Metodos"

    Private Sub CargarImagenesFormulario()

        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub

    Private Sub CrearGrillaComprobantes()

        Dim columnas = New ListaColumnaGrilla()
        columnas.Add(New ColumnaGrilla With {.Dato = "Proceso", .Titulo = "Proceso", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Oficina", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "TipoComprobante", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "IdComprobante", .Titulo = "# Comprobante", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "DetalleComprobante", .Titulo = "Detalle", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        gridComprobantesAsignados.Columnas = columnas

    End Sub

    ''' <summary>
    ''' Runs the request on the thread pool and keeps the previous list on failure; it returns True
    ''' on both branches, so the outcome shows only through the message box.
    ''' </summary>
    Public Async Function CargarComprobantes() As Task(Of Boolean)

        Dim respuesta = Await Task.Run(Function() ApiContabilidad.GetComprobante(Nothing, 0, 0, True, 0, False, False))

        If respuesta.Item1.Resultado = ApiEstado.OK Then
            ListaComprobantes = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error consultando comprobantes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Converts the office text with CInt and keeps the vouchers of that office, e.g. "12" keeps
    ''' those whose Oficina is 12. A blank office only disables the picker and leaves its previous
    ''' list in place.
    ''' </summary>
    Private Sub CargarComprobantesOficina()
        If Not String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            Dim idOficina As Integer = CInt(txbOficina.ValordelControl)
            txbComprobante.ListaDatos = ListaComprobantes.Where(Function(c) c.Oficina = idOficina).ToList
            txbComprobante.IsEnabled = True
        Else
            txbComprobante.IsEnabled = False
        End If
    End Sub

    Private Sub TxbOficina_SaleControl(sender As Object, e As EventArgs)
        CargarComprobantesOficina()
    End Sub

    ''' <summary>
    ''' Moves focus to the save button once a voucher has been chosen.
    ''' </summary>
    Private Sub TxbComprobante_SaleControl(sender As Object, e As EventArgs)
        Helpers.EnfocarControlAsync(btnGuardar)
    End Sub

    ''' <summary>
    ''' The office is set and the voucher list is filtered before the voucher value is assigned, so
    ''' that value is applied against that office's vouchers rather than the list of the previous
    ''' office.
    ''' </summary>
    Private Sub SetDefinicionComprobante(DefinicionComprobante As ComprobanteProceso)
        cbxActividad.ValordelControl = DefinicionComprobante.Proceso
        txbOficina.ValordelControl = DefinicionComprobante.Oficina

        CargarComprobantesOficina()

        ' The voucher value is written as type, hyphen and id, e.g. type "X" with id 15 gives
        ' "X-15".
        txbComprobante.ValordelControl = DefinicionComprobante.TipoComprobante & "-" & DefinicionComprobante.IdComprobante

    End Sub

    ''' <summary>
    ''' A null selection leaves the form, the current definition and the delete button as they were;
    ''' delete is enabled only when a row is actually selected.
    ''' </summary>
    Private Sub GridComprobantesAsignados_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridComprobantesAsignados.ItemSeleccionado) Then

            DefinicionComprobanteActual = gridComprobantesAsignados.ItemSeleccionado

            SetDefinicionComprobante(DefinicionComprobanteActual)

            btnEliminar.IsEnabled = True

        End If
    End Sub

    ''' <summary>
    ''' Restores the same defaults that Loaded sets, with activity "CF". The voucher picker stays
    ''' disabled until an office is left filled in, and delete stays disabled until a row is
    ''' selected.
    ''' </summary>
    Private Sub Limpiar()
        DefinicionComprobanteActual = New ComprobanteProceso
        cbxActividad.ValordelControl = "CF"
        txbOficina.ValordelControl = Nothing
        txbComprobante.ValordelControl = Nothing
        txbComprobante.IsEnabled = False
        btnEliminar.IsEnabled = False
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    ''' <summary>
    ''' Reads the selected voucher without a null check, so it relies on BtnGuardar_Click having
    ''' rejected an empty selection. AP is fixed to "CO", the same code CargarComprobanteProceso
    ''' filters by.
    ''' </summary>
    Private Function GetDefinicionComprobante() As ComprobanteProceso

        Dim definicion As New ComprobanteProceso

        definicion.AP = "CO"
        definicion.Proceso = cbxActividad.ValordelControl
        definicion.Oficina = txbOficina.ValordelControl

        Dim comprobanteSeleccionado = CType(txbComprobante.ItemSeleccionado, Comprobante)
        definicion.TipoComprobante = comprobanteSeleccionado.TipoComprobante
        definicion.IdComprobante = comprobanteSeleccionado.IdComprobante

        Return definicion

    End Function

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

#Region "Asincronia"

#Region "Metodos Asincronos"

    ''' <summary>
    ''' Requests only the "CO" assignments, with the other filters left empty or zero. On success it
    ''' rebinds the grid; on failure the grid keeps its old rows.
    ''' </summary>
    Public Async Function CargarComprobanteProceso() As Task(Of Boolean)

        Dim respuesta = Await Task.Run(Function() ApiGeneral.GetComprobantesProceso("CO", "", 0, "", 0))

        If respuesta.Item1.Resultado = ApiEstado.OK Then
            listaComprobanteProceso = respuesta.Item2

            gridComprobantesAsignados.Datos = listaComprobanteProceso

        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error consultando comprobante procesos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Fills the office picker's data source on success; on failure the previous list stays in
    ''' place.
    ''' </summary>
    Public Async Function CargarOficinas() As Task(Of Boolean)

        Dim respuesta = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0L, False))

        If respuesta.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

#End Region

#Region "Metodos Eventos Asincronos"

    ''' <summary>
    ''' The loading overlay is removed before the result is checked, so it disappears on both
    ''' outcomes. On success the form is cleared before the grid is reloaded, and the confirmation
    ''' appears only after the reload finishes.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)

        If IsNothing(txbComprobante.ItemSeleccionado) Then
            PeldenixMensaje.Mostrar("Debe seleccionar un comprobante", "Guardar", MessageBoxButton.OK, MessageBoxImage.Warning)
            Return
        End If

        Dim comprobanteGuardar = GetDefinicionComprobante()

        PeldenixCargando.SetCargando(Me, "Guardando...")
        Dim respuesta = Await Task.Run(Function() ApiGeneral.GuardarComprobanteProceso(comprobanteGuardar))

        PeldenixCargando.RemoveCargando(Me)

        If respuesta.Item1.Resultado = ApiEstado.OK Then
            Limpiar()
            Await CargarComprobanteProceso()
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Sub

    ''' <summary>
    ''' Delete goes ahead only when AP and process together are non-blank, the office is positive
    ''' and the user answers Yes. Unlike save, the API call here is made directly on the calling
    ''' thread. Both outcomes clear the form, but only success reloads the grid.
    ''' </summary>
    Private Async Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)

        If Not String.IsNullOrWhiteSpace(DefinicionComprobanteActual.AP & DefinicionComprobanteActual.Proceso) Then
            If DefinicionComprobanteActual.Oficina > 0 Then
                If PeldenixMensaje.Mostrar("Esta Seguro que desea eliminar el Proceso", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then

                    PeldenixCargando.SetCargando(Me, "Guardando Datos...")
                    Dim respuesta = ApiGeneral.EliminarComprobanteProceso(DefinicionComprobanteActual.AP, DefinicionComprobanteActual.Proceso, DefinicionComprobanteActual.Oficina)
                    PeldenixCargando.RemoveCargando(Me)

                    If respuesta.Item1.Resultado = ApiEstado.OK Then
                        Limpiar()
                        btnEliminar.IsEnabled = False
                        Await CargarComprobanteProceso()
                    Else
                        PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error")
                        Limpiar()
                        btnEliminar.IsEnabled = False
                    End If

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Images and grid columns are set up before any data arrives. Offices, vouchers and
    ''' assignments then load in sequence under one overlay whose text changes between steps. The
    ''' observer is attached only after these loads, and the flag is set last.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm = False Then

            CargarImagenesFormulario()
            CrearGrillaComprobantes()

            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            Await CargarOficinas()

            PeldenixCargando.SetText("Cargando Comprobantes...", Me)
            Await CargarComprobantes()

            Await CargarComprobanteProceso()

            PeldenixCargando.RemoveCargando(Me)

            Observable.Attach(Me)

            txbOficina.Enfocar()
            cbxActividad.ValordelControl = "CF"

            cargoForm = True

        End If

    End Sub

    ''' <summary>
    ''' Handles only the voucher and office refresh events; all other event types are ignored. A
    ''' voucher refresh does not re-filter the picker until the office box is left again or a row is
    ''' selected.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable

        Select Case tipoEvento

            Case TiposEventosObservables.ActualizarComprobantes
                Await CargarComprobantes()

            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()

        End Select

    End Sub


#End Region

#End Region
End Class
