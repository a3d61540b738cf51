' The form lets a user create, edit and delete discount agreements (Descuentos) through a grid and
' a set of entry fields, with all storage done by ApiFacturacion. On first load it builds the grid
' columns and fetches agreements and then promotions off the UI thread. It then adds a delete
' action to the grid menu, proposes the next code and registers as an observer. Selecting a grid
' row loads that item into ConvenioActual and into the fields; saving validates the fields, fills
' ConvenioActual through GetConvenio, sends it, then reloads the list and clears the form. The
' field tipo, kept in step with the type combo, decides which value control is shown, validated
' and read.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging

Imports VelraRo.Conexion
Imports VelraRo
Imports ZalvaBex
Imports ElreNor
Imports AlbeNor


Public Class frmConvenioCrear
    Implements IObserver
    ''' <summary>
    ''' Object that GetConvenio writes into and returns; after a grid row is selected it is that
    ''' row's own item, so edits land on that instance until LimpiarConvenio replaces it.
    ''' </summary>
    Private ConvenioActual As New Descuentos
    ''' <summary>
    ''' Last list loaded by CargarListaConvenio, read by GenerarCodigoConvenio to find the highest
    ''' existing code.
    ''' </summary>
    Private ListaConvenios As New List(Of Descuentos)
    ''' <summary>
    ''' Guards UserControl_Loaded so setup, the added menu handler and the observer registration
    ''' happen once even if Loaded is raised again.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Mirrors the type combo's value; GetConvenio and btnGuardar_Click branch on it, so it only
    ''' changes through cbxTipoDescuento_ComboSelectionChanged.
    ''' </summary>
    Dim tipo As String = ""
    Private Sub CargarImagenesFormulario()
        ' Relative pack URIs resolve to image resources inside the AlbeNor assembly.
        Me.ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        Me.ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        Me.ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub
    Private Sub CrearGrillaListaDescuentos()
        Dim listaColumnas As New ListaColumnaGrilla

        ' Dato names the Descuentos property bound to the column, Titulo its header text.
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Tipo", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ' FormatoDato "0.00" shows two decimals, so a Valor of 15 appears as 15.00.
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "0.00", .AlineacionHeader = HorizontalAlignment.Right, .Alineacion = HorizontalAlignment.Right})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "RequiereReferencia", .Titulo = "Req.", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "TituloReferencia", .Titulo = "Titulo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "UsuarioMod", .Titulo = "Usuario Mod", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "FechaMod", .Titulo = "Fecha Mod", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "TerminalMod", .Titulo = "Terminal Mod", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Activo", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        gridListaDescuentos.Columnas = listaColumnas
    End Sub

    ''' <summary>
    ''' Acts only when the code box is empty, so a code typed in or loaded from a selected row is
    ''' never overwritten.
    ''' </summary>
    Private Sub GenerarCodigoConvenio()
        If String.IsNullOrWhiteSpace(txbCodConvenio.ValordelControl) Then
            If ListaConvenios.Count > 0 Then
                ' Sorting ascending by Codigo and taking the last item gives the highest code;
                ' with codes 3, 7 and 5 it picks 7.
                Dim ConvenioSelect = ListaConvenios.OrderBy(Function(P) P.Codigo).ToList.Last
                ' Codigo + 1L is numeric addition, converted to String on assignment, so 7 becomes
                ' "8".
                Dim CodigoNuevo As String = ConvenioSelect.Codigo + 1L
                txbCodConvenio.ValordelControl = CodigoNuevo
                txbDescripcion.Enfocar()
            Else
                ' With no agreements loaded, numbering starts at 1.
                txbCodConvenio.ValordelControl = "1"
                txbDescripcion.Enfocar()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the three codes PR, PF and PV change the layout; any other value leaves the visibility
    ''' as it was.
    ''' </summary>
    Private Sub cbxTipoDescuento_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        tipo = cbxTipoDescuento.ValordelControl
        Select Case tipo
            Case "PR"
                txbPromocion.Visibility = Visibility.Visible
                txbPorcentajeFijo.Visibility = Visibility.Collapsed
                txbPorcentajeVariable.Visibility = Visibility.Collapsed
                ' For PR the reference checkbox is disabled and cleared, and clearing it runs
                ' chbReferencia_Unchecked, which hides the title field.
                chbReferencia.IsEnabled = False
                chbReferencia.IsChecked = False
            Case "PF"
                txbPromocion.Visibility = Visibility.Collapsed
                txbPorcentajeFijo.Visibility = Visibility.Visible
                txbPorcentajeVariable.Visibility = Visibility.Collapsed
                ' PF and PV re-enable the checkbox but keep whatever check state it already had.
                chbReferencia.IsEnabled = True
            Case "PV"
                txbPromocion.Visibility = Visibility.Collapsed
                txbPorcentajeFijo.Visibility = Visibility.Collapsed
                txbPorcentajeVariable.Visibility = Visibility.Visible
                chbReferencia.IsEnabled = True
        End Select
    End Sub
    Private Sub chbReferencia_Checked(sender As Object, e As RoutedEventArgs)
        txbTituloReferencia.Visibility = Visibility.Visible
    End Sub

    Private Sub chbReferencia_Unchecked(sender As Object, e As RoutedEventArgs)
        txbTituloReferencia.Visibility = Visibility.Collapsed
    End Sub

    ''' <summary>
    ''' Each assignment sits in its own Try with an empty Catch, so a value that fails to convert
    ''' leaves that property at its previous value while the others are still filled.
    ''' </summary>
    Private Function GetConvenio() As Descuentos
        Try
            ConvenioActual.Codigo = txbCodConvenio.ValordelControl
        Catch ex As Exception

        End Try
        Try
            ConvenioActual.Nombre = txbDescripcion.ValordelControl
        Catch ex As Exception

        End Try

        Try
            ConvenioActual.Tipo = cbxTipoDescuento.ValordelControl
        Catch ex As Exception

        End Try
        Try
            ' Valor is read from the control matching tipo; for PR it is the selected promotion's
            ' Secuencial, and any other tipo leaves Valor unchanged.
            Select Case tipo
                Case "PR"
                    ConvenioActual.Valor = txbPromocion.ValordelControl
                Case "PF"
                    ConvenioActual.Valor = txbPorcentajeFijo.ValordelControl
                Case "PV"
                    ConvenioActual.Valor = txbPorcentajeVariable.ValordelControl
            End Select
        Catch ex As Exception

        End Try
        Try
            ConvenioActual.RequiereReferencia = chbReferencia.IsChecked
        Catch ex As Exception

        End Try
        Try
            ConvenioActual.TituloReferencia = txbTituloReferencia.ValordelControl
        Catch ex As Exception

        End Try

        Try
            ConvenioActual.Activo = cbxEstado.ValordelControl
        Catch ex As Exception

        End Try
        ' Audit fields are overwritten on every call with the logged-in user, the terminal and the
        ' current time.
        ConvenioActual.UsuarioMod = Parametros.UsuarioIngreso.Login
        ConvenioActual.TerminalMod = Parametros.UsuarioIngreso.Terminal
        ConvenioActual.FechaMod = Date.Now
        Return ConvenioActual
    End Function
    Private Sub LimpiarConvenio()
        ' A fresh instance stops later edits from changing the item still held by the grid.
        ConvenioActual = New Descuentos
        txbCodConvenio.ValordelControl = Nothing
        txbDescripcion.ValordelControl = Nothing
        txbPromocion.ValordelControl = Nothing
        ' Defaults are 1 for PF and 0 for PV; 1 lies inside the range btnGuardar_Click accepts for
        ' PF.
        txbPorcentajeFijo.ValordelControl = 1
        txbPorcentajeVariable.ValordelControl = 0
        txbTituloReferencia.ValordelControl = Nothing
        chbReferencia.IsChecked = False
        cbxEstado.ValordelControl = 1
        cbxTipoDescuento.ValordelControl = "PR"
        ' Runs after the code box is cleared, so a new code is always proposed from the current
        ' ListaConvenios.
        GenerarCodigoConvenio()
    End Sub

    Private Sub QuitarItem_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        Dim Convenio As Descuentos = gridListaDescuentos.ItemSeleccionado
        ' ItemSeleccionado may be Nothing when no row is chosen; QuitarItem then does nothing.
        QuitarItem((Convenio))
    End Sub


    ''' <summary>
    ''' Only the value control matching Convenio.Tipo receives Valor; the other two keep their
    ''' previous contents.
    ''' </summary>
    Private Sub SetConvenio(Convenio As Descuentos)
        txbCodConvenio.ValordelControl = Convenio.Codigo
        txbDescripcion.ValordelControl = Convenio.Nombre
        cbxTipoDescuento.ValordelControl = Convenio.Tipo
        Select Case Convenio.Tipo
            Case "PR"
                ' Int turns the stored Valor into a whole number such as 4, which is the form of
                ' the Secuencial values loaded into this selector.
                txbPromocion.ValordelControl = Int(Convenio.Valor)
            Case "PF"
                txbPorcentajeFijo.ValordelControl = Convenio.Valor
            Case "PV"
                txbPorcentajeVariable.ValordelControl = Convenio.Valor
        End Select
        chbReferencia.IsChecked = Convenio.RequiereReferencia
        txbTituloReferencia.ValordelControl = Convenio.TituloReferencia
        ' The state combo uses 1 for active and 0 for inactive, matching the default of 1 set on
        ' load and on clear.
        cbxEstado.ValordelControl = IIf(Convenio.Activo, 1, 0)
    End Sub

    Private Sub gridListaDescuentos_SeleccionaItem(sender As Object, e As EventArgs)
        ' Selections are ignored while the grid has no data, which is the case after an empty list
        ' is loaded.
        If Not IsNothing(gridListaDescuentos.Datos) Then
            Dim convenioSeleccionado As Object = gridListaDescuentos.ItemSeleccionado
            ' ConvenioActual now references the grid's item itself, so a save sends that same
            ' object back with edited fields.
            ConvenioActual = convenioSeleccionado
            SetConvenio(convenioSeleccionado)
        End If

    End Sub


    ''' <summary>
    ''' Enter on the last field moves focus to the save button for keyboard entry.
    ''' </summary>
    Private Sub cbxEstado_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnGuardar)
        End If
    End Sub


    ''' <summary>
    ''' Every check runs before any decision, so all invalid fields are marked at once; the record
    ''' is built and sent only when none failed.
    ''' </summary>
    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Dim algunError As Boolean = False

        If IsNothing(txbDescripcion.ValordelControl) Then
            algunError = True
            txbDescripcion.TieneErrorControl = True
        End If
        Select Case tipo
            Case "PR"
                If String.IsNullOrWhiteSpace(txbPromocion.ValordelControl) Then
                    algunError = True
                    PeldenixMensaje.Mostrar("Debe Seleccionar una Promocion ")
                    txbPromocion.TieneErrorControl = True
                End If
            Case "PF"
                ' Accepted range is above 0 up to 100: 0 and 150 are rejected, 100 passes.
                If txbPorcentajeFijo.ValordelControl > 100 Or txbPorcentajeFijo.ValordelControl <= 0 Then
                    algunError = True
                    PeldenixMensaje.Mostrar("El Porcentaje no puede ser Mayor a 100% o Menor a 0% ")
                    txbPorcentajeFijo.TieneErrorControl = True
                End If
            Case "PV"
                If IsNothing(txbPorcentajeVariable.ValordelControl) Then
                    algunError = True
                    txbPorcentajeVariable.TieneErrorControl = True
                End If
            Case Else

        End Select

        ' The reference title is required only while the reference checkbox is checked.
        If chbReferencia.IsChecked Then
            If IsNothing(txbTituloReferencia.ValordelControl) Then
                algunError = True
                PeldenixMensaje.Mostrar("Debe Ingresar el titulo de la Referencia ")
                txbTituloReferencia.TieneErrorControl = True
            End If

        End If

        If Not algunError Then
            Dim ConvenioG = GetConvenio()

            PeldenixCargando.SetCargando(Me, "Guardando Convenio...")
            ' The API call runs on the thread pool to keep the window responsive; Item1 of the
            ' returned tuple carries the status and error text.
            Dim ResultadoGuardar = Await Task.Run(Function() ApiFacturacion.GuardarDescuento(ConvenioG))
            PeldenixCargando.RemoveCargando(Me)
            If ResultadoGuardar.Item1.Resultado = ApiEstado.OK Then
                PeldenixMensaje.Mostrar("Convenio guardado Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
                ' The list is reloaded before clearing so the code proposed by LimpiarConvenio
                ' counts the record just saved.
                Await CargarListaConvenio()
                LimpiarConvenio()
            Else
                PeldenixMensaje.Mostrar(ResultadoGuardar.Item1.DetalleTexto, "No se Pudo Guardar El convenio", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Asks for confirmation, deletes by Codigo on a background thread, then reloads the grid
    ''' behind a loading overlay.
    ''' </summary>
    Private Async Sub QuitarItem(Convenio As Descuentos)
        If Not IsNothing(Convenio) Then
            If PeldenixMensaje.Mostrar($"¿Esta seguro que desea eliminar el Convenio {Convenio.Codigo} {Convenio.Nombre}?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                Dim ResultadoEliminado = Await Task.Run(Function() ApiFacturacion.EliminarDescuento(Convenio.Codigo))
                If ResultadoEliminado.Item1.Resultado = ApiEstado.OK Then
                    PeldenixMensaje.Mostrar("Datos Eliminados Correctamente", "Eliminado", MessageBoxButton.OK, MessageBoxImage.Information)
                    PeldenixCargando.RemoveCargando(Me)
                    PeldenixCargando.SetCargando(Me, "Cargando Lista de Convenios...")
                    Await CargarListaConvenio()
                    PeldenixCargando.RemoveCargando(Me)
                Else
                    PeldenixMensaje.Mostrar(ResultadoEliminado.Item1.DetalleTexto, "Error al Eliminar el Convenio", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            End If
        End If

    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub


    ''' <summary>
    ''' Clearing runs before the reload, so the proposed code comes from the list held before this
    ''' refresh.
    ''' </summary>
    Private Async Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarConvenio()
        Await CargarListaConvenio()
    End Sub

    ''' <summary>
    ''' Columns are defined before data arrives, and agreements load before GenerarCodigoConvenio so
    ''' the first proposed code uses the fetched list.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()
            CrearGrillaListaDescuentos()
            PeldenixCargando.SetCargando(Me, "Cargando Lista de Convenios...")
            Await CargarListaConvenio()
            PeldenixCargando.SetText("Cargando Lista de Promociones...", Me)
            Await CargarListaPromocion()
            PeldenixCargando.RemoveCargando(Me)
            ' The delete action is built in code and appended to the grid's context menu, wired to
            ' QuitarItem_ItemClick.
            Dim ItemEliminar As New DevExpress.Xpf.Bars.BarButtonItem()
            ItemEliminar.Content = "Eliminar Convenio"
            ItemEliminar.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
            AddHandler ItemEliminar.ItemClick, AddressOf QuitarItem_ItemClick
            Me.gridListaDescuentos.AccionesMenu.Add(ItemEliminar)
            GenerarCodigoConvenio()
            cbxTipoDescuento.ValordelControl = "PR"

            cbxEstado.ValordelControl = 1
            ' Attaching makes Observable call UpdateFromObservable, so promotions can reload while
            ' the form is open.
            Observable.Attach(Me)
            cargoForm = True
        End If


    End Sub
    ''' <summary>
    ''' Only ActualizarPromociones is handled, and every other event is ignored.
    ''' </summary>
    Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarPromociones
                Await CargarListaPromocion()

        End Select


    End Sub
    ''' <summary>
    ''' On success the grid shows the fetched agreements, or Nothing when the list is empty; on
    ''' failure a message appears and ListaConvenios keeps its old contents. It returns True in
    ''' every case, so callers only use it to await completion.
    ''' </summary>
    Public Async Function CargarListaConvenio() As Task(Of Boolean)
        Dim ResultadoConvenio = Await Task.Run(Function() ApiFacturacion.GetDescuentos(0))
        If ResultadoConvenio.Item1.Resultado = ApiEstado.OK Then
            ListaConvenios = ResultadoConvenio.Item2
            If ListaConvenios.Count > 0 Then
                gridListaDescuentos.Datos = ListaConvenios
            Else
                gridListaDescuentos.Datos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(ResultadoConvenio.Item1.DetalleTexto, "Error Cargando la lista de Descuentos", MessageBoxButton.OK, MessageBoxImage.Error)

        End If
        Return True
    End Function

    ''' <summary>
    ''' On success fills the promotion selector and preselects the first promotion's Secuencial; an
    ''' empty result shows a message and leaves the selector's previous list in place.
    ''' </summary>
    Public Async Function CargarListaPromocion() As Task(Of Boolean)
        Dim ResultadoPromociones = Await Task.Run(Function() ApiFacturacion.GetListaPromociones(0, False))
        If ResultadoPromociones.Item1.Resultado = ApiEstado.OK Then
            If ResultadoPromociones.Item2.Count > 0 Then
                txbPromocion.ListaDatos = ResultadoPromociones.Item2
                txbPromocion.ValordelControl = ResultadoPromociones.Item2(0).Secuencial
            Else
                PeldenixMensaje.Mostrar("NO existen Promociones")
            End If
        Else
            PeldenixMensaje.Mostrar(ResultadoPromociones.Item1.DetalleTexto, "Error Cargando la lista de Descuentos", MessageBoxButton.OK, MessageBoxImage.Error)

        End If
        Return True
    End Function


End Class
