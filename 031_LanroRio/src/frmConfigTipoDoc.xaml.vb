' Maintains configurations that tie an office and a document type to accounting and budget voucher
' types and to a numbering pattern made of a prefix, an optional year and a suffix. On the first
' Loaded, the form fills its lookup lists from service calls, one after another behind a single
' loading overlay, then fills the grid with the existing configurations and then applies the two
' permission flags. Selecting a grid row puts that row into ConfigTipoDocActual and onto the
' controls. Saving reads the controls back into ConfigTipoDocActual and inserts or updates
' depending on IdConfigTipoDoc. After a successful save or delete, the form clears itself, starts
' a new ConfigTipoDoc and reloads the grid.
Imports ElreNor
Imports VelraRo
Imports GarroRa
Imports AlbeNor
Imports VelraRo.Seguridad
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.ComponentModel

Public Class frmConfigTipoDoc

    ''' <summary>
    ''' Set to True at the end of the first Loaded, so a later Loaded event skips the lookup and
    ''' grid loading and only reconfigures the logger and moves focus.
    ''' </summary>
    Dim CargoForm As Boolean

    ''' <summary>
    ''' Replaced only when the office service returns a non-empty list; it is the list txbOficina
    ''' offers.
    ''' </summary>
    Private listaOficinas As New List(Of Oficina)

    ''' <summary>
    ''' The record being edited and the state shared by the handlers: a Nothing IdConfigTipoDoc
    ''' means the next save inserts, and any other value means it updates that record.
    ''' </summary>
    Dim ConfigTipoDocActual As New ConfigTipoDoc

    ''' <summary>
    ''' Both flags start True, and ValidarTransaccion reads them once, after all loading in
    ''' UserControl_Loaded has finished.
    ''' </summary>
    <PermisoSistema(31010)>
    Dim PuedeGuardarConfiguraciones As Boolean = True

    <PermisoSistema(31016)>
    Dim PuedeEliminarConfiguraciones As Boolean = True

    ''' <summary>
    ''' Runs on every Loaded, before the CargoForm check, and attaches the current login to the log
    ''' endpoint given as a relative service path.
    ''' </summary>
    Private Sub SetLogger()
        Dim endpoint = New ApiAppLogWriter(
        "/Tesoreria/SetTesoreria.asmx/GuardarLog"
    )

        AppLogger.Configure(endpoint, Parametros.UsuarioIngreso.Login)

    End Sub

    ''' <summary>
    ''' Builds the grid columns in display order and assigns them in a single assignment at the end;
    ''' the first column, for IdConfigTipoDoc, is hidden.
    ''' </summary>
    Private Sub CrearGrillaConfigTipoDoc()

        Dim List = New ListaColumnaGrilla()
        List.Add(New ColumnaGrilla With {
        .Dato = "IdConfigTipoDoc",
        .Visible = False,
        .Titulo = "Id",
        .TipoDato = TipoDatoGrilla.Texto,
        .AlineacionHeader = HorizontalAlignment.Center,
        .Alineacion = HorizontalAlignment.Left,
        .AutoAncho = True
        })

        List.Add(New ColumnaGrilla With {
            .Dato = "Oficina",
            .Titulo = "Oficina",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Left
        })

        List.Add(New ColumnaGrilla With {
        .Dato = "NombreTipoDoc",
        .Titulo = "Tipo documento",
        .TipoDato = TipoDatoGrilla.Texto,
        .AlineacionHeader = HorizontalAlignment.Center,
        .Alineacion = HorizontalAlignment.Left,
        .AutoAncho = True
        })

        List.Add(New ColumnaGrilla With {
        .Dato = "DescripcionComp",
        .Titulo = "Comprobante contable",
        .TipoDato = TipoDatoGrilla.Texto,
        .AlineacionHeader = HorizontalAlignment.Center,
        .Alineacion = HorizontalAlignment.Left,
        .AutoAncho = True
        })

        List.Add(New ColumnaGrilla With {
            .Dato = "DescripcionCompAnulacion",
            .Titulo = "Anulación contable",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Left,
            .AutoAncho = True
        })

        List.Add(New ColumnaGrilla With {
        .Dato = "NombreTipoCompPresupuestal",
        .Titulo = "Comprobante presupuestal",
        .TipoDato = TipoDatoGrilla.Texto,
        .AlineacionHeader = HorizontalAlignment.Center,
        .Alineacion = HorizontalAlignment.Left,
        .AutoAncho = True
        })

        List.Add(New ColumnaGrilla With {
        .Dato = "NombreTipoCompPresupuestalAnulacion",
        .Titulo = "Anulación presupuestal",
        .TipoDato = TipoDatoGrilla.Texto,
        .AlineacionHeader = HorizontalAlignment.Center,
        .Alineacion = HorizontalAlignment.Left,
        .AutoAncho = True
        })

        gridListaConfigTipoDoc.Columnas = List
    End Sub

    ''' <summary>
    ''' The two permissions act separately: lacking delete only disables btnEliminar, while lacking
    ''' save switches the whole form to ModoLectura.
    ''' </summary>
    Private Sub ValidarTransaccion()
        If Not PuedeEliminarConfiguraciones Then
            btnEliminar.IsEnabled = False
        End If

        If Not PuedeGuardarConfiguraciones Then
            ModoLectura()
        End If
    End Sub

    ''' <summary>
    ''' Disables the save, new-numbering and cancel buttons and makes every input read-only, so a
    ''' user without save permission can still browse and select rows.
    ''' </summary>
    Private Sub ModoLectura()
        btnGuardar.IsEnabled = False
        btnNuevoConsecutivo.IsEnabled = False
        btnCancelarCambios.IsEnabled = False
        cbxTipoDocumento.SoloLectura = True
        txbOficina.SoloLectura = True
        txbTipoComprobante.SoloLectura = True
        txbAnulacionContable.SoloLectura = True
        txbRegistroPresupuestal.SoloLectura = True
        txbAnulacionPresupuestal.SoloLectura = True
        txbPrefijo.SoloLectura = True
        txbSufijo.SoloLectura = True
        ChbAnulacionPresupuestal.IsEnabled = False
        ChbRegistroPresupuestal.IsEnabled = False
    End Sub

    ''' <summary>
    ''' Nothing happens when the grid reports a selection with no item.
    ''' </summary>
    Private Sub gridListaConfigTipoDoc_SeleccionaItem(sender As Object, e As EventArgs)

        If Not IsNothing(gridListaConfigTipoDoc.ItemSeleccionado) Then
            Dim Parametro = gridListaConfigTipoDoc.ItemSeleccionado
            ' A reference cast keeps the same object, so the GetConfigTipoDoc call at the next
            ' save writes straight into this grid item.
            ConfigTipoDocActual = CType(Parametro, ConfigTipoDoc)

            SetConfigTipoDocActual()

            ' For an existing record, the document type, office, prefix, suffix and year checkbox
            ' are locked. btnNuevoConsecutivo unlocks the numbering fields and btnCancelarCambios
            ' locks them again.
            If PuedeGuardarConfiguraciones = True Then
                cbxTipoDocumento.SoloLectura = True
                txbPrefijo.SoloLectura = True
                txbSufijo.SoloLectura = True
                btnCancelarCambios.IsEnabled = True
                btnNuevoConsecutivo.IsEnabled = True
                txbOficina.SoloLectura = True
                ChbAsignarAnio.IsEnabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' The new ConfigTipoDoc replaces the selected one, because Limpiar only resets controls and
    ''' leaves ConfigTipoDocActual alone.
    ''' </summary>
    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        ConfigTipoDocActual = New ConfigTipoDoc
        Limpiar()
    End Sub

    ''' <summary>
    ''' Resets every input and checkbox, leaves the type, office, prefix and suffix editable and the
    ''' new/cancel buttons disabled, and puts back the default preview text.
    ''' </summary>
    Private Sub Limpiar()

        txbOficina.ValordelControl = Nothing
        cbxTipoDocumento.ValordelControl = Nothing
        txbTipoComprobante.ValordelControl = ""
        txbRegistroPresupuestal.ValordelControl = ""
        txbAnulacionContable.ValordelControl = ""
        txbAnulacionPresupuestal.ValordelControl = ""
        ChbRegistroPresupuestal.IsChecked = False
        ChbAnulacionPresupuestal.IsChecked = False
        txbPrefijo.ValordelControl = Nothing
        txbSufijo.ValordelControl = Nothing

        cbxTipoDocumento.SoloLectura = True
        btnNuevoConsecutivo.IsEnabled = False
        btnCancelarCambios.IsEnabled = False
        ' Together with the lines just above and below, these leave the identity and numbering
        ' fields editable for a new record.
        txbPrefijo.SoloLectura = False
        txbSufijo.SoloLectura = False
        txbOficina.SoloLectura = False
        cbxTipoDocumento.SoloLectura = False
        ChbAsignarAnio.IsChecked = False
        txtVistaPrevia.Text = "00129 (solo número)"

    End Sub

    ''' <summary>
    ''' Limpiar runs first so that a field the selected record lacks, such as an absent budget
    ''' voucher, does not keep a value from the row shown before.
    ''' </summary>
    Private Sub SetConfigTipoDocActual()
        Limpiar()

        txbOficina.ValordelControl = ConfigTipoDocActual.Oficina
        txbPrefijo.ValordelControl = ConfigTipoDocActual.Consecutivo.Prefijo
        txbSufijo.ValordelControl = ConfigTipoDocActual.Consecutivo.Sufijo
        cbxTipoDocumento.ValordelControl = ConfigTipoDocActual.IdTipoDoc
        ' The accounting codes come from the nested ComprobanteContable and
        ' ComprobanteContAnulacion objects, while GetConfigTipoDoc writes them back to
        ' TipoCompContab and TipoCompContabAnulacion.
        txbTipoComprobante.ValordelControl = ConfigTipoDocActual.ComprobanteContable.CodigoConTipo
        txbAnulacionContable.ValordelControl = ConfigTipoDocActual.ComprobanteContAnulacion.CodigoConTipo

        ' Take a record with TipoCompPresupuestal set and TipoCompPresupuestalAnulacion Nothing:
        ' the registro checkbox becomes checked and filled, and the anulación checkbox stays
        ' unchecked and empty from Limpiar.
        If ConfigTipoDocActual.TipoCompPresupuestal IsNot Nothing Then
            ChbRegistroPresupuestal.IsChecked = True
            txbRegistroPresupuestal.ValordelControl = ConfigTipoDocActual.TipoCompPresupuestal
        End If

        If ConfigTipoDocActual.TipoCompPresupuestalAnulacion IsNot Nothing Then
            ChbAnulacionPresupuestal.IsChecked = True
            txbAnulacionPresupuestal.ValordelControl = ConfigTipoDocActual.TipoCompPresupuestalAnulacion
        End If
        ' Limpiar had cleared this checkbox, so the record's IncluirAnio flag is the value that
        ' remains.
        ChbAsignarAnio.IsChecked = ConfigTipoDocActual.Consecutivo.IncluirAnio
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Pack-style relative URIs load the button icons from resources in the AlbeNor assembly; this
    ''' runs only on the first Loaded.
    ''' </summary>
    Private Sub CargarImagenesFormulario()

        btnLimpiar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        btnGuardar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        btnEliminar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        btnRefrescar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))

    End Sub

    ''' <summary>
    ''' Copies the form into ConfigTipoDocActual in place. IdConfigTipoDoc is kept from the last
    ''' selected row, and btnGuardar uses it to choose between insert and update. UsuarioCrea is set
    ''' to the current login on both paths.
    ''' Limpiar, a save and a delete start a new ConfigTipoDoc, so the next save after them inserts.
    ''' </summary>
    Private Sub GetConfigTipoDoc()
        ConfigTipoDocActual.Oficina = txbOficina.ValordelControl
        ConfigTipoDocActual.IdTipoDoc = cbxTipoDocumento.ValordelControl
        ConfigTipoDocActual.Consecutivo.Prefijo = txbPrefijo.ValordelControl
        ConfigTipoDocActual.Consecutivo.Sufijo = txbSufijo.ValordelControl
        ConfigTipoDocActual.TipoCompContab = txbTipoComprobante.ValordelControl
        ConfigTipoDocActual.TipoCompContabAnulacion = txbAnulacionContable.ValordelControl
        ' Both budget fields are read whatever their checkboxes show; when a Checked handler ran
        ' with its box unchecked, it had already cleared that control.
        ConfigTipoDocActual.TipoCompPresupuestal = txbRegistroPresupuestal.ValordelControl
        ConfigTipoDocActual.TipoCompPresupuestalAnulacion = txbAnulacionPresupuestal.ValordelControl
        ConfigTipoDocActual.UsuarioCrea = AlbeNor.Parametros.UsuarioIngreso.Login
        ConfigTipoDocActual.Consecutivo.IncluirAnio = ChbAsignarAnio.IsChecked
    End Sub

    ''' <summary>
    ''' Walks the whole visual tree under grid recursively. It keeps going after the first error so
    ''' that every required, blank PeldenixTexto or PeldenixBusq is flagged. Returns True only when none
    ''' are blank.
    ''' </summary>
    Private Function ValidarControles(grid As DependencyObject) As Boolean

        ' Collects errors from this level and from every recursive call, so one blank field
        ' anywhere makes the whole result False.
        Dim TieneError As Boolean = False

        For i = 0 To VisualTreeHelper.GetChildrenCount(grid) - 1
            Dim child As DependencyObject = VisualTreeHelper.GetChild(grid, i)

            If TypeOf (child) Is PeldenixTexto Then

                Dim txb As PeldenixTexto = CType(child, PeldenixTexto)
                If txb.EsObligatorio Then
                    ' A value of only spaces counts as blank, the same as an empty or missing
                    ' value.
                    If String.IsNullOrWhiteSpace(txb.ValordelControl) Then
                        ' This method only sets the error flag and never resets it.
                        txb.TieneErrorControl = True
                        TieneError = True
                    End If
                End If

            ElseIf TypeOf (child) Is PeldenixBusq Then

                Dim txb As PeldenixBusq = CType(child, PeldenixBusq)
                If txb.EsObligatorio Then
                    If String.IsNullOrWhiteSpace(txb.ValordelControl) Then
                        txb.TieneErrorControl = True
                        TieneError = True
                    End If
                End If
            ElseIf TypeOf (child) Is PeldenixTexto AndAlso (CType(child, PeldenixTexto)).ModoComboBox Then

                Dim cbx As PeldenixTexto = CType(child, PeldenixTexto)
                If cbx.EsObligatorio Then
                    If String.IsNullOrWhiteSpace(cbx.ValordelControl) Then
                        cbx.TieneErrorControl = True
                        TieneError = True
                    End If
                End If

            End If


            ' Descends into any child that has children, so required fields inside nested panels
            ' are checked too. A blank required PeldenixBusq two panels deep returns False up
            ' through each level.
            If VisualTreeHelper.GetChildrenCount(child) > 0 Then

                If Not ValidarControles(child) Then
                    TieneError = True
                End If

            End If

        Next

        Return Not TieneError
    End Function

    Private Sub gridListaConfigTipoDoc_EnfocaItem(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' The service call runs on the thread pool, and the code after Await resumes on the UI thread,
    ''' where ItemsSource can be set. Item1 carries the status and Item2 the data.
    ''' </summary>
    Private Async Function CargarTiposDocumento() As Task(Of Boolean)

        Dim resultado = Await Task.Run(Function() ApiTesoreria.CargarTiposDocumento())

        If resultado.Item1.Resultado = ApiEstado.OK Then

            cbxTipoDocumento.ItemsSource = resultado.Item2

        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(),
                         "Error consultando los tipos de documento",
                         MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        ' Returns True even after an error, so UserControl_Loaded goes on to the next loader, and
        ' the failure is reported only through the message box.
        Return True

    End Function

    Private Async Function CargarOficinas() As Task(Of Boolean)

        ' Offices are requested for the company of the current login, by both its code and its
        ' Guid.
        Dim resultado = Await Task.Run(Function() GetOficinasPorEmpresa(Parametros.EmpresaIngreso.Codigo, Parametros.EmpresaIngreso.Guid))

        If resultado.Item1.Resultado = ApiEstado.OK Then

            Dim ListaResultado = resultado.Item2

            If ListaResultado IsNot Nothing AndAlso ListaResultado.Count > 0 Then

                Me.listaOficinas = ListaResultado

                ' With exactly one office, its code is filled in up front, so the user does not
                ' have to pick it.
                If Me.listaOficinas.Count = 1 Then
                    Dim primeraOficina = Me.listaOficinas.First
                    txbOficina.ValordelControl = primeraOficina.Codigo
                End If

                txbOficina.ListaDatos = listaOficinas

            End If
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(),
                         "Error consultando las oficinas",
                         MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Follows the same pattern as the other loaders: the call runs off the UI thread, and on
    ''' failure DetalleTexto is shown in an error box.
    ''' </summary>
    Private Async Function CargarTiposComprobantesContables() As Task(Of Boolean)

        Dim resultado = Await Task.Run(Function() ApiTesoreria.CargarTiposComprobante())

        If resultado.Item1.Resultado = ApiEstado.OK Then

            Dim ListaTiposComprobante = resultado.Item2

            If ListaTiposComprobante IsNot Nothing AndAlso ListaTiposComprobante.Count > 0 Then

            End If
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(),
                         "Error consultando los tipos de comprobantes contables",
                         MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    Private Async Function CargarTiposComprobantesPresupuestales() As Task(Of Boolean)

        Dim resultado = Await Task.Run(Function() ApiTesoreria.CargarTiposComprobantePresupuestales())

        If resultado.Item1.Resultado = ApiEstado.OK Then

            Dim ListaTiposComprobante = resultado.Item2

            If ListaTiposComprobante IsNot Nothing AndAlso ListaTiposComprobante.Count > 0 Then

                ' The same list backs both budget fields, so registro and anulación choose from
                ' the same voucher types.
                txbRegistroPresupuestal.ListaDatos = ListaTiposComprobante

                txbAnulacionPresupuestal.ListaDatos = ListaTiposComprobante

            End If
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(),
                         "Error consultando los tipos de comprobantes de presupuesto",
                         MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Validation covers only the controls under gridParamsDoc and marks every blank required field
    ''' before returning.
    ''' </summary>
    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)

        If Not ValidarControles(gridParamsDoc) Then

            PeldenixMensaje.Mostrar(
                  "Complete los campos obligatorios.",
                  "Validación",
                  MessageBoxButton.OK,
                  MessageBoxImage.Exclamation)

            Return
        End If

        ' GetConfigTipoDoc writes into the current object, so from here on the form's values are
        ' in ConfigTipoDocActual whether or not the call succeeds.
        GetConfigTipoDoc()

        If ConfigTipoDocActual.IdConfigTipoDoc Is Nothing Then

            ' The overlay is removed before the result is checked, so an error box never appears
            ' under it.
            PeldenixCargando.SetCargando(Me, "Guardando configuración...")

            ' The lambda reads the field ConfigTipoDocActual when it runs on the worker thread.
            Dim resultado = Await Task.Run(Function() ApiTesoreria.GuardarConfigTipoDoc(ConfigTipoDocActual))

            PeldenixCargando.RemoveCargando(Me)

            If resultado.Resultado = ApiEstado.OK Then

                ' On success, the controls are cleared and a new record is started before the grid
                ' is reloaded, so the next save inserts a new configuration.
                Limpiar()
                ConfigTipoDocActual = New ConfigTipoDoc

                ' Reloading brings the saved configuration back from the service's list, not from
                ' the object just sent.
                Await CargarConfigTipoDoc()

                PeldenixNotificacion.Mostrar("Configuración guardada correctamente", "Configuración ", 3, Nothing, Brushes.Green)
            Else
                PeldenixMensaje.Mostrar(resultado.DetalleTexto(),
                                 "Error",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Error)
            End If
        Else
            ' Update path; it mirrors the insert path but calls ActualizarConfigTipoDoc for the
            ' record already selected.
            PeldenixCargando.SetCargando(Me, "Actualizando configuración...")

            Dim resultado = Await Task.Run(Function() ApiTesoreria.ActualizarConfigTipoDoc(ConfigTipoDocActual))

            PeldenixCargando.RemoveCargando(Me)

            If resultado.Resultado = ApiEstado.OK Then
                Limpiar()
                ConfigTipoDocActual = New ConfigTipoDoc

                Await CargarConfigTipoDoc()

                PeldenixNotificacion.Mostrar("Configuración actualizada correctamente", "Configuración ", 3, Nothing, Brushes.Green)
            Else
                PeldenixMensaje.Mostrar(resultado.DetalleTexto(),
                                 "Error",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Error)
            End If

        End If

    End Sub

    Private Async Sub btnEliminar_Click(sender As Object, e As RoutedEventArgs)

        ' An Id in ConfigTipoDocActual is the sign that a configuration is selected; an office
        ' typed or preselected after Limpiar is not. The record deleted is ConfigTipoDocActual.
        If ConfigTipoDocActual.IdConfigTipoDoc Is Nothing Then
            PeldenixNotificacion.Mostrar("Debe de seleccionar una configuracion para poder eliminarla.", "Tesoreria")
            Return
        End If

        ' The delete goes ahead only on an explicit Yes; No or closing the box returns with
        ' nothing changed.
        Dim resp = PeldenixMensaje.Mostrar("¿Está seguro de que desea eliminar esta configuracion?",
                                        "Confirmar eliminación", MessageBoxButton.YesNo, MessageBoxImage.Question)

        If resp <> MessageBoxResult.Yes Then Return

        Dim resultado = ApiTesoreria.EliminarConfigTipoDoc(ConfigTipoDocActual)

        If resultado.Resultado = ApiEstado.OK Then

            Limpiar()
            ConfigTipoDocActual = New ConfigTipoDoc

            PeldenixNotificacion.Mostrar("Configuracion eliminada correctamente", "Tesoreria", 3, Nothing, Brushes.Green)

            ' The overlay covers only the grid reload that follows a successful delete.
            PeldenixCargando.SetCargando(Me, "Cargando...")

            Await CargarConfigTipoDoc()

            PeldenixCargando.RemoveCargando(Me)

        End If

    End Sub

    ''' <summary>
    ''' Clears and unlocks the numbering fields and the year checkbox while keeping IdConfigTipoDoc,
    ''' so the next save updates the same record with the new numbering.
    ''' </summary>
    Private Sub btnNuevoConsecutivo_Click(sender As Object, e As RoutedEventArgs)
        txbPrefijo.ValordelControl = Nothing
        txbSufijo.ValordelControl = Nothing
        txbPrefijo.SoloLectura = False
        txbSufijo.SoloLectura = False
        ChbAsignarAnio.IsChecked = False
        ChbAsignarAnio.IsEnabled = True

    End Sub

    ''' <summary>
    ''' Restores the prefix and suffix from ConfigTipoDocActual, which changes only when
    ''' GetConfigTipoDoc runs on save; after a failed save those are the values that save sent.
    ''' </summary>
    Private Sub btnCancelarCambios_Click(sender As Object, e As RoutedEventArgs)
        txbPrefijo.ValordelControl = Nothing
        txbSufijo.ValordelControl = Nothing
        txbPrefijo.ValordelControl = ConfigTipoDocActual.Consecutivo.Prefijo
        txbSufijo.ValordelControl = ConfigTipoDocActual.Consecutivo.Sufijo
        txbPrefijo.SoloLectura = True
        txbSufijo.SoloLectura = True
    End Sub

    ''' <summary>
    ''' Unchecking clears and disables the field, so GetConfigTipoDoc picks up the cleared control
    ''' for this voucher.
    ''' </summary>
    Private Sub ChbAnulacionPresupuestal_Checked(sender As Object, e As RoutedEventArgs)
        If ChbAnulacionPresupuestal.IsChecked Then
            txbAnulacionPresupuestal.IsEnabled = True
        Else
            txbAnulacionPresupuestal.ValordelControl = Nothing
            txbAnulacionPresupuestal.IsEnabled = False
        End If
    End Sub

    Private Sub ChbRegistroPresupuestal_Checked(sender As Object, e As RoutedEventArgs)
        If ChbRegistroPresupuestal.IsChecked Then
            txbRegistroPresupuestal.IsEnabled = True
        Else
            txbRegistroPresupuestal.ValordelControl = Nothing
            txbRegistroPresupuestal.IsEnabled = False
        End If
    End Sub

    Private Sub ChbAsignarAnio_Checked(sender As Object, e As RoutedEventArgs)

    End Sub
    Private Sub ChbAsignarAnio_Unchecked(sender As Object, e As RoutedEventArgs)
    End Sub

    ''' <summary>
    ''' Builds a sample number from the current controls. With prefix "FAC", year checked and no
    ''' suffix, the parts are "FAC", the current year and "00001", and the result
    ''' "FAC-&lt;year&gt;-00001" is shown in black, upright type.
    ''' </summary>
    Private Sub ActualizarEjemploConsecutivo(sender As Object, e As EventArgs)
        ' Obtener los valores actuales de los controles de prefijo, año y sufijo
        Dim prefijo As String = txbPrefijo.ValordelControl
        Dim incluirAnio As Boolean = ChbAsignarAnio.IsChecked
        Dim sufijo As String = txbSufijo.ValordelControl
        ' Determinación del número secuencial
        Dim numeroSecuencial As String = "00001"
        ' Construir el ejemplo de consecutivo
        Dim partes As New List(Of String)()

        ' Agregar el prefijo si no está vacío
        If Not String.IsNullOrEmpty(prefijo) Then
            partes.Add(prefijo)
        End If

        ' Agregar el año si el CheckBox está marcado
        If incluirAnio Then
            ' The year comes from the local clock at the moment the preview is built, so it is
            ' only an illustration.
            partes.Add(DateTime.Now.Year.ToString())
        End If

        partes.Add(numeroSecuencial)

        ' Agregar el sufijo si no está vacío
        If Not String.IsNullOrEmpty(sufijo) Then
            partes.Add(sufijo)
        End If

        ' Unir las partes con guiones
        Dim ejemploConsecutivo As String = String.Join("-", partes)

        ' Mostrar el ejemplo en el TextBlock txtVistaPrevia
        If partes.Count = 1 AndAlso partes(0) = numeroSecuencial Then
            txtVistaPrevia.Text = numeroSecuencial
            txtVistaPrevia.Foreground = Brushes.Gray
        Else
            txtVistaPrevia.Text = ejemploConsecutivo
            txtVistaPrevia.Foreground = Brushes.Black
        End If

        ' Si no hay prefijo, año ni sufijo, mostrar "solo número" en gris e itálica
        If String.IsNullOrEmpty(prefijo) AndAlso
                Not incluirAnio AndAlso
                String.IsNullOrEmpty(sufijo) Then

            ' Runs after the text set above. When prefix, year and suffix are all empty, this
            ' overwrites that text. FontStyle is set on both branches, so italic from an earlier
            ' empty state does not remain.
            txtVistaPrevia.Text = $"{numeroSecuencial} (solo número)"
            txtVistaPrevia.Foreground = Brushes.Gray
            txtVistaPrevia.FontStyle = FontStyles.Italic
        Else
            txtVistaPrevia.FontStyle = FontStyles.Normal
        End If

    End Sub

    Private Sub cbxTipoDocumento_CambioTexto(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)

    End Sub

    Private Sub txbOficina_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        ' A blank office leaves the voucher field's OficinaControl as it was.
        If Not String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            txbTipoComprobante.OficinaControl = txbOficina.ValordelControl
        End If
    End Sub

    Private Sub txbTipoComprobante_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)

    End Sub

    Private Sub txbTipoComprobante_SaleControl(sender As Object, e As EventArgs)

    End Sub

    Private Sub cbxTipoDocumento_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Dim Seleccionado = cbxTipoDocumento.ValordelControl
        ' ND and NC both filter the accounting voucher lookup by "NC"; any other type code is
        ' passed through unchanged, so "ND" becomes "NC" and "FV" stays "FV".
        If Seleccionado = "ND" OrElse Seleccionado = "NC" Then
            txbTipoComprobante.TipoComprobante = "NC"
        Else
            txbTipoComprobante.TipoComprobante = cbxTipoDocumento.ValordelControl
        End If

    End Sub

    Private Sub txbAnulacionContable_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)

    End Sub

    Private Sub txbAnulacionContable_SaleControl(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Reloads only the grid; the lookup lists, the controls and ConfigTipoDocActual stay as they
    ''' are.
    ''' </summary>
    Private Async Sub btnRefrescar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Cargando...")
        Await CargarConfigTipoDoc()
        PeldenixCargando.RemoveCargando(Me)
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        SetLogger()

        If Me.CargoForm = False Then

            CargarImagenesFormulario()

            CrearGrillaConfigTipoDoc()

            ' The overlay is created once, each later step only changes its text, and it is
            ' removed after the last loader.
            PeldenixCargando.SetCargando(Me, "Cargando tipos de comprobante...")

            ' The loaders run one after another. Each one reports its own failure and returns
            ' True, so a failed lookup does not stop the ones after it.
            Await CargarTiposComprobantesContables()

            PeldenixCargando.SetText("Cargando tipos de comprobante de presupuesto...", Me)

            Await CargarTiposComprobantesPresupuestales()

            PeldenixCargando.SetText("Cargando oficinas...", Me)

            Await CargarOficinas()

            PeldenixCargando.SetText("Cargando tipos de documento...", Me)

            Await CargarTiposDocumento()

            PeldenixCargando.SetText("Cargando configuraciones...", Me)

            Await CargarConfigTipoDoc()

            PeldenixCargando.RemoveCargando(Me)

            ' Permissions are applied only after loading, and they act on the buttons and fields
            ' that the loaders have just filled.
            ValidarTransaccion()

            Me.CargoForm = True

        End If

        ' Focus moves to the office field on every Loaded, including ones that skip loading.
        Me.txbOficina.Enfocar()
    End Sub

    ''' <summary>
    ''' The grid is cleared only when the call succeeds. An empty result leaves the grid empty and
    ''' shows a notice, and a failed call keeps the rows already shown.
    ''' </summary>
    Private Async Function CargarConfigTipoDoc() As Task(Of Boolean)

        Dim resultado = Await Task.Run(Function() ApiTesoreria.GetConfigsTipoDoc())

        If resultado.Item1.Resultado = ApiEstado.OK Then

            gridListaConfigTipoDoc.Datos = Nothing

            Dim ListaConfig = resultado.Item2

            If ListaConfig IsNot Nothing AndAlso ListaConfig.Count > 0 Then
                gridListaConfigTipoDoc.Datos = ListaConfig
            Else
                PeldenixNotificacion.Mostrar("No existen configuraciones", "Configuración")
            End If

        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(),
                         "Error Cargando la lista de configuraciones",
                         MessageBoxButton.OK, MessageBoxImage.Error)

        End If

        Return True
    End Function

End Class
