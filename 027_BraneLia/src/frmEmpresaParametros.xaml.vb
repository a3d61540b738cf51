' A form that edits a company's budget parameters. It loads lookup catalogs and the company's
' saved settings from the API, shows them in combos, checkboxes and two grids, and sends them back
' on save. UserControl_Loaded fetches every catalog before CargarDatosEmpresa, so the combos have
' their lists when SetParametrosEmpresa assigns the saved values. The assigned sections and
' sources live in two list fields that the grids display, and the add buttons open dialogs that
' return new selections. ValidarConfiguracion copies the controls and those lists into
' ParametrosEmpresa just before BtnGuardar_Click posts it, and a record with Id above zero then
' makes most fields read-only.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports BelneLio
Imports GarroRa
Imports AlbeNor
Public Class frmEmpresaParametros
    ''' <summary>
    ''' Settings being edited. It is replaced wholesale by CargarDatosEmpresa and refilled from the
    ''' controls by ValidarConfiguracion before each save.
    ''' </summary>
    Private ParametrosEmpresa As New EmpresaParametrosPresupuesto
    ''' <summary>
    ''' Full section catalog from the server. It is only read through the catalog-type filter below,
    ''' never shown directly.
    ''' </summary>
    Private SeccionesPresupuestales As New List(Of SeccionPresupuestal)
    ''' <summary>
    ''' Subset of the catalog that matches the chosen catalog type. It feeds both the section combo
    ''' and the section dialog, and it stays empty until a catalog type is selected.
    ''' </summary>
    Private SeccionesPresupuestalesFiltradas As New List(Of SeccionPresupuestal)
    Private FuentesPresupuestales As New List(Of FuentesF)
    ''' <summary>
    ''' Sections assigned to the company and bound to GridSeccionPresupuestal. ValidarConfiguracion
    ''' shares this same list instance with ParametrosEmpresa, so additions made there also appear
    ''' here.
    ''' </summary>
    Private SeccionPresupuestalEmpresa As New List(Of SeccionPresupuestal)
    ''' <summary>
    ''' Sources assigned to the company and bound to GridFuentePresupuestal. At least one is
    ''' required to save.
    ''' </summary>
    Private FuentePresupuestalEmpresa As New List(Of FuentePresupuestalEmpresa)
    ''' <summary>
    ''' Set once loading finishes, so that later Loaded events do not fetch everything again.
    ''' </summary>
    Private cargoForm As Boolean = False

    ''' <summary>
    ''' Icons are relative pack URIs into the AlbeNor assembly's resources; both add buttons share
    ''' the same image.
    ''' </summary>
    Private Sub CargarImagenesFormulario()

        btnGuardar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        btnSeccionPresupuestal.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Agregar_32x32.png", UriKind.Relative))
        btnFuentePresupuestal.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Agregar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearColumnasGrillaSeccion()
        ' Each Dato names the property read from the objects placed in
        ' GridSeccionPresupuestal.Datos, so the section objects must expose CodSeccion and
        ' DescripcionSeccion.
        Dim nuevasColumnas = New ListaColumnaGrilla
        nuevasColumnas.Add(New ColumnaGrilla With {.Dato = "CodSeccion", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto})
        nuevasColumnas.Add(New ColumnaGrilla With {.Dato = "DescripcionSeccion", .Titulo = "Descripción Sección", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
        GridSeccionPresupuestal.Columnas = nuevasColumnas
    End Sub

    Private Sub CrearColumnasGrillaFuente()
        ' Bound to FuentePresupuestalEmpresa items through CodFuenteF and NomFuente.
        Dim nuevasColumnas = New ListaColumnaGrilla
        nuevasColumnas.Add(New ColumnaGrilla With {.Dato = "CodFuenteF", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto})
        nuevasColumnas.Add(New ColumnaGrilla With {.Dato = "NomFuente", .Titulo = "Descripción Fuente", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
        GridFuentePresupuestal.Columnas = nuevasColumnas
    End Sub

    ''' <summary>
    ''' Keeps the section choices consistent with the catalog type by splitting the catalog on the
    ''' numeric value of CodSeccion.
    ''' </summary>
    Private Sub txbTipoCatalogo_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        Try
            If Not IsNothing(txbTipoCatalogo.ItemSeleccionado) Then
                ' Type 1 keeps codes up to 15 and every other type keeps codes from 16 up. For
                ' example, code "07" gives 7 and is offered only for type 1, while "20" is offered
                ' only for the others.
                If CType(txbTipoCatalogo.ItemSeleccionado, TipoCatPT).CodTipoCP = 1 Then
                    SeccionesPresupuestalesFiltradas = SeccionesPresupuestales.Where(
                   Function(s)
                       ' Convert.ToDecimal throws on a non-numeric code. The exception is caught
                       ' below, so the combo keeps whatever list it already had.
                       Return Convert.ToDecimal(s.CodSeccion) < 16D
                   End Function).ToList
                Else
                    SeccionesPresupuestalesFiltradas = SeccionesPresupuestales.Where(
                   Function(s)
                       Return Convert.ToDecimal(s.CodSeccion) > 15D
                   End Function).ToList
                End If
                txbSeccionPresupuestal.ListaDatos = SeccionesPresupuestalesFiltradas
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when all five combos have a value. It checks every combo instead of
    ''' stopping at the first gap, so every missing one is flagged with TieneErrorControl in a
    ''' single pass. It also fills ParametrosEmpresa as a side effect.
    ''' </summary>
    Private Function ValidarConfiguracion() As Boolean
        Dim resultado As Boolean = True
        Me.ParametrosEmpresa.Empresa = Parametros.EmpresaIngreso.Codigo
        ' IsChecked.Value throws if a checkbox is in the indeterminate (Nothing) state; the
        ' caller's Try turns that into an error message.
        Me.ParametrosEmpresa.ManejaPresupuestoXUnidadesEjecutoras = Me.chbManejaPresupuestoXUnidadesEjecutoras.IsChecked.Value
        Me.ParametrosEmpresa.ControlaSaldosXUnidadesEjecutoras = Me.chbControlaSaldosXUnidadesEjecutoras.IsChecked.Value
        Me.ParametrosEmpresa.ObligaEquilibrio = Me.chbObligaEquilibrio.IsChecked.Value
        Me.ParametrosEmpresa.ObligaDefinirProductos = Me.chbObligaDefinirProductos.IsChecked.Value
        Me.ParametrosEmpresa.UsaSeccionesPresupuestales = Me.chbUsaSeccionesPresupuestales.IsChecked.Value
        ' Reference assignments, not copies: later changes to either list are seen through both
        ' fields.
        Me.ParametrosEmpresa.ListaSeccionesPresupuestales = Me.SeccionPresupuestalEmpresa
        Me.ParametrosEmpresa.ListaFuentesPresupuestales = Me.FuentePresupuestalEmpresa


        If String.IsNullOrWhiteSpace(txbCodigoEntidad.ValordelControl) Then
            txbCodigoEntidad.TieneErrorControl = True
            resultado = False
        Else
            Dim entidad As EntidadPublica = CType(txbCodigoEntidad.ItemSeleccionado, EntidadPublica)
            Me.ParametrosEmpresa.CodigoEntidad = entidad.CodigoEntidad
        End If

        If String.IsNullOrWhiteSpace(txbSeccionPresupuestal.ValordelControl) Then
            txbSeccionPresupuestal.TieneErrorControl = True
            resultado = False
        Else
            Dim seccion As SeccionPresupuestal = CType(txbSeccionPresupuestal.ItemSeleccionado, SeccionPresupuestal)
            Me.ParametrosEmpresa.SeccionPresupuestal = seccion.CodSeccion
            ' The main section is always included in the assigned list. For example, with 03
            ' assigned and 05 chosen here, the list becomes 03,05. DescripcionSeccion is filled
            ' from Descripcion because the grid column reads DescripcionSeccion.
            If IsNothing(Me.ParametrosEmpresa.ListaSeccionesPresupuestales.FirstOrDefault(Function(x) x.CodSeccion = seccion.CodSeccion)) Then
                seccion.DescripcionSeccion = seccion.Descripcion
                ParametrosEmpresa.ListaSeccionesPresupuestales.Add(seccion)
            End If

        End If

        If String.IsNullOrWhiteSpace(txbSectorPresupuestal.ValordelControl) Then
            txbSectorPresupuestal.TieneErrorControl = True
            resultado = False
        Else
            Dim sector As SectorPresupuestal = CType(txbSectorPresupuestal.ItemSeleccionado, SectorPresupuestal)
            Me.ParametrosEmpresa.SectorPresupuestal = sector.CodSector
        End If

        If String.IsNullOrWhiteSpace(txbAmbitoAplicacion.ValordelControl) Then
            txbAmbitoAplicacion.TieneErrorControl = True
            resultado = False
        Else
            Dim ambito As FuenteTipoEP = CType(txbAmbitoAplicacion.ItemSeleccionado, FuenteTipoEP)
            Me.ParametrosEmpresa.AmbitoAplicacion = ambito.CodTipoEP
        End If

        If String.IsNullOrWhiteSpace(txbTipoCatalogo.ValordelControl) Then
            txbTipoCatalogo.TieneErrorControl = True
            resultado = False
        Else
            Dim tipoCatalogo As TipoCatPT = CType(txbTipoCatalogo.ItemSeleccionado, TipoCatPT)
            Me.ParametrosEmpresa.TipoCatalogoPTO = tipoCatalogo.CodTipoCP
        End If


        Return resultado
    End Function

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Opens the source dialog with every catalog source, pre-marking the ones already assigned,
    ''' and then brings the assigned list in line with what the dialog returns.
    ''' </summary>
    Private Sub BtnFuentePresupuestal_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim copia = Helpers.ToCopy(Me.FuentesPresupuestales)
            If Me.FuentePresupuestalEmpresa.Count > 0 Then
                ' ToDictionary throws on a repeated CodFuenteF. That ends the handler silently
                ' through the empty Catch and leaves the assigned list untouched.
                Dim dictionaryFuentes = Me.FuentePresupuestalEmpresa.ToDictionary(Function(x) x.CodFuenteF)
                For Each Fuente In copia
                    Fuente.Habilitado = If(dictionaryFuentes.TryGetValue(Fuente.CodFuenteF, Nothing), True, False)
                Next
            End If

            ' A Nothing result leaves the assigned sources as they were; any list, including an
            ' empty one, replaces the selection.
            Dim resultado = PeldenixVentana.Mostrar(New frmAsignarfuentesPresupuestales With {.FuentesPresupuestales = copia}, "Fuente Presupuestal", Me, 0, 0, False, False, 0, SizeToContent.Manual, 70, 0, 0)
            If Not IsNothing(resultado) Then
                ' The assigned sources are made to match the returned ones. With A,B assigned and
                ' B,C returned, the list becomes B,C.
                Me.FuentePresupuestalEmpresa.RemoveAll(Function(x) Not CType(resultado, List(Of FuentesF)).Any(Function(i) i.CodFuenteF = x.CodFuenteF))
                ' Added entries carry only the code and name; entries that were already assigned
                ' keep their existing objects.
                For Each item As FuentesF In CType(resultado, List(Of FuentesF))
                    If Not Me.FuentePresupuestalEmpresa.Any(Function(x) x.CodFuenteF = item.CodFuenteF) Then
                        Me.FuentePresupuestalEmpresa.Add(New FuentePresupuestalEmpresa With {.CodFuenteF = item.CodFuenteF, .NomFuente = item.NomFuente})
                    End If
                Next

                ' With an empty result the list is replaced by a new empty instance;
                ' ValidarConfiguracion picks up the new reference on the next save.
                If resultado.count = 0 Then
                    Me.FuentePresupuestalEmpresa = New List(Of FuentePresupuestalEmpresa)
                End If

                ' Clearing Datos first makes the next assignment a real change of value, even when
                ' the same list instance is set again.
                Me.GridFuentePresupuestal.Datos = Nothing
                Me.GridFuentePresupuestal.Datos = Me.FuentePresupuestalEmpresa
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Unlike the source dialog, this offers only the sections that pass the current catalog-type
    ''' filter, and its result replaces the assigned list outright instead of being merged.
    ''' </summary>
    Private Sub BtnSeccionPresupuestal_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim copia = Helpers.ToCopy(Me.SeccionesPresupuestalesFiltradas)
            If Me.SeccionPresupuestalEmpresa.Count > 0 Then
                Dim dictionarySecciones = Me.SeccionPresupuestalEmpresa.ToDictionary(Function(x) x.CodSeccion)
                ' Assigned sections are marked and keep their company description; unassigned ones
                ' are unmarked with the description cleared, so the dialog shows only the
                ' company's own wording.
                For Each Seccion In copia
                    Dim seccionEmpresa = Nothing
                    If dictionarySecciones.TryGetValue(Seccion.CodSeccion, seccionEmpresa) Then
                        Seccion.Habilitado = True
                        Seccion.DescripcionSeccion = seccionEmpresa.DescripcionSeccion
                    Else
                        Seccion.Habilitado = False
                        Seccion.DescripcionSeccion = Nothing
                    End If
                Next
            End If

            Dim resultado = PeldenixVentana.Mostrar(New frmSeccionPresupuestal With {.SeccionesPresupuestalesFiltradas = copia}, "Sección Presupuestal", Me, 0, 0, False, False, 0, SizeToContent.Manual, 70, 0, 0)
            If Not IsNothing(resultado) Then
                ' resultado is late-bound and assigned straight into the List(Of
                ' SeccionPresupuestal) field; a return of another type throws and the empty Catch
                ' keeps the previous list.
                Me.SeccionPresupuestalEmpresa = resultado
                Me.GridSeccionPresupuestal.Datos = Nothing
                Me.GridSeccionPresupuestal.Datos = Me.SeccionPresupuestalEmpresa
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The section button is visible only while sections are in use. Setting IsChecked in
    ''' SetParametrosEmpresa raises these same events, so loaded settings also show or hide it.
    ''' </summary>
    Private Sub chbUsaSeccionesPresupuestales_Checked(sender As Object, e As RoutedEventArgs)
        Me.btnSeccionPresupuestal.Visibility = Visibility.Visible
    End Sub

    Private Sub chbUsaSeccionesPresupuestales_Unchecked(sender As Object, e As RoutedEventArgs)
        Me.btnSeccionPresupuestal.Visibility = Visibility.Collapsed
    End Sub

    ''' <summary>
    ''' Keyboard navigation shared by the checkboxes: Enter passes False and Escape passes True to
    ''' Helpers.EnfocarControles.
    ''' </summary>
    Private Sub PresionaSiguienteCheckBox(sender As Object, e As KeyEventArgs)
        Try
            If e.Key = Key.Enter Then
                Helpers.EnfocarControles(e, False)
            ElseIf e.Key = Key.Escape Then
                Helpers.EnfocarControles(e, True)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same as PresionaSiguienteCheckBox except that Enter jumps straight to the save button, since
    ''' this is the last checkbox.
    ''' </summary>
    Private Sub chbUsaSeccionesPresupuestales_KeyDown(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            Me.btnGuardar.Focus()
        ElseIf e.Key = Key.Escape Then
            Helpers.EnfocarControles(e, True)
        End If
    End Sub

    ''' <summary>
    ''' Each loader runs its API call on the thread pool and gets back a tuple: Item1 holds the
    ''' status and message, and Item2 holds the data. Data is applied only on OK; otherwise the
    ''' message is shown and the fields keep their previous values.
    ''' </summary>
    Private Async Function CargarDatosEmpresa() As Task
        Dim resultado = Await Task.Run(Function() ApiPresupuesto.GetParametrosPresupuestoEmpresa)
        With resultado
            If .Item1.Resultado = ApiEstado.OK Then
                Me.ParametrosEmpresa = .Item2
                ' SetParametrosEmpresa is Async Sub, so it cannot be awaited. The section reload
                ' it starts may still be running when this function returns.
                SetParametrosEmpresa()
            Else
                PeldenixMensaje.Mostrar(.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End With
    End Function

    ''' <summary>
    ''' Pushes ParametrosEmpresa into the controls, locks them once the record exists, and reloads
    ''' the company's sections so the grid matches the server.
    ''' </summary>
    Private Async Sub SetParametrosEmpresa()

        Me.lbNitEmpresa.ValordelControl = Parametros.EmpresaIngreso.Nit
        Me.lbNombreEmpresa.ValordelControl = Parametros.EmpresaIngreso.Nombre
        Me.txbAmbitoAplicacion.ValordelControl = Me.ParametrosEmpresa.AmbitoAplicacion
        Me.txbCodigoEntidad.ValordelControl = Me.ParametrosEmpresa.CodigoEntidad
        Me.txbTipoCatalogo.ValordelControl = Me.ParametrosEmpresa.TipoCatalogoPTO
        Me.txbSeccionPresupuestal.ValordelControl = Me.ParametrosEmpresa.SeccionPresupuestal
        Me.txbSectorPresupuestal.ValordelControl = Me.ParametrosEmpresa.SectorPresupuestal
        Me.chbControlaSaldosXUnidadesEjecutoras.IsChecked = Me.ParametrosEmpresa.ControlaSaldosXUnidadesEjecutoras
        Me.chbManejaPresupuestoXUnidadesEjecutoras.IsChecked = Me.ParametrosEmpresa.ManejaPresupuestoXUnidadesEjecutoras
        Me.chbObligaDefinirProductos.IsChecked = Me.ParametrosEmpresa.ObligaDefinirProductos
        Me.chbObligaEquilibrio.IsChecked = Me.ParametrosEmpresa.ObligaEquilibrio
        Me.chbUsaSeccionesPresupuestales.IsChecked = Me.ParametrosEmpresa.UsaSeccionesPresupuestales

        ' Id above zero means the settings are already stored, so they become read-only. When a
        ' debugger is attached they stay editable. Both sides of And are always evaluated.
        If Me.ParametrosEmpresa.Id > 0 And Not Debugger.IsAttached Then
            Me.txbAmbitoAplicacion.SoloLectura = True
            Me.txbCodigoEntidad.SoloLectura = True
            Me.txbSeccionPresupuestal.SoloLectura = True
            Me.txbSectorPresupuestal.SoloLectura = True
            Me.txbTipoCatalogo.SoloLectura = True
            Me.chbControlaSaldosXUnidadesEjecutoras.IsEnabled = False
            Me.chbManejaPresupuestoXUnidadesEjecutoras.IsEnabled = False
            Me.chbObligaDefinirProductos.IsEnabled = False
            Me.chbObligaEquilibrio.IsEnabled = False
            Me.chbUsaSeccionesPresupuestales.IsEnabled = False
        End If

        Await CargarSeccionPresupuestalEmpresa()
    End Sub

    Private Async Function CargarTipoCatalogo() As Task
        Dim resultado = Await Task.Run(Function() Seguridad.Seguridad.GetTipoCatalogoPresupuesto)
        With resultado
            If .Item1.Resultado = ApiEstado.OK Then
                Me.txbTipoCatalogo.ListaDatos = .Item2
            Else
                PeldenixMensaje.Mostrar(.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End With
    End Function

    Private Async Function CargarEntidadesPublicas() As Task
        Dim resultado = Await Task.Run(Function() ApiGeneral.GetEntidadPublica)
        With resultado
            If .Item1.Resultado = ApiEstado.OK Then
                Me.txbCodigoEntidad.ListaDatos = .Item2
            Else
                PeldenixMensaje.Mostrar(.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End With
    End Function

    Private Async Function CargarAmbitoAplicacion() As Task
        Dim resultado = Await Task.Run(Function() Seguridad.Seguridad.GetTipoFuentesPresupuesto)
        With resultado
            If .Item1.Resultado = ApiEstado.OK Then
                Me.txbAmbitoAplicacion.ListaDatos = .Item2
            Else
                PeldenixMensaje.Mostrar(.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End With
    End Function

    Private Async Function CargarSectorPresupuestal() As Task
        Dim resultado = Await Task.Run(Function() Seguridad.Seguridad.GetSectorPresupuestal)
        With resultado
            If .Item1.Resultado = ApiEstado.OK Then
                Me.txbSectorPresupuestal.ListaDatos = .Item2

            Else
                PeldenixMensaje.Mostrar(.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End With
    End Function

    ''' <summary>
    ''' Stores the catalog only; the combo receives it later through the catalog-type filter in
    ''' txbTipoCatalogo_CambioValor.
    ''' </summary>
    Private Async Function CargarSeccionPresupuestal() As Task
        Dim resultado = Await Task.Run(Function() Seguridad.Seguridad.GetSeccionPresupuestal)
        With resultado
            If .Item1.Resultado = ApiEstado.OK Then
                Me.SeccionesPresupuestales = .Item2
            Else
                PeldenixMensaje.Mostrar(.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End With

    End Function

    Private Async Function CargarFuentePresupuestal() As Task
        Dim resultado = Await Task.Run(Function() Seguridad.Seguridad.GetCatalogoFuentesPresupuesto)
        With resultado
            If .Item1.Resultado = ApiEstado.OK Then
                Me.FuentesPresupuestales = .Item2
            Else
                PeldenixMensaje.Mostrar(.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End With
    End Function

    ''' <summary>
    ''' Replaces the assigned sources with the server's list, discarding any unsaved dialog changes.
    ''' </summary>
    Private Async Function CargarFuentePresupuestalEmpresa() As Task
        Dim resultado = Await Task.Run(Function() ApiPresupuesto.GetCatalogoFuentesEmpresa)
        With resultado
            If .Item1.Resultado = ApiEstado.OK Then
                Me.FuentePresupuestalEmpresa = .Item2
                Me.GridFuentePresupuestal.Datos = Nothing
                Me.GridFuentePresupuestal.Datos = Me.FuentePresupuestalEmpresa
            Else
                PeldenixMensaje.Mostrar(.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End With
    End Function

    Private Async Function CargarSeccionPresupuestalEmpresa() As Task
        Dim resultado = Await Task.Run(Function() ApiGeneral.GetSeccionPresupuestalEmpresa)
        With resultado
            If .Item1.Resultado = ApiEstado.OK Then
                Me.SeccionPresupuestalEmpresa = .Item2
                Me.GridSeccionPresupuestal.Datos = Nothing
                Me.GridSeccionPresupuestal.Datos = Me.SeccionPresupuestalEmpresa
            Else
                PeldenixMensaje.Mostrar(.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End With
    End Function

    ''' <summary>
    ''' Saves only after ValidarConfiguracion passes and the list rules hold: sections are required
    ''' only when UsaSeccionesPresupuestales is on, while at least one source is always required.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Dim resultado As ApiResponse = Nothing
        Try
            If Me.ValidarConfiguracion Then
                If Me.ParametrosEmpresa.UsaSeccionesPresupuestales AndAlso Me.ParametrosEmpresa.ListaSeccionesPresupuestales.Count = 0 Then
                    PeldenixMensaje.Mostrar("No se han seleccionado el listado de Secciones Presupuestales", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                    ' The early Exit Sub statements skip the refocus at the end of the handler.
                    Exit Sub
                End If

                If Me.ParametrosEmpresa.ListaFuentesPresupuestales.Count = 0 Then
                    PeldenixMensaje.Mostrar("No se ha seleccionado ninguna Fuente Presupuestal", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                    Exit Sub
                End If

                PeldenixCargando.SetCargando(Me, "Guardando Parametros Presupuestales")
                resultado = Await Task.Run(Function() ApiPresupuesto.GuardarEmpresaParametrosPresupuesto(Me.ParametrosEmpresa))
                PeldenixCargando.RemoveCargando(Me)
                ' Only ApiEstado.Error counts as a failure; any other status is reported as a
                ' successful save.
                If resultado.Resultado = ApiEstado.Error Then
                    PeldenixMensaje.Mostrar(resultado.DetalleTexto, "Error al Guardar", MessageBoxButton.OK, MessageBoxImage.Error)
                    Exit Sub
                Else
                    PeldenixMensaje.Mostrar("Datos Guardos Correctamente", "", MessageBoxButton.OK, MessageBoxImage.Information)

                    PeldenixCargando.SetCargando(Me, "Cargando Parametros Empresa")
                    ' Reloading after a save brings back the stored Id, which makes
                    ' SetParametrosEmpresa lock the fields.
                    Await Me.CargarDatosEmpresa
                    PeldenixCargando.RemoveCargando(Me)
                End If
            Else
                PeldenixMensaje.Mostrar("Faltan datos por Ingresar", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Warning)
            End If
        Catch ex As Exception
            ' Removes the overlay here too, so a failed call does not leave the form covered.
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar(ex.Message, "Error al Guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        Me.txbCodigoEntidad.Enfocar()
    End Sub

    ''' <summary>
    ''' Order matters: the combo catalogs and the section and source lists load before
    ''' CargarDatosEmpresa, so SetParametrosEmpresa assigns values to combos that already have their
    ''' lists. The company's sections are fetched here and again inside SetParametrosEmpresa.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not Me.cargoForm Then
            CargarImagenesFormulario()
            CrearColumnasGrillaSeccion()
            CrearColumnasGrillaFuente()
            ' Hidden until the checkbox's Checked event shows it for companies that use sections.
            Me.btnSeccionPresupuestal.Visibility = Visibility.Collapsed

            PeldenixCargando.SetCargando(Me, "Cargando Entidades Publicas")
            Await CargarEntidadesPublicas()
            PeldenixCargando.SetText("Cargando Ámbito de Aplicación", Me)
            Await CargarAmbitoAplicacion()
            PeldenixCargando.SetText("Cargando Sector Presupuestal", Me)
            Await CargarSectorPresupuestal()

            PeldenixCargando.SetText("Cargando Seccion Presupuestal", Me)
            Await CargarSeccionPresupuestal()
            Await CargarSeccionPresupuestalEmpresa()

            PeldenixCargando.SetText("Cargando Fuente Presupuestal", Me)
            Await CargarFuentePresupuestal()
            Await CargarFuentePresupuestalEmpresa()

            PeldenixCargando.SetText("Cargando Tipo Catalogo", Me)
            Await CargarTipoCatalogo()

            PeldenixCargando.SetText("Cargando datos de la Empresa", Me)
            Await CargarDatosEmpresa()
            ' Because of the Async Sub noted in CargarDatosEmpresa, this can remove the overlay
            ' before the second section reload finishes.
            PeldenixCargando.RemoveCargando(Me)
            Me.txbCodigoEntidad.Enfocar()
            ' Set only after every await completes, so a Loaded event during loading starts the
            ' sequence again.
            Me.cargoForm = True
        End If
    End Sub
End Class
