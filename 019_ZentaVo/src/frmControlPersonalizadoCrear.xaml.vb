' Maintains two linked catalogs through ApiContabilidad: custom control types, and custom controls
' that each belong to a type. On first load the lists are fetched off the UI thread, the types are
' bound to gridTipoControl, and picking a type row filters the preloaded controls into
' gridControl. Each editor is backed by a current object. The Set methods copy a record into the
' fields and make it current, and the Get methods write the fields back into that same object, so
' a save updates the loaded record or a fresh one after clearing. After a save or delete,
' LimpiarFormulario clears both editors and reloads the data. The form also registers with
' Observable so the third-party list is refreshed when that event is raised.
Imports System.Xaml
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports MelnoLia
Imports AlbeNor

Public Class frmControlPersonalizadoCrear
    Implements IObserver
    ''' <summary>
    ''' Full list of types from the last load, searched locally by code when the sequence box loses
    ''' focus and when looking up a type name for a control.
    ''' </summary>
    Private listaControlesTipo As New List(Of ControlPersonalizadoTipo)
    ''' <summary>
    ''' Every control from the last load, not just one type's; GridTipoControl_SeleccionaItem
    ''' filters it into gridControl by TipoControl.
    ''' </summary>
    Private listaControlesPersonalizados As New List(Of ControlPersonalizado)
    ''' <summary>
    ''' Type being edited. GetControlPersonalizadoTipo writes into this instance, so its CodTipo
    ''' comes from whatever record SetControlPersonalizadoTipo loaded, not from the sequence
    ''' textbox.
    ''' </summary>
    Private ControlTipoActual As New ControlPersonalizadoTipo
    ''' <summary>
    ''' Control being edited. Its TipoControl is kept across GetControl calls, so a loaded control
    ''' keeps its type when saved.
    ''' </summary>
    Private ControlActual As New ControlPersonalizado
    ''' <summary>
    ''' Set only at the end of UserControl_Loaded so grid setup, data loading and the Observable
    ''' subscription happen once even if Loaded fires again.
    ''' </summary>
    Private cargoForm As Boolean = False

    Private Sub CargarImagenesBotones()
        imgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        imgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        imgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Binds each column to a ControlPersonalizadoTipo property by the name in Dato; a renamed
    ''' property breaks its column.
    ''' </summary>
    Sub CrearGrillaTipoControl()
        Dim listaColumnas As ListaColumnaGrilla
        listaColumnas = New ListaColumnaGrilla
        listaColumnas.Add(New ColumnaGrilla With {
           .Dato = "CodTipo",
           .Titulo = "Sec",
           .TipoDato = TipoDatoGrilla.Texto,
           .AlineacionHeader = HorizontalAlignment.Center,
           .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {
           .Dato = "NomTipo",
           .Titulo = "Nombre del Tipo",
           .TipoDato = TipoDatoGrilla.Texto,
           .AutoAncho = True,
           .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {
           .Dato = "NomDatoSolicitado",
           .Titulo = "Nombre Corto",
           .TipoDato = TipoDatoGrilla.Texto,
           .AlineacionHeader = HorizontalAlignment.Center,
           .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {
           .Dato = "Descripcion",
           .Titulo = "Descripción",
           .TipoDato = TipoDatoGrilla.Texto,
           .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {
           .Dato = "ControlxTercero",
           .Titulo = "Tercero",
           .TipoDato = TipoDatoGrilla.Booleano,
           .AlineacionHeader = HorizontalAlignment.Center,
           .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {
           .Dato = "solonumeros",
           .Titulo = "Solo Numeros",
           .TipoDato = TipoDatoGrilla.Booleano,
           .AlineacionHeader = HorizontalAlignment.Center,
           .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {
            .Dato = "Estado",
            .Titulo = "Estado",
            .TipoDato = TipoDatoGrilla.Texto,
            .Alineacion = HorizontalAlignment.Center,
            .AlineacionHeader = HorizontalAlignment.Center})
        gridTipoControl.Columnas = listaColumnas
    End Sub

    ''' <summary>
    ''' Columns for the controls grid; Dato values must match ControlPersonalizado property names.
    ''' </summary>
    Sub CrearGrillaControlPersonalizado()
        Dim listaColumnas As ListaColumnaGrilla
        listaColumnas = New ListaColumnaGrilla

        listaColumnas.Add(New ColumnaGrilla With {
           .Dato = "TipoControl",
           .Titulo = "Tipo",
           .TipoDato = TipoDatoGrilla.Texto,
           .AlineacionHeader = HorizontalAlignment.Center,
           .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {
           .Dato = "Codigo",
           .Titulo = "Codigo del Control",
           .TipoDato = TipoDatoGrilla.Texto,
           .AlineacionHeader = HorizontalAlignment.Center,
           .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {
           .Dato = "NomControl",
           .Titulo = "Nombre del Control",
           .TipoDato = TipoDatoGrilla.Texto,
           .AutoAncho = True,
           .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {
           .Dato = "Tercero",
           .Titulo = "Tercero",
           .TipoDato = TipoDatoGrilla.Texto,
           .AlineacionHeader = HorizontalAlignment.Center,
           .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {
            .Dato = "Estado",
            .Titulo = "Estado",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center})

        gridControl.Columnas = listaColumnas
    End Sub

    ''' <summary>
    ''' IsChecked must hold a value here, because .Value is read directly. CodTipo is not assigned,
    ''' so a type loaded from the grid keeps its code and a fresh instance keeps its default.
    ''' </summary>
    Private Function GetControlPersonalizadoTipo() As ControlPersonalizadoTipo
        ControlTipoActual.NomTipo = txbNombreTipoControl.ValordelControl
        ControlTipoActual.NomDatoSolicitado = txbNombreCortoTipoControl.ValordelControl
        ControlTipoActual.Descripcion = txbDescripcionTipoControl.ValordelControl
        ControlTipoActual.ControlxTercero = chxTercero.IsChecked.Value
        ControlTipoActual.solonumeros = chxSoloNumero.IsChecked.Value
        ControlTipoActual.Estado = cbxEstadoTipoControl.ValordelControl
        Return ControlTipoActual
    End Function

    ''' <summary>
    ''' Replaces the current object rather than copying into it, so later edits through
    ''' GetControlPersonalizadoTipo change the same instance that came from the grid or list.
    ''' </summary>
    Private Sub SetControlPersonalizadoTipo(ControlTipo As ControlPersonalizadoTipo)
        ControlTipoActual = ControlTipo
        txbSecuencialTipoControl.ValordelControl = ControlTipoActual.CodTipo
        txbNombreTipoControl.ValordelControl = ControlTipoActual.NomTipo
        txbNombreCortoTipoControl.ValordelControl = ControlTipoActual.NomDatoSolicitado
        txbDescripcionTipoControl.ValordelControl = ControlTipoActual.Descripcion
        cbxEstadoTipoControl.ValordelControl = ControlTipoActual.Estado
        chxTercero.IsChecked = ControlTipoActual.ControlxTercero
        chxSoloNumero.IsChecked = ControlTipoActual.solonumeros
    End Sub

    ''' <summary>
    ''' Returns Nothing, after showing a message, only when the control has no type yet and no type
    ''' row is selected; GuardarControl then skips the save.
    ''' </summary>
    Private Function GetControl() As ControlPersonalizado

        Dim ControlTipo As ControlPersonalizadoTipo
        ControlTipo = gridTipoControl.ItemSeleccionado

        ControlActual.Codigo = txbCodigoControl.ValordelControl
        ControlActual.NomControl = txbNombreControl.ValordelControl

        Dim CodTercero As String = txbTercero.ValordelControl

        ' TryParse leaves 0 in Tercero when the text is not a whole number, for example an empty
        ' box gives 0 and "123" gives 123.
        Long.TryParse(CodTercero, ControlActual.Tercero)

        ControlActual.Estado = cbxEstadoControl.SelectedValue

        ' A type is taken from the grid only while TipoControl is still 0, so a control loaded for
        ' editing keeps its original type even if another type row is selected.
        If ControlActual.TipoControl = 0 Then
            If IsNothing(ControlTipo) Then
                PeldenixMensaje.Mostrar("Debe seleccionar un tipo de control.", "Error")
                Return Nothing
            End If
            ControlActual.TipoControl = ControlTipo.CodTipo
        End If

        Return ControlActual
    End Function

    Private Sub SetControl(Control As ControlPersonalizado)
        ControlActual = Control
        txbCodigoControl.ValordelControl = ControlActual.Codigo
        txbNombreControl.ValordelControl = ControlActual.NomControl
        txbTercero.ValordelControl = ControlActual.Tercero
        cbxEstadoControl.SelectedValue = ControlActual.Estado
    End Sub

    ''' <summary>
    ''' Unlocks the sequence box and swaps in a new ControlPersonalizadoTipo, so the next save is
    ''' treated as a new type; Estado defaults to "V".
    ''' </summary>
    Private Sub LimpiarFormularioControlesTipo()
        txbSecuencialTipoControl.ValordelControl = Nothing
        txbSecuencialTipoControl.SoloLectura = False
        txbNombreTipoControl.ValordelControl = Nothing
        txbNombreCortoTipoControl.ValordelControl = Nothing
        txbDescripcionTipoControl.ValordelControl = Nothing
        chxTercero.IsChecked = False
        chxSoloNumero.IsChecked = False
        cbxEstadoTipoControl.SelectedValue = "V"
        ControlTipoActual = New ControlPersonalizadoTipo
    End Sub

    ''' <summary>
    ''' Same reset for the control editor: new ControlPersonalizado, code box editable again, Estado
    ''' "V".
    ''' </summary>
    Private Sub LimpiarFormularioControles()
        txbCodigoControl.ValordelControl = Nothing
        txbCodigoControl.SoloLectura = False
        txbNombreControl.ValordelControl = Nothing
        txbTercero.ValordelControl = Nothing
        cbxEstadoControl.SelectedValue = "V"
        ControlActual = New ControlPersonalizado
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    ''' <summary>
    ''' The save call runs synchronously on the UI thread between showing and removing the loading
    ''' overlay; on success the whole form is cleared and reloaded, on failure the entered values
    ''' stay.
    ''' </summary>
    Private Sub GuardarControl()
        Dim ControlPersonalizado As ControlPersonalizado = GetControl()
        If Not IsNothing(ControlPersonalizado) Then
            PeldenixCargando.SetCargando(Me, "Guardando Datos...")
            Dim resultcp = ApiContabilidad.GuardarControlPersonalizado(ControlPersonalizado)
            PeldenixCargando.RemoveCargando(Me)
            If resultcp.Item1.Resultado = ApiEstado.OK Then
                LimpiarFormulario()
            Else
                PeldenixMensaje.Mostrar(resultcp.Item1.DetalleTexto, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The form is cleared and reloaded whether the delete succeeds or fails; only the failure
    ''' shows the API detail text.
    ''' </summary>
    Private Sub EliminarCpTipo(codCpTipo As Object)
        PeldenixCargando.SetCargando(Me, "Eliminado Control Personalizado Tipo...")
        Dim result = ApiContabilidad.EliminarCotrolTipo(codCpTipo)
        PeldenixCargando.RemoveCargando(Me)
        If result.Item1.Resultado = ApiEstado.OK Then
            LimpiarFormulario()
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error")
            LimpiarFormulario()
        End If
    End Sub

    ''' <summary>
    ''' Mirrors EliminarCpTipo for a single control, keyed by its Codigo.
    ''' </summary>
    Private Sub EliminarControlPersonalizado(codCp As Object)
        PeldenixCargando.SetCargando(Me, "Eliminado Control Personalizado...")
        Dim result = ApiContabilidad.EliminarControlPersonalizado(codCp)
        PeldenixCargando.RemoveCargando(Me)
        If result.Item1.Resultado = ApiEstado.OK Then
            LimpiarFormulario()
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error")
            LimpiarFormulario()
        End If
    End Sub

    ''' <summary>
    ''' Loads the double-clicked type into the editor and locks the sequence box so the code of an
    ''' existing type cannot be edited.
    ''' </summary>
    Private Sub GridTipoControl_SeleccionaItemDobleClick(sender As Object, e As KeyEventArgs)
        Dim ControlTipo As ControlPersonalizadoTipo = gridTipoControl.ItemSeleccionado
        If Not IsNothing(ControlTipo) Then
            SetControlPersonalizadoTipo(ControlTipo)
            txbSecuencialTipoControl.SoloLectura = True
        End If
    End Sub

    ''' <summary>
    ''' Looks the typed code up only in the locally loaded list. For example, entering 5 when type 5
    ''' is loaded opens it for editing and locks the box, while an unknown number leaves the editor
    ''' as a new type.
    ''' </summary>
    Private Sub TxbSecuencialTipoControl_SaleControl(sender As Object, e As EventArgs)
        Dim numc = txbSecuencialTipoControl.ValordelControl
        If numc > 0 Then
            Dim contpXCod As List(Of ControlPersonalizadoTipo) = listaControlesTipo.Where(Function(a) a.CodTipo = numc).ToList
            If contpXCod.Count > 0 Then
                SetControlPersonalizadoTipo(contpXCod(0))
                txbSecuencialTipoControl.SoloLectura = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the double-clicked control and locks its code, which is what BtnEliminarControl_Click
    ''' later uses as the delete key.
    ''' </summary>
    Private Sub GridControl_SeleccionaItemDobleClick(sender As Object, e As EventArgs)
        Dim ControlPersonalizado As ControlPersonalizado = gridControl.ItemSeleccionado
        If Not IsNothing(ControlPersonalizado) Then
            SetControl(ControlPersonalizado)
            txbCodigoControl.SoloLectura = True
        End If
    End Sub

    Private Sub BtnAgregarControlTipo_Click(sender As Object, e As RoutedEventArgs)
        GuardarControlTipo()
    End Sub

    Private Sub BtnAgregarControl_Click(sender As Object, e As RoutedEventArgs)
        GuardarControl()
    End Sub

    ''' <summary>
    ''' Matches codes without regard to case, so "ab01" finds "AB01". The question is asked only
    ''' when the owning type is in listaControlesTipo; otherwise result stays Nothing and nothing
    ''' changes.
    ''' </summary>
    Private Sub TxbCodigoControl_SaleControl(sender As Object, e As EventArgs)
        Dim numc = txbCodigoControl.ValordelControl
        If Not String.IsNullOrWhiteSpace(numc) Then
            Dim contpXCod As List(Of ControlPersonalizado) = listaControlesPersonalizados.Where(Function(a) a.Codigo.ToLower = numc.ToString.ToLower).ToList
            If contpXCod.Count > 0 Then
                Dim ListapXtipo As List(Of ControlPersonalizadoTipo) = listaControlesTipo.Where(Function(a) a.CodTipo = contpXCod(0).TipoControl).ToList
                Dim result As Object = Nothing
                If ListapXtipo.Count > 0 Then result = PeldenixMensaje.Mostrar("El codigo ya pertenece al tipo de control '" & ListapXtipo(0).NomTipo & "' ¿ desea modificarlo ?", "", MessageBoxButton.YesNo)
                If Not IsNothing(result) Then
                    ' Yes switches the editor to the existing control; No clears the control
                    ' editor and returns focus so a different code can be typed.
                    If result = MessageBoxResult.Yes Then
                        SetControl(contpXCod(0))
                        txbCodigoControl.SoloLectura = True
                    ElseIf result = MessageBoxResult.No Then
                        LimpiarFormularioControles()
                        txbCodigoControl.Enfocar()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acts only when ControlTipoActual carries a positive CodTipo, and asks for confirmation
    ''' first.
    ''' </summary>
    Private Sub BtnCpTipo_Click(sender As Object, e As RoutedEventArgs)
        If ControlTipoActual.CodTipo > 0 Then
            If PeldenixMensaje.Mostrar("¿Desea eliminar el tipo de control personalizado?", "Mensaje", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                EliminarCpTipo(ControlTipoActual.CodTipo)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Requires a non-blank Codigo on the current control before offering the delete.
    ''' </summary>
    Private Sub BtnEliminarControl_Click(sender As Object, e As RoutedEventArgs)
        If Not String.IsNullOrWhiteSpace(ControlActual.Codigo) Then
            If PeldenixMensaje.Mostrar("¿Desea eliminar el  control personalizado?", "Mensaje", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                EliminarControlPersonalizado(ControlActual.Codigo)
            End If
        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Grid columns are defined before any data is bound. Controls load before types so the full
    ''' list is ready when a type row is selected and filtered. The Observable subscription comes
    ''' after the terceros list exists.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CrearGrillaTipoControl()
            CrearGrillaControlPersonalizado()
            CargarImagenesBotones()
            PeldenixCargando.SetCargando(Me, "Cargando Controles Personalizados")
            Await CargarControlPersonalizado()
            PeldenixCargando.SetText("Cargando Controles Tipo", Me)
            Await CargarControlesPersonalizadoTipo()
            Await TraerNumSiguienteControlTipo()
            PeldenixCargando.SetText("Cargando Terceros", Me)
            Await CargarTercerosControl()
            PeldenixCargando.RemoveCargando(Me)
            Observable.Attach(Me)
            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Async Sub, so callers continue before the reload finishes. The type list is emptied first,
    ''' which means sequence lookups find nothing until CargarControlesPersonalizadoTipo completes.
    ''' Terceros are not reloaded here.
    ''' </summary>
    Private Async Sub LimpiarFormulario()
        LimpiarFormularioControlesTipo()
        LimpiarFormularioControles()
        listaControlesTipo = New List(Of ControlPersonalizadoTipo)

        PeldenixCargando.SetCargando(Me, "Cargando Controles Personalizados")
        Await CargarControlPersonalizado()
        PeldenixCargando.SetText("Cargando Controles Tipo", Me)
        Await CargarControlesPersonalizadoTipo()
        Await TraerNumSiguienteControlTipo()
        PeldenixCargando.RemoveCargando(Me)
    End Sub

    ''' <summary>
    ''' The API call runs on a worker thread; after Await the code is back on the UI context, where
    ''' the grid can be assigned. Item2 is used without checking the status in Item1, and the result
    ''' is always True.
    ''' </summary>
    Private Async Function CargarControlesPersonalizadoTipo() As Task(Of Boolean)
        Dim result = Await Task.Run(Function() ApiContabilidad.GetControlPersonalizadoTipo)
        listaControlesTipo = result.Item2
        gridTipoControl.Datos = listaControlesTipo
        Return True
    End Function

    ''' <summary>
    ''' Only stores the list; gridControl is filled later, when a type row is selected.
    ''' </summary>
    Private Async Function CargarControlPersonalizado() As Task(Of Boolean)
        Dim result = Await Task.Run(Function() ApiContabilidad.GetControlPersonalizado)
        listaControlesPersonalizados = result.Item2
        Return True
    End Function

    ''' <summary>
    ''' The list on txbTercero is replaced only on an OK status with data, so a failed reload keeps
    ''' the previous list.
    ''' </summary>
    Private Async Function CargarTercerosControl() As Task(Of Boolean)
        Dim resultcliente = Await Task.Run(Function() ApiGeneral.GetTercero)
        If resultcliente.Item1.Resultado = ApiEstado.OK Then
            If Not IsNothing(resultcliente.Item2) Then txbTercero.ListaDatos = resultcliente.Item2
        End If
        Return True
    End Function

    ''' <summary>
    ''' Shows the next free type number from the API in the sequence box as the suggested code for a
    ''' new type; GetControlPersonalizadoTipo does not read that box back.
    ''' </summary>
    Private Async Function TraerNumSiguienteControlTipo() As Task(Of Boolean)
        Dim result = Await Task.Run(Function() ApiContabilidad.GetNumSiguienteControlPersonalizadoTipo)
        Dim bdNumControl As Integer = result.Item2
        txbSecuencialTipoControl.ValordelControl = bdNumControl
        Return True
    End Function


    ''' <summary>
    ''' On failure the entered values are kept and only the suggested sequence number is refreshed;
    ''' on success LimpiarFormulario clears and reloads everything.
    ''' </summary>
    Private Async Sub GuardarControlTipo()
        Dim ControlPersonalizadoTipo As ControlPersonalizadoTipo = GetControlPersonalizadoTipo()
        If Not IsNothing(ControlPersonalizadoTipo) Then
            PeldenixCargando.SetCargando(Me, "Guardando Datos...")
            Dim result = ApiContabilidad.GuardarControlPersonalizadoTipo(ControlPersonalizadoTipo)
            PeldenixCargando.RemoveCargando(Me)
            If result.Item1.Resultado = ApiEstado.OK Then
                LimpiarFormulario()
            Else
                PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error")
                Await TraerNumSiguienteControlTipo()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads only the types and next sequence number; the controls list and terceros are left as
    ''' they are.
    ''' </summary>
    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Cargando Tipo Controles")
        Await CargarControlesPersonalizadoTipo()
        Await TraerNumSiguienteControlTipo()
        PeldenixCargando.RemoveCargando(Me)
    End Sub

    ''' <summary>
    ''' Shows the selected type's controls, for example type 3 lists every loaded control with
    ''' TipoControl 3. It then clears both editors, so a new control saved next takes its type from
    ''' this selection through GetControl.
    ''' </summary>
    Private Async Sub GridTipoControl_SeleccionaItem(sender As Object, e As SelectedItemChangedEventArgs)
        Dim ControlPersonalizadoTipo As ControlPersonalizadoTipo = gridTipoControl.ItemSeleccionado
        If Not IsNothing(ControlPersonalizadoTipo) Then
            Dim listaCpTipo As Object = Nothing
            If Not IsNothing(listaControlesPersonalizados) Then listaCpTipo = listaControlesPersonalizados.Where(Function(a) a.TipoControl = ControlPersonalizadoTipo.CodTipo).ToList
            gridControl.Datos = listaCpTipo
            LimpiarFormularioControlesTipo()
            LimpiarFormularioControles()
            Await TraerNumSiguienteControlTipo()
        End If
    End Sub

    ''' <summary>
    ''' Prints the current rows of gridControl, which are the controls of the selected type. The
    ''' header line maps Estado "V" to "Vigente" and any other value to "Inactivo", for example
    ''' "Tipo de Control: 3 - Name, Estado: Vigente.".
    ''' </summary>
    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        Dim ControlPersonalizadoTipo As ControlPersonalizadoTipo
        If IsNothing(gridTipoControl.ItemSeleccionado) Then
            Return
        End If

        ControlPersonalizadoTipo = gridTipoControl.ItemSeleccionado

        Dim prmt = "Tipo de Control: " & ControlPersonalizadoTipo.CodTipo & " - " & ControlPersonalizadoTipo.NomTipo & ", Estado: " & IIf(ControlPersonalizadoTipo.Estado = "V", "Vigente", "Inactivo") & "."
        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        Dim reporte = Await ReportHelper.GetReporteFromGrilla(gridControl, "Controles Persononalizado del Tipo", Nothing, False, prmt)
        PeldenixCargando.RemoveCargando(Me)
        PeldenixRptVisualizar.PrevisualizarReporte(reporte)
    End Sub

    ''' <summary>
    ''' Only the ActualizarTerceros event is handled, by reloading the third-party list; other event
    ''' types are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarTercerosControl()
        End Select
    End Sub

End Class
