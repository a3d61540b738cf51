' Form for recording future budget commitments against contracts. The user fills in contract and
' third-party data, picks a budget item, and opens a dialog to choose assignments; each dialog
' result is merged into ListaDocCompromisos, one input document per contract number, and mirrored
' into ListaDetalleCompromisos, the flat rows shown in the grid. Grid rows can be removed, which
' updates both lists. Saving sends every accumulated document in one API call and clears the form
' on success. Loaded must run first: it fills the lookup lists and builds the grid columns that
' the other methods rely on.
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Bars
Imports VelraRo
Imports BelneLio
Imports GarroRa
Imports ObsaFen
Imports AlbeNor

Public Class frmCompromisoPresupuestal

    ''' <summary>
    ''' Guards the one-time setup in UserControl_Loaded, so later Loaded events only restore focus
    ''' instead of reloading catalogs and adding grid columns and menu actions again.
    ''' </summary>
    Private CargoForm As Boolean = False

    ''' <summary>
    ''' Icons are pack-relative URIs into the AlbeNor assembly; runs once from UserControl_Loaded.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        'Botones Formulario
        btnGuardar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        btnLimpiar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Set when focus leaves the budget item control; btnConsultar_Click refuses to open the dialog
    ''' while it is Nothing.
    ''' </summary>
    Private RubroSeleccionado As RubroAsignacionDisponible
    ''' <summary>
    ''' One document per contract number, holding its movements. The dialog receives this same list
    ''' instance, and the save call sends it.
    ''' </summary>
    Private ListaDocCompromisos As New List(Of CompromisoPresupuestalFuturoInput)
    ''' <summary>
    ''' Rows bound to the grid, one per pair of contract number and assignment detail id.
    ''' </summary>
    Private ListaDetalleCompromisos As New List(Of ObsaFen.CompromisoPresupuestalDetalle)
    ''' <summary>
    ''' Holds the latest dialog result. It stays Nothing until the first accepted query.
    ''' </summary>
    Private listaAsignacionesComprometidas As List(Of AsignacionPresupuestalDisponible)

    ''' <summary>
    ''' Each Dato names a property that CargarGrillaCompromisos fills on the detail rows, so
    ''' renaming either side breaks that column.
    ''' </summary>
    Private Sub CrearGrillaCompromisos()
        Dim lstCol As New AlbeNor.ListaColumnaGrilla
        lstCol.Add(New ColumnaGrilla With {
            .Dato = "CodigoRubroSnapshot",
            .Titulo = "Rubro",
            .TipoDato = TipoDatoGrilla.Numero,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center,
            .AutoAncho = True
        })
        lstCol.Add(New ColumnaGrilla With {
            .Dato = "VigenciaFutura",
            .Titulo = "Vigencia Futura",
            .TipoDato = TipoDatoGrilla.Numero,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
        })
        lstCol.Add(New ColumnaGrilla With {
            .Dato = "NumeroDocumento",
            .Titulo = "Documento Asignación",
            .TipoDato = TipoDatoGrilla.Numero,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
        })
        lstCol.Add(New ColumnaGrilla With {
            .Dato = "NumeroContrato",
            .Titulo = "Contrato",
            .TipoDato = TipoDatoGrilla.Numero,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
        })
        lstCol.Add(New ColumnaGrilla With {
            .Dato = "NombreContratista",
            .Titulo = "Tercero",
            .TipoDato = TipoDatoGrilla.Numero,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center,
            .AutoAncho = True
        })
        lstCol.Add(New ColumnaGrilla With {
            .Dato = "ValorAComprometer",
            .Titulo = "V. Comprometido",
            .TipoDato = TipoDatoGrilla.Moneda,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Right,
            .AutoAncho = True
        })
        lstCol.Add(New ColumnaGrilla With {
            .Dato = "SaldoQuedaria",
            .Titulo = "S. Restante",
            .TipoDato = TipoDatoGrilla.Moneda,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Right,
            .AutoAncho = True
        })
        GridCompromisosDetalle.Columnas = lstCol

        Dim btnQuitarMov As New BarButtonItem()
        btnQuitarMov.Content = "Quitar Movimiento"
        btnQuitarMov.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ' The menu action works on the grid's selected item, through QuitarMovimiento.
        AddHandler btnQuitarMov.ItemClick, AddressOf MenuQuitar_ItemClick
        GridCompromisosDetalle.AccionesMenu.Add(btnQuitarMov)
    End Sub


    Private Sub MenuQuitar_ItemClick(sender As Object, e As ItemClickEventArgs)
        QuitarMovimiento()
    End Sub

    ''' <summary>
    ''' Removes the selected row from both lists. It finds the document by contract number and
    ''' removes the movement with the same detail id; a document left with no movements is dropped,
    ''' so it is not sent on save. The grid row is removed only when its contract document is found.
    ''' </summary>
    Private Sub QuitarMovimiento()
        Dim dv As ObsaFen.CompromisoPresupuestalDetalle = GridCompromisosDetalle.ItemSeleccionado
        If dv IsNot Nothing Then
            If PeldenixMensaje.Mostrar("¿Desea quitar el movimiento seleccionado?", "Confirmación", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                Dim doc = ListaDocCompromisos.FirstOrDefault(Function(x) x.NumeroContrato = dv.NumeroContrato)
                If doc IsNot Nothing Then
                    Dim mov = doc.MovimientoPresupuestalFuturo.FirstOrDefault(Function(x) x.IdAsignacionPresupuestalFuturaDetalle = dv.IdAsignacionPresupuestalFuturaDetalle)
                    If mov IsNot Nothing Then
                        doc.MovimientoPresupuestalFuturo.Remove(mov)
                    End If
                    If doc.MovimientoPresupuestalFuturo.Count = 0 Then
                        ListaDocCompromisos.Remove(doc)
                    End If
                    ListaDetalleCompromisos.Remove(dv)
                    ' The grid gets back the same list instance, so clearing it first makes the
                    ' reassignment a real change that rebinds the rows.
                    GridCompromisosDetalle.Datos = Nothing
                    GridCompromisosDetalle.Datos = ListaDetalleCompromisos
                End If
            End If

        End If
    End Sub


    ''' <summary>
    ''' Uses the working date from Parametros for the base year and both date fields; called on load
    ''' and after every clear.
    ''' </summary>
    Private Sub CargarFechas()
        txbVigenciaBase.ValordelControl = Parametros.FechaTrabajo.Year
        txbFechadocumento.ValordelControl = Parametros.FechaTrabajo
        txbFechaContrato.ValordelControl = Parametros.FechaTrabajo
    End Sub

    ''' <summary>
    ''' Walks the whole visual tree below grid and flags every mandatory control that is empty or
    ''' whitespace. It does not stop at the first error, so all missing fields get marked. Returns
    ''' True only when none are missing.
    ''' </summary>
    Private Function ValidarControles(grid As DependencyObject) As Boolean
        Dim bConError As Boolean = False

        For i As Integer = 0 To VisualTreeHelper.GetChildrenCount(grid) - 1
            Dim child As DependencyObject = VisualTreeHelper.GetChild(grid, i)

            If TypeOf child Is PeldenixTexto Then
                Dim sam As PeldenixTexto = DirectCast(child, PeldenixTexto)
                If sam.EsObligatorio AndAlso String.IsNullOrWhiteSpace(sam.ValordelControl) Then
                    sam.TieneErrorControl = True
                    bConError = True
                End If
            ElseIf TypeOf child Is PeldenixBusq Then
                Dim sam As PeldenixBusq = DirectCast(child, PeldenixBusq)
                If sam.EsObligatorio AndAlso String.IsNullOrWhiteSpace(sam.ValordelControl) Then
                    sam.TieneErrorControl = True
                    bConError = True
                End If
            ElseIf TypeOf child Is PeldenixTexto AndAlso DirectCast(child, PeldenixTexto).ModoComboBox Then
                Dim sam As PeldenixTexto = DirectCast(child, PeldenixTexto)
                If sam.EsObligatorio AndAlso String.IsNullOrWhiteSpace(sam.ValordelControl) Then
                    sam.TieneErrorControl = True
                    bConError = True
                End If
            End If
            ' Recurses into any child that has children, whatever its type, so fields nested
            ' inside panels are checked too; an error found below counts for this level.
            If VisualTreeHelper.GetChildrenCount(child) > 0 Then
                If Not ValidarControles(child) Then
                    bConError = True
                End If
            End If
        Next

        Return Not bConError
    End Function

    ''' <summary>
    ''' Query flow: validate the fields, require a budget item, let the user pick assignments in the
    ''' dialog, then merge the selection into the document list and the grid.
    ''' </summary>
    Private Sub btnConsultar_Click(sender As Object, e As RoutedEventArgs)
        If Not ValidarControles(contenedorInfo) Then
            PeldenixMensaje.Mostrar("Existen campos obligatorios sin diligenciar.",
                                 "Validación",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Warning)
            Return
        End If

        If RubroSeleccionado Is Nothing Then
            PeldenixMensaje.Mostrar("Debe seleccionar un rubro presupuestal para consultar las asignaciones disponibles.",
                                 "Validación",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Warning)
            Return
        End If

        ' The dialog gets the selected budget item, the shared document list and the current
        ' contract number. Its non-Nothing result is taken as the list of chosen assignments;
        ' Nothing means the user cancelled, and nothing changes.
        Dim result = PeldenixVentana.Mostrar(New frmAsignacionesPComprometer() With {.RubroSeleccionado = RubroSeleccionado,
                                          .ListaDocCompromisos = ListaDocCompromisos,
                                          .NumeroContrato = txbNumeroContrato.ValordelControl},
                        "Asignaciones disponibles para comprometer", Me, 0, 0, False, False, 0, SizeToContent.Manual, 70, 0, 0)
        If IsNothing(result) = False Then
            listaAsignacionesComprometidas = result
            ' The order matters: CargarGrillaCompromisos looks up the document for the contract
            ' number and returns without changes when ActualizarDocumento has not created one.
            ActualizarDocumento()
            CargarGrillaCompromisos()
        End If

    End Sub

    Private Sub txbRubroPresupuestalMov_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)

    End Sub

    ''' <summary>
    ''' The selection is kept even when it has no future periods. The message only warns, so a query
    ''' is still allowed.
    ''' </summary>
    Private Sub txbRubroPresupuestalMov_SaleControl(sender As Object, e As EventArgs)

        RubroSeleccionado = txbRubroPresupuestalMov.ItemSeleccionado
        If RubroSeleccionado IsNot Nothing AndAlso (RubroSeleccionado.Vigencias Is Nothing OrElse Not RubroSeleccionado.Vigencias.Any()) Then
            PeldenixMensaje.Mostrar("El rubro seleccionado no tiene vigencias futuras disponibles.",
                                 "Validación",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Warning)
        End If
    End Sub


    ''' <summary>
    ''' Builds a fresh document from the form fields and the dialog result, then merges it by
    ''' contract number. Without a third party it returns before touching ListaDocCompromisos, but
    ''' the caller still refreshes the grid, which then changes only if the contract already has a
    ''' document.
    ''' </summary>
    Private Sub ActualizarDocumento()
        Dim tercero As Cliente = txbTercero.ItemSeleccionado
        If tercero Is Nothing Then
            PeldenixMensaje.Mostrar("Debe seleccionar un tercero.",
                                 "Validación",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Warning)
            Return
        End If

        Dim documento = New CompromisoPresupuestalFuturoInput()
        documento.TipoDocumento = "COMPROMISO_PRESUPUESTAL"
        documento.VigenciaBase = txbVigenciaBase.ValordelControl
        ' The header assignment id comes from the first chosen assignment; every movement of the
        ' selection goes into this single document.
        documento.IdAsignacionPresupuestalFutura = listaAsignacionesComprometidas.FirstOrDefault().IdAsignacionPresupuestalFutura
        documento.TipoOrigenContrato = txbTipoContrato.ValordelControl
        ' A new Guid is generated on every call. When merging into an existing document, its
        ' IdContrato, VigenciaBase and IdAsignacionPresupuestalFutura are kept, because the copy
        ' below does not include them.
        documento.IdContrato = Guid.NewGuid().ToString()
        documento.NumeroContrato = txbNumeroContrato.ValordelControl
        documento.ObjetoContrato = txbComentario.ValordelControl
        documento.IdContratista = tercero.Codigo
        documento.IdentificacionContratista = tercero.Identificacion
        documento.NombreContratista = tercero.NombreTercero
        documento.Observacion = "Compromiso presupuestal futuro"

        ' Each chosen assignment becomes one movement carrying its ValorAComprometer.
        documento.MovimientoPresupuestalFuturo = listaAsignacionesComprometidas.Select(Function(x) New MovimientoCompromisoPresupuestalFuturo() With {
                                                                                           .IdAsignacionPresupuestalFuturaDetalle = x.IdAsignacionPresupuestalFuturaDetalle,
                                                                                           .ValorMovimiento = x.ValorAComprometer,
                                                                                           .Observacion = "Compromiso para la vigencia futura."
                                                                                       }).ToList()
        ' Example: the first query for contract C-1 adds a document, a second query for C-1 merges
        ' into that document, and a query for C-2 adds a second document.
        Dim doc = ListaDocCompromisos.FirstOrDefault(Function(x) x.NumeroContrato = documento.NumeroContrato)
        If doc Is Nothing Then
            ListaDocCompromisos.Add(documento)
        Else
            ActualizarMovimientos(doc, documento)
            doc.TipoOrigenContrato = documento.TipoOrigenContrato
            doc.NumeroContrato = documento.NumeroContrato
            doc.ObjetoContrato = documento.ObjetoContrato
            doc.IdContratista = documento.IdContratista
            doc.IdentificacionContratista = documento.IdentificacionContratista
            doc.NombreContratista = documento.NombreContratista
            doc.Observacion = documento.Observacion
        End If
    End Sub

    ''' <summary>
    ''' Upserts movements by detail id: matching ones get the new value and note, and new ones are
    ''' appended. Existing movements missing from the new selection are kept. Example: existing
    ''' {A:100} plus new {A:150, B:50} gives {A:150, B:50}.
    ''' </summary>
    Private Sub ActualizarMovimientos(documentoExistente As CompromisoPresupuestalFuturoInput,
                                   documentoNuevo As CompromisoPresupuestalFuturoInput)
        For Each movimiento In documentoNuevo.MovimientoPresupuestalFuturo
            Dim mov = documentoExistente.MovimientoPresupuestalFuturo.FirstOrDefault(Function(x) x.IdAsignacionPresupuestalFuturaDetalle = movimiento.IdAsignacionPresupuestalFuturaDetalle)
            If mov Is Nothing Then
                documentoExistente.MovimientoPresupuestalFuturo.Add(movimiento)
            Else
                mov.ValorMovimiento = movimiento.ValorMovimiento
                mov.Observacion = movimiento.Observacion
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirrors the latest selection into grid rows for the contract in the text box, keyed by
    ''' contract number plus detail id. Rows from earlier selections stay, and a repeated pair only
    ''' refreshes its amounts and contract data.
    ''' </summary>
    Private Sub CargarGrillaCompromisos()
        ' Reads the same text box value that ActualizarDocumento just used, so it finds the
        ' document created or updated there.
        Dim doc = ListaDocCompromisos.FirstOrDefault(Function(x) x.NumeroContrato = txbNumeroContrato.ValordelControl)
        If doc Is Nothing Then
            Return
        End If
        For Each asig In listaAsignacionesComprometidas
            Dim docComp = ListaDetalleCompromisos.FirstOrDefault(Function(x) x.NumeroContrato = doc.NumeroContrato AndAlso
                                                                  x.IdAsignacionPresupuestalFuturaDetalle = asig.IdAsignacionPresupuestalFuturaDetalle)
            If docComp Is Nothing Then
                ListaDetalleCompromisos.Add(New ObsaFen.CompromisoPresupuestalDetalle With {
                    .IdAsignacionPresupuestalFutura = asig.IdAsignacionPresupuestalFutura,
                    .IdAsignacionPresupuestalFuturaDetalle = asig.IdAsignacionPresupuestalFuturaDetalle,
                    .CodigoRubroSnapshot = asig.CodigoRubroSnapshot,
                    .VigenciaFutura = asig.VigenciaFutura,
                    .NumeroDocumento = asig.NumeroDocumento,
                    .ValorAComprometer = asig.ValorAComprometer,
                    .SaldoQuedaria = asig.SaldoQuedaria,
                    .NumeroContrato = doc.NumeroContrato,
                    .NombreContratista = doc.NombreContratista
                })
            Else
                docComp.ValorAComprometer = asig.ValorAComprometer
                docComp.SaldoQuedaria = asig.SaldoQuedaria
                docComp.NumeroContrato = doc.NumeroContrato
                docComp.NombreContratista = doc.NombreContratista
            End If
        Next
        GridCompromisosDetalle.Datos = Nothing
        GridCompromisosDetalle.Datos = ListaDetalleCompromisos
    End Sub

    ''' <summary>
    ''' Public so it can also be called from outside. Besides the clear button, it runs after a
    ''' successful save.
    ''' </summary>
    Public Sub Limpiar()
        txbTipoContrato.Enfocar()
        ListaDocCompromisos.Clear()
        ListaDetalleCompromisos.Clear()
        ' This list stays Nothing until the first dialog result, hence the check.
        If listaAsignacionesComprometidas IsNot Nothing Then
            listaAsignacionesComprometidas.Clear()
        End If
        GridCompromisosDetalle.Datos = Nothing
        txbNumeroContrato.ValordelControl = Nothing
        txbComentario.ValordelControl = Nothing
        txbValorMovimientoMov.ValordelControl = Nothing
        txbTercero.ValordelControl = Nothing
        txbTipoIdentificacion.ValordelControl = Nothing
        txbRubroPresupuestalMov.ValordelControl = Nothing
        txbTipoContrato.ValordelControl = Nothing
        txbResponsabel.ValordelControl = Nothing
        ' The dates are restored after the fields are blanked, so the form returns to the state it
        ' had after loading.
        CargarFechas()
        RubroSeleccionado = Nothing
        txbTipoContrato.Enfocar()
    End Sub

    ''' <summary>
    ''' Closes the host window with a Nothing result.
    ''' </summary>
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    ''' <summary>
    ''' The API call runs on a worker thread. Its second item is assigned after the await, back on
    ''' the calling context. Errors are shown rather than thrown, and the function returns True
    ''' whether or not the load succeeded.
    ''' </summary>
    Public Async Function CargarTerceros() As Task(Of Boolean)
        Try
            Dim resultado = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing, TipoPersona.Todos))
            txbTercero.ListaDatos = resultado.Item2
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error cargando Terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Unlike the other loaders, this one checks the status in the first item before binding, and
    ''' it has no Try, so an exception reaches UserControl_Loaded.
    ''' </summary>
    Private Async Function CargarTipoIdentificacion() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() ApiGeneral.GetCatalogo("cl_tipos_Documentos", True, Nothing, 0))
        If resultado.Item1.Resultado = ApiEstado.OK Then
            txbTipoIdentificacion.ListaDatos = resultado.Item2
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Loads only the budget items that have available assignments, which feed RubroSeleccionado.
    ''' </summary>
    Public Async Function CargarRubrosPresupuestales() As Task(Of Boolean)
        Try
            Dim resultado = Await Task.Run(Function() ApiPresupuesto.GetRubrosConAsignacionesDisponibles())
            txbRubroPresupuestalMov.ListaDatos = resultado.Item2
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error cargando Rubros", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Save requires at least one document and sends the whole list in one call. On success a
    ''' notification is shown and Limpiar discards all accumulated documents; on failure everything
    ''' is kept, so the user can retry.
    ''' </summary>
    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        If ListaDocCompromisos Is Nothing OrElse ListaDocCompromisos.Count = 0 Then
            PeldenixMensaje.Mostrar("Debe agregar al menos un movimiento al compromiso presupuestal.",
                                 "Validación",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Warning)
            Return
        End If

        PeldenixCargando.SetCargando(Me, "guardando compromiso...")
        Dim respuesta = Await Task.Run(Function() ApiVigencia.SetCompromisoPresupuestal(ListaDocCompromisos))
        ' The loading overlay is removed before the result is checked, so it also disappears when
        ' the save fails.
        PeldenixCargando.RemoveCargando(Me)
        If respuesta.Resultado = ApiEstado.OK Then
            PeldenixNotificacion.Mostrar("Compromiso guardado correctamente.", "Vigencias", 3, Nothing, Brushes.Green, TipoNotificacion.NoAplica, Nothing, False)
            Limpiar()
        Else
            PeldenixMensaje.Mostrar(respuesta.DetalleTexto(), "Error")
        End If
    End Sub

    ''' <summary>
    ''' The three catalogs load one after another behind the overlay, and then the grid, icons and
    ''' dates are prepared, all only on the first load.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then
            PeldenixCargando.SetCargando(Me, "Cargando...")
            Await CargarTerceros()
            Await CargarRubrosPresupuestales()
            Await CargarTipoIdentificacion()
            PeldenixCargando.RemoveCargando(Me)
            CrearGrillaCompromisos()
            CargarImagenesFormulario()
            CargarFechas()
            ' Set only after setup completes, so every later Loaded event only refocuses the
            ' contract type field.
            CargoForm = True
        End If
        txbTipoContrato.Enfocar()
    End Sub

End Class
