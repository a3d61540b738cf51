' A WPF user control for attaching configurable payroll concepts to the current employee's
' settlement, editing their values and removing them. On load it fills the txbConceptos lookup
' with the available custom concepts and the grid with the concepts already saved for the
' settlement, then adds Remove and Edit entries to the grid's menu. Choosing a concept opens a
' configuration window. The table of values it returns is serialized to JSON into
' conceptoLiquidacionActual and saved, and on success the form is reset and the grid reloaded.
' Every handler shares conceptoLiquidacionActual and DatosValores, and limpiar returns both to a
' blank new concept.
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Bars
Imports VelraRo
Imports RalteDex
Imports AlbeNor
Public Class frmAsignarConceptos
    Public Property EmpleadoActual As NominaEmpleado
    Public Property PeriodoActual As NominaPeriodo
    ''' <summary>
    ''' Concepts already saved for the settlement. txbConceptos_SaleControl searches it by custom
    ''' concept Id to detect a concept that was added twice.
    ''' </summary>
    Private listaConceptosLiquidacon As New List(Of NominaConceptoLiquidacion)
    Private listaConceptosPersonalizados As New List(Of NominaConceptoPersonalizado)
    ''' <summary>
    ''' The record being created or edited. It is replaced by the grid selection or by an existing
    ''' match when editing, and by a fresh instance in limpiar, so the save call receives either a
    ''' stored record or a new one.
    ''' </summary>
    Private conceptoLiquidacionActual As New NominaConceptoLiquidacion
    ''' <summary>
    ''' The value table shown in the configuration window. It is reset whenever the lookup value
    ''' changes, so values from one concept are not carried into another.
    ''' </summary>
    Private DatosValores As New DataTable
    ''' <summary>
    ''' WPF can raise Loaded more than once, and without this flag each time would reload the data
    ''' and add duplicate menu entries.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' The columns bind by property name through NameOf, so renaming a property keeps the binding
    ''' string in step.
    ''' </summary>
    Private Sub CrearGrillaConceptos()
        Dim listacolumnas As New ListaColumnaGrilla
        listacolumnas.Add(New ColumnaGrilla With {.Dato = NameOf(NominaConceptoLiquidacion.CodigoConceptoPersonalizado), .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = NameOf(NominaConceptoLiquidacion.NombreConceptoPersonalizado), .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True, .AnchoMinimo = 200})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = NameOf(NominaConceptoPersonalizado.TipoConcepto), .Titulo = "Tipo Concepto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})

        gridConceptos.Columnas = listacolumnas
    End Sub
    Private Sub CargarImagenesFormulario()
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
    End Sub
    ''' <summary>
    ''' The overlay covers both loads. Custom concepts load first because SetConcepto and the
    ''' duplicate check later rely on listaConceptosPersonalizados.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        If cargoForm Then
            Return
        End If

        CrearGrillaConceptos()
        CargarImagenesFormulario()

        PeldenixCargando.SetCargando(Me, "Cargando Conceptos...")
        Await CargarConceptosPersonalizados()
        Await CargarConceptosLiquidacion()
        PeldenixCargando.RemoveCargando(Me)

        ' Add actions
        Dim accionQuitar As New BarButtonItem() With {
            .Content = "Quitar Concepto",
            .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        }
        AddHandler accionQuitar.ItemClick, AddressOf MenuQuitarConcepto_ItemClick
        gridConceptos.AccionesMenu.Add(accionQuitar)

        Dim accionEditar As New BarButtonItem() With {
            .Content = "Editar Concepto",
            .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/EditarDatos_32x32.png", UriKind.Relative))
        }
        AddHandler accionEditar.ItemClick, AddressOf MenuEditarConcepto_ItemClick
        gridConceptos.AccionesMenu.Add(accionEditar)

        ' The flag is set only after the menu entries exist, so a later Loaded returns before
        ' adding them again.
        cargoForm = True

    End Sub
    ''' <summary>
    ''' Edits the selected grid row by reopening its configuration with the stored values. A click
    ''' with no selection does nothing.
    ''' </summary>
    Private Sub MenuEditarConcepto_ItemClick(sender As Object, e As ItemClickEventArgs)
        Dim seleccionado As NominaConceptoLiquidacion = gridConceptos.ItemSeleccionado
        If IsNothing(seleccionado) Then
            Return
        End If
        ' The lookup is cleared before SetConcepto, which then refills DatosValores from the
        ' record's JSON. The empty lookup also makes GetNominaConceptoLiquidacion keep the
        ' record's own concept Id.
        txbConceptos.ValordelControl = Nothing
        conceptoLiquidacionActual = seleccionado
        SetConcepto(conceptoLiquidacionActual)
    End Sub
    Private Sub MenuQuitarConcepto_ItemClick(sender As Object, e As ItemClickEventArgs)
        QuitarConcepto()
    End Sub
    Private Sub txbConceptos_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        DatosValores = New DataTable
    End Sub
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        limpiar()
    End Sub
    ''' <summary>
    ''' Clears the lookup, the value table and the current record, and moves focus back to the
    ''' lookup so the next concept starts from scratch.
    ''' </summary>
    Public Sub limpiar()
        txbConceptos.ValordelControl = Nothing
        DatosValores = New DataTable
        txbConceptos.Enfocar()
        conceptoLiquidacionActual = New NominaConceptoLiquidacion
    End Sub
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    ''' <summary>
    ''' Deserializes the stored ValorJson into the value table, finds the matching custom concept by
    ''' Id and opens its configuration. First throws if no loaded custom concept has that Id.
    ''' </summary>
    Private Sub SetConcepto(concepto As NominaConceptoLiquidacion)
        DatosValores = Newtonsoft.Json.JsonConvert.DeserializeObject(Of DataTable)(concepto.ValorJson)

        Dim conceptosActuales = listaConceptosPersonalizados.Where(Function(c) c.Id = concepto.ConceptoPersonalizado).ToList()
        AsignarValores(conceptosActuales.First)
    End Sub
    ''' <summary>
    ''' Fills the current record for saving. When the lookup is empty, the previously assigned
    ''' concept Id is kept. EmpleadoActual and its LiquidacionActual must be set before this runs.
    ''' </summary>
    Private Function GetNominaConceptoLiquidacion() As NominaConceptoLiquidacion
        Dim conceptoActual As NominaConceptoPersonalizado = txbConceptos.ItemSeleccionado

        If Not IsNothing(conceptoActual) Then
            conceptoLiquidacionActual.ConceptoPersonalizado = conceptoActual.Id
        End If

        conceptoLiquidacionActual.Liquidacion = EmpleadoActual.LiquidacionActual.Id
        conceptoLiquidacionActual.ValorJson = Newtonsoft.Json.JsonConvert.SerializeObject(DatosValores)

        Return conceptoLiquidacionActual
    End Function

    ''' <summary>
    ''' When focus leaves the lookup, a concept already on the settlement prompts the user. Yes
    ''' edits the existing record instead of creating a second one, and No resets the form. A
    ''' concept not yet on the settlement is left for btnAgregarValores.
    ''' </summary>
    Private Sub txbConceptos_SaleControl(sender As Object, e As EventArgs)
        Dim conceptoDatos As NominaConceptoPersonalizado = txbConceptos.ItemSeleccionado

        If Not IsNothing(conceptoDatos) Then
            Dim conceptoExistente = listaConceptosLiquidacon.Where(Function(c) c.ConceptoPersonalizado = conceptoDatos.Id).ToList

            If conceptoExistente.Count > 0 Then

                Dim resultado = PeldenixMensaje.Mostrar($"El concepto {conceptoDatos.Nombre}, ya se encuentra agregado a la liquidacion actual, desea modificarlo?", "Mensaje", MessageBoxButton.YesNo, MessageBoxImage.Information)

                If resultado = MessageBoxResult.Yes Then
                    conceptoLiquidacionActual = conceptoExistente.First

                    SetConcepto(conceptoLiquidacionActual)
                Else
                    limpiar()
                End If


            End If
        End If
    End Sub

    Private Sub btnAgregarValores_Click(sender As Object, e As RoutedEventArgs)
        Dim conceptoDatos As NominaConceptoPersonalizado = txbConceptos.ItemSeleccionado
        AsignarValores(conceptoDatos)
    End Sub

    ''' <summary>
    ''' Only rows with a positive Id, meaning records that are already stored, are sent for
    ''' deletion. The grid reloads only after a successful response.
    ''' </summary>
    Public Async Sub QuitarConcepto()
        Dim conceptoMD As NominaConceptoLiquidacion = gridConceptos.ItemSeleccionado

        If Not IsNothing(conceptoMD) AndAlso conceptoMD.Id > 0 Then
            PeldenixCargando.SetCargando(Me, "Eliminando...")

            Dim respuesta = Await Task.Run(Function() ApiNomina.EliminarConceptoLiquidacion(conceptoMD.Id))

            PeldenixCargando.RemoveCargando(Me)
            If respuesta.Item1.Resultado = ApiEstado.OK Then
                PeldenixNotificacion.Mostrar("Concepto Eliminado Correctamente", "Notificacion de PELDENIX", 3, Nothing, Brushes.Green, Nothing, Nothing, False)

                Await CargarConceptosLiquidacion()
            Else
                PeldenixMensaje.Mostrar(respuesta.Item2, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns True whether or not the call succeeded. On failure it shows the error and leaves the
    ''' previous list and lookup data in place.
    ''' </summary>
    Public Async Function CargarConceptosPersonalizados() As Task(Of Boolean)
        Dim respuestaApi As (ApiResponse, List(Of NominaConceptoPersonalizado)) = Await Task.Run(Function() ApiNomina.GetConceptoPersonalizado(True, Nothing, Nothing))

        If respuestaApi.Item1.Resultado = ApiEstado.OK Then
            listaConceptosPersonalizados = respuestaApi.Item2
            txbConceptos.ListaDatos = listaConceptosPersonalizados
        Else
            PeldenixMensaje.Mostrar(respuestaApi.Item1.DetalleTexto, "Error Consultando Conceptos Personalizados", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Loads the concepts for the current settlement's Id into the grid. As with the custom
    ''' concepts, it returns True in every case and shows the API detail on error.
    ''' </summary>
    Public Async Function CargarConceptosLiquidacion() As Task(Of Boolean)
        Dim respuestaApi As (ApiResponse, List(Of NominaConceptoLiquidacion)) = Await Task.Run(Function() ApiNomina.GetConceptoLiquidacion(EmpleadoActual.LiquidacionActual.Id, 0))

        If respuestaApi.Item1.Resultado = ApiEstado.OK Then
            listaConceptosLiquidacon = respuestaApi.Item2
            gridConceptos.Datos = listaConceptosLiquidacon
        Else
            PeldenixMensaje.Mostrar(respuestaApi.Item1.DetalleTexto, "Error Consultando Conceptos Personalizados", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function
    ''' <summary>
    ''' Opens the configuration window for a custom concept. A Nothing result is treated as a cancel
    ''' and resets the form. A returned table is stored, packed into the current record and saved.
    ''' On success the form is cleared and the grid reloaded. On failure the values stay, so the
    ''' user can retry.
    ''' </summary>
    Public Async Sub AsignarValores(conceptoP As NominaConceptoPersonalizado)
        If Not IsNothing(conceptoP) Then
            Dim formulario As New frmAsignarConceptoConfiguracion
            formulario.conceptoPersonalizado = conceptoP
            formulario.conceptoLiquidacion = conceptoLiquidacionActual
            formulario.listaValores = DatosValores
            ' The window's return value is taken as the edited value table. It is Nothing when the
            ' window closes without one.
            Dim listavalores = PeldenixVentana.Mostrar(formulario, "Crear Conceptos", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)

            If Not IsNothing(listavalores) Then
                DatosValores = listavalores
                conceptoLiquidacionActual = GetNominaConceptoLiquidacion()

                PeldenixCargando.SetCargando(Me, "Guardando...")
                Dim apiResponse = Await Task.Run(Function() ApiNomina.GuardarConceptoLiquidacion(conceptoLiquidacionActual))
                PeldenixCargando.RemoveCargando(Me)

                If apiResponse.Resultado = ApiEstado.OK Then
                    limpiar()
                    Await CargarConceptosLiquidacion()
                Else
                    PeldenixMensaje.Mostrar(apiResponse.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            Else
                limpiar()
            End If
        Else
            ' Reached when the lookup has no selected item, for example when the add button is
            ' pressed before a concept is chosen.
            PeldenixMensaje.Mostrar("Debe seleccionar un concepto para agregar los valores", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Information)
        End If
    End Sub
End Class
