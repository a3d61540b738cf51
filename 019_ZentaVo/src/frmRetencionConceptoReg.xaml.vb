' A WPF user control for maintaining retention concepts. On first load it fetches retention types,
' the concept grid and exogenous codes in sequence. A concept reaches the form by double-clicking
' the grid or by typing its code. SetConcepto copies the shared RetencionConceptoActual into the
' controls, GetConcepto writes the controls back into that same object, and LimpiarTapConceptos
' replaces it with a fresh instance. Save and delete call the accounting API, reload the grid and
' raise ActualizarRetencionConcepto so other listeners refresh. The permission flags are read when
' the form finishes loading, so the host should set them before that.
Imports System.Windows
Imports ElreNor
Imports VelraRo
Imports AlbeNor
Imports BelneLio

Public Class frmRetencionConceptoReg
    ''' <summary>
    ''' Host container passed to PeldenixVentana.Cerrar when the exit button closes this form.
    ''' </summary>
    Public Property formPadre As Controls.UserControl
    ''' <summary>
    ''' The record being edited, shared by the grid selection, code lookup, save and delete. A
    ''' Codigo greater than zero sends save down the modify path, which checks PuedeModificar.
    ''' </summary>
    Property RetencionConceptoActual As New RetencionConceptos

    Public Property PuedeGuardar As Boolean
    Public Property PuedeEliminar As Boolean


    Public Property PuedeModificar As Boolean


    ''' <summary>
    ''' Retention types from CargarTiposRetencion, used as the lookup source for txbTipoRetencion.
    ''' </summary>
    Private ListaTipos As List(Of RetencionTipos)

    ''' <summary>
    ''' Applies the save and delete permissions to the buttons. Only the Loaded handler calls this,
    ''' so later changes to the flags need another call.
    ''' </summary>
    Private Sub Transacciones()
        btnGuardarConcepto.IsEnabled = PuedeGuardar
        btnEliminarConcepto.IsEnabled = PuedeEliminar
    End Sub

    Private Sub CargarImagenesFormulario()
        imgBtnGuardarConcepto.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        imgBtnLimpiarConcepto.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnEliminarConcepto.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        imgBtnSalirConcepto.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each Dato names the property of the grid item shown in that column. Porcentaje is displayed
    ''' as text while BaseMinima is formatted as a number.
    ''' </summary>
    Private Sub CrearGrillaConceptoRetencion()
        Dim ColumnasOpcion As New ListaColumnaGrilla
        ColumnasOpcion.Add(New ColumnaGrilla With {.Dato = "TipoR", .Titulo = "Tipo R.", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Left})
        ColumnasOpcion.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Left})
        ColumnasOpcion.Add(New ColumnaGrilla With {.Dato = "NombreConcepto", .Titulo = "Nombre o Descripción del Concepto de Retención", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .Alineacion = HorizontalAlignment.Left, .AlineacionHeader = HorizontalAlignment.Left})

        ColumnasOpcion.Add(New ColumnaGrilla With {.Dato = "Porcentaje", .Titulo = "% de Ret.", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})
        ColumnasOpcion.Add(New ColumnaGrilla With {.Dato = "BaseMinima", .Titulo = "Base Mínima", .TipoDato = TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Right})
        ColumnasOpcion.Add(New ColumnaGrilla With {.Dato = "RedondeoTexto", .Titulo = "Redondea", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})
        ColumnasOpcion.Add(New ColumnaGrilla With {.Dato = "UnidadRedondeoTexto", .Titulo = "Unidad", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})

        ColumnasOpcion.Add(New ColumnaGrilla With {.Dato = "EstadoTexto", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})
        ColumnasOpcion.Add(New ColumnaGrilla With {.Dato = "CodExogena", .Titulo = "Código Exogena", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})
        ColumnasOpcion.Add(New ColumnaGrilla With {.Dato = "CuentaContable", .Titulo = "Cuenta Contable", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Left})
        grillaConceptoRetencion.Columnas = ColumnasOpcion

    End Sub

    ''' <summary>
    ''' SelectedValue is used as a Boolean, so the rounding unit can be chosen only while rounding
    ''' is on. A null selection converts to False and disables it.
    ''' </summary>
    Private Sub CbxRedondea_ComboSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs)
        If cbxRedondea.SelectedValue Then
            cbxUnidadRedondeo.IsEnabled = True
        Else
            cbxUnidadRedondeo.IsEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' Fills every editable field from the given concept and sets RetencionConceptoActual to it.
    ''' Delete is enabled here only if PuedeEliminar allows it.
    ''' </summary>
    Private Sub SetConcepto(RetencionConcepto As RetencionConceptos)
        RetencionConceptoActual = RetencionConcepto

        txbTipoRetencion.ValordelControl = RetencionConceptoActual.TipoR
        txbCodigoConcepto.ValordelControl = RetencionConceptoActual.Codigo
        btnEliminarConcepto.IsEnabled = PuedeEliminar

        txbNombreConcepto.ValordelControl = RetencionConceptoActual.NombreConcepto
        txbPorcentajeRetencion.ValordelControl = RetencionConceptoActual.Porcentaje

        txbBase.ValordelControl = RetencionConceptoActual.BaseMinima
        cbxRedondea.ValordelControl = RetencionConceptoActual.Redondea
        cbxUnidadRedondeo.ValordelControl = RetencionConceptoActual.UnidadRedondeo
        cbxEstadoConcepto.ValordelControl = RetencionConceptoActual.EstadoConcepto
        txbCodigoExogena.ValordelControl = RetencionConceptoActual.CodExogena

    End Sub

    ''' <summary>
    ''' Ignores the double-click when no row is selected.
    ''' </summary>
    Private Sub GrillaConceptoRetencion_SeleccionaItemDobleClick(sender As Object, e As Input.KeyEventArgs)

        If Not IsNothing(grillaConceptoRetencion.ItemSeleccionado) Then
            RetencionConceptoActual = grillaConceptoRetencion.ItemSeleccionado
            SetConcepto(RetencionConceptoActual)
        End If
    End Sub

    ''' <summary>
    ''' When focus leaves the code box, looks the code up on the API and loads the first match. A
    ''' blank code, a null list or an empty result leaves the form as it is.
    ''' </summary>
    Private Sub TxbCodigoConcepto_SaleControl(sender As Object, e As EventArgs)
        Dim codigo = txbCodigoConcepto.ValordelControl
        If Not String.IsNullOrWhiteSpace(codigo) Then
            Dim respuesta = ApiContabilidad.GetConceptosRetencion(0, 0, codigo, Nothing, Nothing, Nothing)
            If Not IsNothing(respuesta.Item2) Then
                If respuesta.Item2.Count > 0 Then
                    RetencionConceptoActual = respuesta.Item2.Item(0)
                    SetConcepto(RetencionConceptoActual)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter in the last field moves focus to the save button.
    ''' </summary>
    Private Sub TxbCodigoExogena_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Input.Key.Enter Then
            Helpers.EnfocarControlAsync(btnGuardarConcepto)
        End If
    End Sub
    ''' <summary>
    ''' Restores the same defaults the Loaded handler sets (no rounding, state "V") and disables
    ''' delete. It replaces RetencionConceptoActual, so later edits no longer touch the previous
    ''' record.
    ''' </summary>
    Private Sub LimpiarTapConceptos()
        txbTipoRetencion.ValordelControl = 0
        txbCodigoConcepto.ValordelControl = ""
        txbNombreConcepto.ValordelControl = ""
        txbPorcentajeRetencion.ValordelControl = 0D
        cbxRedondea.ValordelControl = False
        txbBase.ValordelControl = 0D
        cbxUnidadRedondeo.ValordelControl = 0

        cbxEstadoConcepto.ValordelControl = "V"
        txbCodigoExogena.ValordelControl = 0
        btnEliminarConcepto.IsEnabled = False
        RetencionConceptoActual = New RetencionConceptos
    End Sub

    Private Sub BtnLimpiarConcepto_Click(sender As Object, e As RoutedEventArgs)

        LimpiarTapConceptos()
    End Sub

    ''' <summary>
    ''' Copies the fields into RetencionConceptoActual and returns that same object. Codigo is not
    ''' read from the form, so it keeps the value set by the last SetConcepto or clear. Because each
    ''' TryParse writes its result back to the property, unparsable text stores 0. For example,
    ''' "abc" in the percentage box saves Porcentaje as 0.
    ''' </summary>
    Private Function GetConcepto() As RetencionConceptos
        Dim str As String
        str = txbTipoRetencion.ValordelControl
        Int32.TryParse(str, RetencionConceptoActual.TipoR)

        RetencionConceptoActual.NombreConcepto = txbNombreConcepto.ValordelControl

        str = txbPorcentajeRetencion.ValordelControl
        Decimal.TryParse(str, RetencionConceptoActual.Porcentaje)

        RetencionConceptoActual.Redondea = cbxRedondea.SelectedValue

        str = txbBase.ValordelControl
        Decimal.TryParse(str, RetencionConceptoActual.BaseMinima)
        str = cbxUnidadRedondeo.SelectedValue

        Byte.TryParse(str, RetencionConceptoActual.UnidadRedondeo)

        RetencionConceptoActual.EstadoConcepto = cbxEstadoConcepto.SelectedValue


        ' A blank exogenous code is stored as 0, and non-numeric text also ends as 0 through the
        ' failed TryParse.
        If Not String.IsNullOrWhiteSpace(txbCodigoExogena.ValordelControl) Then
            Dim str2 As String
            str2 = txbCodigoExogena.ValordelControl
            Int32.TryParse(str2, RetencionConceptoActual.CodExogena)
        ElseIf String.IsNullOrWhiteSpace(txbCodigoExogena.ValordelControl) Then
            RetencionConceptoActual.CodExogena = 0
        End If

        Return RetencionConceptoActual
    End Function


    Private Sub BtnSalirConcepto_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, formPadre)
    End Sub

    ''' <summary>
    ''' Makes the Loaded handler do its setup once. WPF raises Loaded again each time the control is
    ''' re-added to the visual tree, and without this guard the grid would be rebuilt and the data
    ''' reloaded.
    ''' </summary>
    Private cargoForm As Boolean
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

