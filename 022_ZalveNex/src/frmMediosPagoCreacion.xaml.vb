' Provides an editor for payment methods: a grid lists the existing records, selecting one copies
' it into the edit controls, and Save or Delete sends the edited record to ApiPos. A second grid
' holds the reference data requested for the current method and can only be used while the
' Referencia combo is True. CajaMedioPagoActual is the shared working record: grid selection
' replaces it, GetMedioPago writes the controls back into it, and LimpiarMedio swaps in a fresh
' instance. After each successful save or delete, the list is reloaded before a new code is
' proposed, so that the code is based on current data.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Bars
Imports DevExpress.Xpf.Editors
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports ZalvaBex
Imports DradeNo
Imports AlbeNor

Public Class frmMediosPagoCreacion
    ''' <summary>
    ''' Set at the end of the first UserControl_Loaded run so that later Loaded events do not
    ''' rebuild the grids or call the API again.
    ''' </summary>
    Private CargoForm As Boolean
    ''' <summary>
    ''' Holds the record being edited. After a grid selection, this is the same object stored in
    ''' listaMediosPago, not a copy.
    ''' </summary>
    Private CajaMedioPagoActual As New CajaMedioPago
    ''' <summary>
    ''' Last list returned by ApiPos.GetMediosPago. GenerarCodMedio reads its codes.
    ''' </summary>
    Private listaMediosPago As New List(Of CajaMedioPago)

    Private Sub CargarImagenesFormulario()
        ImgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub
    Private Sub CrearGrillMediosPago()
        Dim Columnas = New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "CodMedio", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "NomMedio", .Titulo = "Nombre Medio de Pago", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "FPago", .Titulo = "Forma Pago", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "NombreFormaPago", .Titulo = "Nombre Forma Pago", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "PideRef", .Titulo = "Referencia", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "PermiteCambio", .Titulo = "Cambio", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center}
        }
        gridMediosPago.Columnas = Columnas
        gridMediosPago.Datos = New List(Of CajaMedioPagoRef)
    End Sub

    ''' <summary>
    ''' Every reference column is editable. A context-menu entry wired to
    ''' menuQuitarMedioPagoRef_ItemClick lets the user remove rows.
    ''' </summary>
    Private Sub CrearGrillMediosPagoRefencia()
        Dim Columnas = New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "DatoSolicita", .Titulo = "Datos que se Solicita", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .AutoAncho = True, .Editable = True},
            New ColumnaGrilla With {.Dato = "TipoDato", .Titulo = "Tipo Dato", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .Editable = True},
            New ColumnaGrilla With {.Dato = "MensajeACajero", .Titulo = "Nombre Forma Pago", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True, .Editable = True}
        }
        gridMediosPagoRef.Columnas = Columnas
        Dim menuQuitar As New BarButtonItem With {.Content = "Quitar", .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))}
        AddHandler menuQuitar.ItemClick, AddressOf menuQuitarMedioPagoRef_ItemClick
        gridMediosPagoRef.AccionesMenu.Add(menuQuitar)
    End Sub
    ''' <summary>
    ''' Removes the selected reference row from the list the grid already holds, then reassigns that
    ''' list and refreshes so the grid shows the removal. Nothing happens if no row is selected or
    ''' the user answers No.
    ''' </summary>
    Private Sub menuQuitarMedioPagoRef_ItemClick(sender As Object, e As ItemClickEventArgs)
        Dim itemseleccionado = CType(gridMediosPagoRef.ItemSeleccionado, CajaMedioPagoRef)
        If Not IsNothing(itemseleccionado) Then
            If AlbeNor.PeldenixMensaje.Mostrar("Desea eliminar el dato de referencia?", "Mensaje", MessageBoxButton.YesNo, MessageBoxImage.Information) = MessageBoxResult.Yes Then
                Dim listaRef = CType(gridMediosPagoRef.Datos, List(Of CajaMedioPagoRef))
                listaRef.Remove(itemseleccionado)
                gridMediosPagoRef.Datos = listaRef
                gridMediosPagoRef.RefrescarDatos()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Proposes a code only while the code box is empty. With existing codes 1, 2 and 5, it
    ''' proposes 6. With an empty list, it proposes 1. Focus then moves to the name box.
    ''' </summary>
    Private Sub GenerarCodMedio()
        If String.IsNullOrWhiteSpace(txbCodigo.ValordelControl) Then
            If listaMediosPago.Count > 0 Then
                Dim cod = listaMediosPago.Max(Function(x) x.CodMedio) + 1
                txbCodigo.ValordelControl = cod
                txbNombre.Enfocar()
            Else
                txbCodigo.ValordelControl = 1
                txbNombre.Enfocar()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Copies the controls into CajaMedioPagoActual and returns that same instance. A failed
    ''' Short.TryParse writes 0, so a code of "abc" becomes CodMedio 0. A Boolean field becomes
    ''' False unless its combo value parses as True or False.
    ''' </summary>
    Private Function GetMedioPago() As CajaMedioPago
        Short.TryParse(txbCodigo.ValordelControl, CajaMedioPagoActual.CodMedio)
        CajaMedioPagoActual.NomMedio = txbNombre.ValordelControl
        Short.TryParse(txbFormaPago.ValordelControl, CajaMedioPagoActual.FPago)
        Boolean.TryParse(cbxPermiteCambio.ValordelControl, CajaMedioPagoActual.PermiteCambio)
        Boolean.TryParse(cbxReferencia.ValordelControl, CajaMedioPagoActual.PideRef)
        Boolean.TryParse(cbxEstado.ValordelControl, CajaMedioPagoActual.Activo)
        CajaMedioPagoActual.Imagen = CType(imgMedioPago.EditValue, Byte())

        ' When the reference grid has no data, the record keeps whatever MediosPagoReferencia list
        ' it already had.
        If Not IsNothing(gridMediosPagoRef.Datos) Then
            CajaMedioPagoActual.MediosPagoReferencia = CType(gridMediosPagoRef.Datos, List(Of CajaMedioPagoRef))
        End If
        Return CajaMedioPagoActual
    End Function
    ''' <summary>
    ''' Fills the controls from a record. The reference grid is given the record's own list, so rows
    ''' added or removed there change that record directly.
    ''' </summary>
    Private Sub SetMedioPago(cajaMedio As CajaMedioPago)
        txbCodigo.ValordelControl = cajaMedio.CodMedio
        txbNombre.ValordelControl = cajaMedio.NomMedio
        txbFormaPago.ValordelControl = CStr(cajaMedio.FPago)
        cbxPermiteCambio.ValordelControl = cajaMedio.PermiteCambio
        cbxReferencia.ValordelControl = cajaMedio.PideRef
        cbxEstado.ValordelControl = cajaMedio.Activo
        imgMedioPago.EditValue = cajaMedio.Imagen
        gridMediosPagoRef.Datos = cajaMedio.MediosPagoReferencia
    End Sub
    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarMedio()
    End Sub
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    ''' <summary>
    ''' Deletion uses the code stored in CajaMedioPagoActual, which only a grid selection or a save
    ''' sets. Typing a code into the box does not make a record deletable.
    ''' </summary>
    Private Async Sub btnEliminar_Click(sender As Object, e As RoutedEventArgs)
        If CajaMedioPagoActual.CodMedio <= 0 Then
            AlbeNor.PeldenixMensaje.Mostrar("Se debe Seleccionar un medio de pago a Eliminar", "Error", MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If
        If Not IsNothing(CajaMedioPagoActual) Then
            If AlbeNor.PeldenixMensaje.Mostrar("¿Está Seguro que desea eliminar el medio de pago?", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                AlbeNor.PeldenixCargando.SetCargando(Me, "Eliminando...")
                ' The API call runs on a worker thread while the loading overlay is shown. The
                ' overlay is removed before the result is checked, so it goes away on both success
                ' and error.
                Dim result As ApiResponse = Await Task.Run(Function() ApiPos.EliminarMedioPago(CajaMedioPagoActual.CodMedio))
                AlbeNor.PeldenixCargando.RemoveCargando(Me)
                If result.Resultado = ApiEstado.OK Then
                    AlbeNor.PeldenixMensaje.Mostrar("Datos Eliminados Correctamente", "Eliminado", MessageBoxButton.OK, MessageBoxImage.Information)
                    LimpiarMedio()
                Else
                    AlbeNor.PeldenixMensaje.Mostrar(result.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            End If
        End If
    End Sub

    Private Sub gridMediosPago_SeleccionaItem(sender As Object, e As EventArgs)
        Dim itemselect = CType(gridMediosPago.ItemSeleccionado, CajaMedioPago)
        If Not IsNothing(itemselect) Then
            CajaMedioPagoActual = itemselect
            SetMedioPago(CajaMedioPagoActual)
        End If
    End Sub
    ''' <summary>
    ''' A new reference row takes the CodMedio that CajaMedioPagoActual holds at the moment the row
    ''' is added, not the value currently typed in the code box.
    ''' </summary>
    Private Sub gridMediosPagoRef_AgregarFila(sender As Object, e As AddingNewEventArgs)
        e.NewObject = New CajaMedioPagoRef With {.MedioPago = CajaMedioPagoActual.CodMedio}
    End Sub

    ''' <summary>
    ''' The reference grid is enabled only when the combo value parses as True. Any other value
    ''' disables it.
    ''' </summary>
    Private Sub cbxReferencia_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Dim pideReferencia As Boolean = False
        Boolean.TryParse(cbxReferencia.ValordelControl, pideReferencia)
        If pideReferencia Then
            gridMediosPagoRef.IsEnabled = True
        Else
            gridMediosPagoRef.IsEnabled = False
        End If
    End Sub
    ''' <summary>
    ''' Both required fields are checked before returning, so each empty one is marked as an error
    ''' at the same time. The name and payment form must be non-blank. The code is not validated
    ''' here.
    ''' </summary>
    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Dim err As Boolean = False
        If String.IsNullOrWhiteSpace(txbNombre.ValordelControl) Then
            err = True
            txbNombre.TieneErrorControl = True
        End If
        If String.IsNullOrWhiteSpace(txbFormaPago.ValordelControl) Then
            err = True
            txbFormaPago.TieneErrorControl = True
        End If
        If err Then Return
        Dim Medio As CajaMedioPago = GetMedioPago()
        AlbeNor.PeldenixCargando.SetCargando(Me, "Guardando Medio de Pago...")
        Dim result = Await Task.Run(Function() ApiPos.GuardarMedioPago(Medio))
        AlbeNor.PeldenixCargando.RemoveCargando(Me)
        If result.Resultado = ApiEstado.OK Then
            AlbeNor.PeldenixMensaje.Mostrar("Medio de Pago Guardado Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
            ' LimpiarMedio reloads the list, which lets the next proposed code account for the
            ' record just saved.
            LimpiarMedio()
        Else
            AlbeNor.PeldenixMensaje.Mostrar(result.DetalleTexto, "No se Pudo Guardar el Medio de Pago", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub
    ''' <summary>
    ''' Setup order matters. The grids must have columns before data arrives, payment forms are
    ''' loaded before methods, and GenerarCodMedio runs only after listaMediosPago is filled.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If CargoForm Then
            Return
        End If
        CargarImagenesFormulario()
        CrearGrillMediosPago()
        CrearGrillMediosPagoRefencia()
        AlbeNor.PeldenixCargando.SetCargando(Me, "Cargando Formas de Pago...")
        Await CargarFormasPago()
        ' Reuses the overlay shown for payment forms and only changes its text between the two
        ' loads.
        AlbeNor.PeldenixCargando.SetText("Cargando Medios de Pago...", Me)
        Await CargarMediosPago()
        AlbeNor.PeldenixCargando.RemoveCargando(Me)
        GenerarCodMedio()
        ' Changeable, reference and status start as True for a new record, the same defaults
        ' LimpiarMedio restores.
        cbxPermiteCambio.ValordelControl = True
        cbxReferencia.ValordelControl = True
        cbxEstado.ValordelControl = True
        CargoForm = True
    End Sub

    ''' <summary>
    ''' Always returns True, even on failure. An API error is shown to the user, and the
    ''' payment-form list is left unchanged. Item1 carries the status and Item2 the data.
    ''' </summary>
    Private Async Function CargarFormasPago() As Task(Of Boolean)
        Dim result = Await Task.Run(Function() ApiFacturacion.GetFormaPago(0, True, True, Nothing, AlbeNor.Parametros.OficinaIngreso.Codigo))
        If result.Item1.Resultado = ApiEstado.OK Then
            txbFormaPago.ListaDatos = result.Item2
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' On success, replaces both listaMediosPago and the grid data with the returned list. On
    ''' failure, the previous list remains and only an error message is shown.
    ''' </summary>
    Private Async Function CargarMediosPago() As Task(Of Boolean)
        Dim result = Await Task.Run(Function() ApiPos.GetMediosPago(0, Nothing))
        If result.Item1.Resultado = ApiEstado.OK Then
            listaMediosPago = result.Item2
            gridMediosPago.Datos = listaMediosPago
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Clears the code box first, because GenerarCodMedio only proposes a code when the box is
    ''' empty. The code is proposed only after the reload completes. Callers do not wait for this
    ''' Async Sub to finish.
    ''' </summary>
    Private Async Sub LimpiarMedio()
        txbCodigo.ValordelControl = Nothing
        txbNombre.ValordelControl = Nothing
        txbFormaPago.ValordelControl = Nothing
        cbxPermiteCambio.ValordelControl = True
        cbxReferencia.ValordelControl = True
        cbxEstado.ValordelControl = True
        imgMedioPago.EditValue = Nothing
        ' A fresh instance prevents later edits from writing into the record that was last
        ' selected in the grid.
        CajaMedioPagoActual = New CajaMedioPago
        gridMediosPagoRef.Datos = Nothing
        ' Leaves the reference grid with an empty list, so rows added to it and removals have a
        ' list to work on.
        gridMediosPagoRef.Datos = New List(Of CajaMedioPagoRef)
        PeldenixCargando.SetCargando(Me, "Cargando Medios de Pago...")
        Await CargarMediosPago()
        PeldenixCargando.RemoveCargando(Me)
        GenerarCodMedio()
    End Sub
End Class