#Region "Carga General"
        If Not cargoForm Then
            cargoForm = True
            CargarImagenesFormulario()
            CrearGrillaConceptoRetencion()

            ' The three loads run one after another, and the loading overlay text changes before
            ' each one. The overlay is removed only after all three finish.
            PeldenixCargando.SetCargando(Me, "Cargando Tipos de Retencion...")
            Await CargarTiposRetencion()
            PeldenixCargando.SetText("Cargando Conceptos de Retencion...", Me)

            Await CargarConceptosRetencion()
            PeldenixCargando.SetText("Cargando Configuración Para Medios Magnéticos", Me)

            Await CargarExogenas()

            PeldenixCargando.RemoveCargando(Me)
            txbTipoRetencion.Enfocar()

            ' Setear valores por defecto
            cbxRedondea.SelectedValue = False
            ' Defaults are set after the data loads so the combos keep these values and the
            ' rounding unit starts disabled.
            cbxEstadoConcepto.SelectedValue = "V"

            Transacciones()
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Runs the API call off the UI thread and then fills the type lookup. On failure it shows the
    ''' API detail text. It returns True in both cases, so callers cannot tell failure from success.
    ''' </summary>
    Public Async Function CargarTiposRetencion() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiContabilidad.GetRetencionTipos(0, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            ListaTipos = respuesta.Item2
            txbTipoRetencion.ListaDatos = ListaTipos
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Reloads every concept into the grid. Save and delete call this after they finish so the grid
    ''' reflects the server.
    ''' </summary>
    Private Async Function CargarConceptosRetencion() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiContabilidad.GetConceptosRetencion(0, 0, 0, Nothing, Nothing, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            grillaConceptoRetencion.Datos = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto)
        End If
        Return True
    End Function

    ''' <summary>
    ''' On failure the exogenous list is left unchanged and no message is shown.
    ''' </summary>
    Private Async Function CargarExogenas() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiGeneral.GetConceptosExogena(0))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            txbCodigoExogena.ListaDatos = respuesta.Item2
        End If
        Return True
    End Function

    ''' <summary>
    ''' A new record (Codigo not above zero) needs only PuedeGuardar, which already gates the
    ''' button. Modifying an existing one also needs PuedeModificar. The overlay is removed before
    ''' the result is checked, on success and on failure.
    ''' </summary>
    Private Async Sub BtnGuardarConcepto_Click(sender As Object, e As RoutedEventArgs)
        If RetencionConceptoActual.Codigo > 0 Then
            If Not PuedeModificar Then
                PeldenixMensaje.Mostrar("Transaccion no autorizada (2104) no se puede modificar el Concepto de Retención", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            End If
        End If

        Dim pParametro = GetConcepto()

        PeldenixCargando.SetCargando(Me, "Guardando...")
        Dim respuesta = Await Task.Run(Function() ApiContabilidad.GuardarConceptoRetencion(pParametro))
        PeldenixCargando.RemoveCargando(Me)

        If respuesta.Item1.Resultado = ApiEstado.OK Then
            ' On success the form is cleared before the grid reloads and listeners are notified.
            LimpiarTapConceptos()
            Await CargarConceptosRetencion()

            Observable.Notify(TiposEventosObservables.ActualizarRetencionConcepto)
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
            ' On failure the entered values stay in the form for correction, and the grid is still
            ' refreshed.
            Await CargarConceptosRetencion()
        End If
    End Sub

    ''' <summary>
    ''' Works only when a saved concept is loaded (Codigo above zero) and the user answers Yes.
    ''' Unlike save, the API call runs directly on the UI thread.
    ''' </summary>
    Private Async Sub BtnEliminarConcepto_Click(sender As Object, e As RoutedEventArgs)
        Dim CODIGOTEXTO = txbCodigoConcepto.ValordelControl
        If RetencionConceptoActual.Codigo > 0 Then
            If PeldenixMensaje.Mostrar("Esta Seguro que desea eliminar el Concepto de Retención", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Guardando Datos...")
                Dim respuesta = ApiContabilidad.EliminarConceptoRetencion(RetencionConceptoActual.Codigo)
                PeldenixCargando.RemoveCargando(Me)
                If respuesta.Item1.Resultado = ApiEstado.OK Then
                    LimpiarTapConceptos()
                    btnEliminarConcepto.IsEnabled = False
                    Await CargarConceptosRetencion()
                    Observable.Notify(TiposEventosObservables.ActualizarRetencionConcepto)
                Else
                    ' A failed delete still clears the form, so the user must select the concept
                    ' again to retry.
                    PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error")
                    LimpiarTapConceptos()
                    btnEliminarConcepto.IsEnabled = False
                End If
            End If
        End If
    End Sub

End Class
