' Maintains the "other retentions" tax brackets: it lists them in a grid, edits one bracket at a
' time in form fields, saves it through ApiContabilidad, and bulk-imports rows from a spreadsheet
' through an import wizard. On first load the control builds the grid columns, loads the brackets,
' then loads the table catalog into the Tabla combo, and only then registers as an observer.
' Selecting a grid row makes that object the current record, and GetImpuestoOtros writes the
' fields back into it just before saving. Saves and imports both reload the grid and raise
' ActualizarImpuestoOtros; the observer callback reacts only to catalog changes.
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports AlbeNor
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Windows.Documents
''' <summary>
''' Logica del formulario para impuestosotros
''' </summary>
Public Class frmImpuestoOtros
    Implements IObserver

#Region "Variables"

    ''' <summary>
    ''' Record being edited. SetImpuestoOtros points it at the object selected in the grid, and
    ''' LimpiarFormulario swaps in a new empty instance. GetImpuestoOtros fills it from the
    ''' controls, so it must run before the record is sent.
    ''' </summary>
    Private ImpuestoOtrosActual As New ImpuestoOtros
    ''' <summary>
    ''' Catalog entries from CargarTablasImpuestos. GetColumnasImporta reads their codes each time
    ''' the wizard opens, so the allowed Tabla values follow the latest catalog load.
    ''' </summary>
    Private ListaTablasImpuesto As New List(Of Catalogo)
    ''' <summary>
    ''' Guards UserControl_Loaded. Loaded can fire again when the control re-enters the visual tree,
    ''' and without this the columns would be rebuilt, the data reloaded and the observer attached a
    ''' second time.
    ''' </summary>
    Private CargoForm As Boolean = False

#End Region

#Region "Constructor"

    Public Sub New()

        InitializeComponent()

    End Sub

#End Region

#Region "Metodos"

    ''' <summary>
    ''' Carga las imagenes y los iconos de la interfaz
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        'Botones
        imgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        'Iconos Import
        imgBtnImportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Importar_32x32.png", UriKind.Relative))
    End Sub


    ''' <summary>
    ''' Carga datos al grid, lee desde un excel 
    ''' </summary>
    Private Sub BtnImportar_Click(sender As Object, e As RoutedEventArgs)

        SeleccionarArchivo()

    End Sub

    ''' <summary>
    ''' A new wizard is created on each call. The confirmation handler is attached before the window
    ''' is shown, so confirming an import always reaches FrmImportar_ConfirmaImportacion with this
    ''' wizard as sender.
    ''' </summary>
    Private Sub SeleccionarArchivo()
        Dim FrmImportar As New frmImportarAsistente
        FrmImportar.NombreTipoObjeto = "Impuestos Otros"
        FrmImportar.AutoAjustaColumnas = True
        AddHandler FrmImportar.ConfirmaImportacion, AddressOf FrmImportar_ConfirmaImportacion

        ' Built per opening rather than cached, so the Tabla validation list reflects the catalog
        ' as it is right now.
        FrmImportar.ListaColumnas = GetColumnasImporta()

        PeldenixVentana.Mostrar(FrmImportar, "Importar Otras Retenciones", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)
    End Sub

    ''' <summary>
    ''' Describes the spreadsheet layout for import: column keys, titles, cell formats, validation
    ''' and help notes. The Dato values name the columns of the DataTable that the wizard later
    ''' hands back for conversion to DatosImportarImpuestoOtros.
    ''' </summary>
    Private Function GetColumnasImporta() As ListaColumnaGrilla

        Dim lista As New ListaColumnaGrilla

        With lista
            ' The Tabla cell only accepts the current catalog codes. If the catalog has not loaded
            ' or is empty, the allowed list is empty. Sobre Excedente is entered as the number 0
            ' or 1 here, while the form uses a checkbox and the grid shows a text column.
            .Add(New ColumnaGrilla With {
                 .Dato = "Tabla",
                 .Titulo = "Tabla",
                .FormatoEnExcel = FormatoColumna.Texto,
                .ValidarDatoEnExcel = True,
                .TipoDato = TipoDatoGrilla.Texto,
                .ListaValidaTexto = ListaTablasImpuesto.Select(Function(t) t.Codigo).ToArray(),
                .Nota = "Seleccione el código de la tabla de la otra retención (lista del catálogo de tablas de impuestos).",
                .AlineacionHeader = Windows.HorizontalAlignment.Center,
                .Alineacion = Windows.HorizontalAlignment.Left,
                .AnchoEnExcel = 30
        })
        End With

        ' Descripción
        lista.Add(New ColumnaGrilla With {
            .Dato = "Descripcion",
            .Titulo = "Descripción",
            .FormatoEnExcel = FormatoColumna.Texto,
            .ValidarDatoEnExcel = True,
            .TipoDato = TipoDatoGrilla.Texto,
                .Nota = "Descripción de la tabla / tramo.",
                .AlineacionHeader = Windows.HorizontalAlignment.Center,
                .Alineacion = Windows.HorizontalAlignment.Left,
                .AnchoEnExcel = 40
            })

        ' Base Desde
        lista.Add(New ColumnaGrilla With {
            .Dato = "BaseDesde",
            .Titulo = "Base Desde",
            .FormatoEnExcel = FormatoColumna._decimal,
            .FormatoDatoEnExcel = "0.00",
            .ValidarDatoEnExcel = True,
            .TipoDato = TipoDatoGrilla.Moneda,
                .Nota = "Límite inferior del tramo (en pesos). Número mayor o igual a cero.",
                .AlineacionHeader = Windows.HorizontalAlignment.Center,
                .Alineacion = Windows.HorizontalAlignment.Right,
                .AnchoEnExcel = 30
            })

        ' Base Hasta
        lista.Add(New ColumnaGrilla With {
            .Dato = "BaseHasta",
            .Titulo = "Base Hasta",
            .FormatoEnExcel = FormatoColumna._decimal,
            .FormatoDatoEnExcel = "0.00",
            .ValidarDatoEnExcel = True,
            .TipoDato = TipoDatoGrilla.Moneda,
                .Nota = "Límite superior del tramo. Use 0 para 'sin tope'. No puede ser menor que Base Desde.",
                .AlineacionHeader = Windows.HorizontalAlignment.Center,
                .Alineacion = Windows.HorizontalAlignment.Right,
                .AnchoEnExcel = 30
            })

        'Porcentaje
        lista.Add(New ColumnaGrilla With {
            .Dato = "Porcentaje",
            .Titulo = "Porcentaje %",
            .FormatoEnExcel = FormatoColumna._decimal,
            .FormatoDatoEnExcel = "0.00",
            .ValidarDatoEnExcel = True,
            .TipoDato = TipoDatoGrilla.Moneda,
                .Nota = "Porcentaje a aplicar sobre la base (o sobre el excedente si aplica).",
                .AlineacionHeader = Windows.HorizontalAlignment.Center,
                .Alineacion = Windows.HorizontalAlignment.Right,
                .AnchoEnExcel = 30
        })

        'ValorAdicionar (Decimal positivo, puede ser cero)
        lista.Add(New ColumnaGrilla With {
            .Dato = "ValorAdicionar",
            .Titulo = "Valor Adicionar",
            .FormatoEnExcel = FormatoColumna._decimal,
            .FormatoDatoEnExcel = "0.00",
            .ValidarDatoEnExcel = True,
            .TipoDato = TipoDatoGrilla.Moneda,
             .Nota = "Valor fijo a sumar (para tablas progresivas por tramos). Puede ser 0.",
           .AlineacionHeader = Windows.HorizontalAlignment.Center,
           .Alineacion = Windows.HorizontalAlignment.Right,
           .AnchoEnExcel = 30
        })

        '//sobreExcedente
        lista.Add(New ColumnaGrilla With {
            .Dato = "SobreExcedente",
            .Titulo = "Sobre Excedente",
            .TipoDato = TipoDatoGrilla.Texto,
            .FormatoEnExcel = FormatoColumna.Numero,
            .ValidarDatoEnExcel = True,
             .Nota = "Digite el número " & vbCrLf &
                 " 0 = No " & vbCrLf &
                 " 1 = Sí (aplica el % sobre el excedente + Valor Adicionar).",
             .AlineacionHeader = Windows.HorizontalAlignment.Center,
            .Alineacion = Windows.HorizontalAlignment.Center,
            .AnchoEnExcel = 30
        })

        '//Error
        lista.Add(New ColumnaGrilla With {
              .Dato = "MensajeError", 'Siempre debe ser este el campo , debe estar en el excel de import
              .Titulo = "Error",
              .TipoDato = TipoDatoGrilla.Texto,
              .AutoAncho = True,
              .Nota = "Muestra inconsistencias encontradas en la fila durante la validación de datos.",
              .VisibleExporta = False,
              .CongelarColumna = DevExpress.Xpf.Grid.FixedStyle.Right,
              .AnchoEnExcel = 30
            })


        ' The last column, MensajeError, is left out of export and pinned to the right, so row
        ' errors that come back from a failed import stay in view while the user scrolls.
        Return lista

    End Function

    ''' <summary>
    ''' Defines the main grid columns. Loaded calls it once, before any data is assigned.
    ''' Descripcion auto-sizes and the money-typed columns are right-aligned.
    ''' </summary>
    Private Sub CrearColumnasGrilla()

        Dim lista As New ListaColumnaGrilla
        With lista

            .Add(New ColumnaGrilla With {.Dato = "Tabla",
                                      .Titulo = "Tabla",
                                      .TipoDato = TipoDatoGrilla.Texto,
                                      .AlineacionHeader = HorizontalAlignment.Center,
                                      .Alineacion = HorizontalAlignment.Left})

            .Add(New ColumnaGrilla With {.Dato = "Descripcion",
                                     .Titulo = "Descripción",
                                     .TipoDato = TipoDatoGrilla.Texto,
                                     .AlineacionHeader = HorizontalAlignment.Left,
                                     .Alineacion = HorizontalAlignment.Left,
                                     .AutoAncho = True})

            .Add(New ColumnaGrilla With {.Dato = "BaseDesde",
                                      .Titulo = "Base Desde",
                                      .TipoDato = TipoDatoGrilla.Moneda,
                                      .AlineacionHeader = HorizontalAlignment.Center,
                                      .Alineacion = HorizontalAlignment.Right})
            .Add(New ColumnaGrilla With {.Dato = "BaseHasta",
                                      .Titulo = "Base Hasta",
                                      .TipoDato = TipoDatoGrilla.Moneda,
                                      .AlineacionHeader = HorizontalAlignment.Center,
                                      .Alineacion = HorizontalAlignment.Right})
            .Add(New ColumnaGrilla With {.Dato = "Porcentaje",
                                      .Titulo = "Porcentaje %",
                                      .TipoDato = TipoDatoGrilla.Moneda,
                                      .AlineacionHeader = HorizontalAlignment.Center,
                                      .Alineacion = HorizontalAlignment.Right})
            .Add(New ColumnaGrilla With {.Dato = "ValorAdicionar",
                                      .Titulo = "Valor Adiciona",
                                      .TipoDato = TipoDatoGrilla.Moneda,
                                      .AlineacionHeader = HorizontalAlignment.Center,
                                      .Alineacion = HorizontalAlignment.Right})

            ' Binds to SobreExcedenteTexto, a display text, not to the SobreExcedente flag that
            ' the form's checkbox edits.
            .Add(New ColumnaGrilla With {.Dato = "SobreExcedenteTexto",
                                    .Titulo = "Sobre Excedente",
                                    .TipoDato = TipoDatoGrilla.Texto,
                                    .AlineacionHeader = HorizontalAlignment.Center,
                                    .Alineacion = HorizontalAlignment.Center})

        End With

        ' Assigning the list replaces the grid's whole column set.
        GridImpuestoOtros.Columnas = lista

    End Sub

    ''' <summary>
    ''' Limpia las variables y el formulario
    ''' </summary>
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)

        LimpiarFormulario()

    End Sub

    ''' <summary>
    ''' Sale del formulario
    ''' </summary>
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)

        ' Cierra el control
        PeldenixVentana.Cerrar(Nothing, Me)

    End Sub

    ''' <summary>
    ''' Al seleccionar una tabla de impuesto la muestra en el formulario
    ''' </summary>
    Private Sub GridImpuestoOtros_SeleccionaItem(sender As Object, e As EventArgs)

        ' When the selection is cleared, ItemSeleccionado yields Nothing and the form is reset
        ' instead.
        Dim impuesto = CType(GridImpuestoOtros.ItemSeleccionado, ImpuestoOtros)

        If IsNothing(impuesto) = False Then
            ' Passes the grid's own object, so the form and the selected row share one instance
            ' from here on.
            SetImpuestoOtros(impuesto)
        Else
            LimpiarFormulario()
        End If

    End Sub

    ''' <summary>
    ''' Valida que en el formulario se hayan ingresado los datos obligatorios
    ''' </summary>
    ''' <remarks>Devuelve falso cuando no paso la validacion de datos obligatorios</remarks>
    Private Function ValidarDatosFormulario() As Boolean

        Dim validacion = True

        ' Tabla is the only required field. The numeric fields fall back to zero in
        ' GetImpuestoOtros and are not checked here.
        If String.IsNullOrWhiteSpace(txbTabla.ValordelControl) Then
            ' Marks the control so the user sees which field failed. The flag is not cleared in
            ' this method.
            txbTabla.TieneErrorControl = True
            validacion = False
        End If

        Return validacion
    End Function

    ''' <summary>
    ''' Lee los datos en el formulario para guardarlos en la base de datos
    ''' </summary>
    Private Sub GetImpuestoOtros()

        ' Makes sure there is an instance to write into before any field is assigned.
        If IsNothing(ImpuestoOtrosActual) Then
            ImpuestoOtrosActual = New ImpuestoOtros
        End If

        ' Tabla and Descripcion both come from the selected catalog item (Codigo and Valor). If
        ' nothing is selected, they keep whatever the current record already had.
        Dim tabla = CType(txbTabla.ItemSeleccionado, Catalogo)
        If IsNothing(tabla) = False Then
            ImpuestoOtrosActual.Tabla = tabla.Codigo
            ImpuestoOtrosActual.Descripcion = tabla.Valor
        End If

        ' A value that cannot be parsed leaves zero, not the old value. For example, "abc" in Base
        ' Desde stores 0 in BaseDesde.
        Decimal.TryParse(txbBaseDesde.ValordelControl, ImpuestoOtrosActual.BaseDesde)
        Decimal.TryParse(txbBaseHasta.ValordelControl, ImpuestoOtrosActual.BaseHasta)

        Decimal.TryParse(txbPorcentaje.ValordelControl, ImpuestoOtrosActual.Porcentaje)
        Decimal.TryParse(txbValorAdicionar.ValordelControl, ImpuestoOtrosActual.ValorAdicionar)

        ImpuestoOtrosActual.SobreExcedente = chbSobreExcedente.IsChecked
    End Sub

    ''' <summary>
    ''' Establece los datos de impuesto en el formulario
    ''' </summary>
    Private Sub SetImpuestoOtros(impuestoOtros As ImpuestoOtros)

        ' Keeps a reference rather than a copy, so later saves write into this same object.
        ImpuestoOtrosActual = impuestoOtros

        ' Only the code is shown. Descripcion has no field of its own and is taken again from the
        ' catalog item on save.
        txbTabla.ValordelControl = ImpuestoOtrosActual.Tabla

        txbBaseDesde.ValordelControl = ImpuestoOtrosActual.BaseDesde
        txbBaseHasta.ValordelControl = ImpuestoOtrosActual.BaseHasta

        txbPorcentaje.ValordelControl = ImpuestoOtrosActual.Porcentaje
        txbValorAdicionar.ValordelControl = ImpuestoOtrosActual.ValorAdicionar

        chbSobreExcedente.IsChecked = ImpuestoOtrosActual.SobreExcedente

    End Sub

    ''' <summary>
    ''' Limpia los datos en el formulario
    ''' </summary>
    Private Sub LimpiarFormulario()

        ' A fresh instance, so the next save does not carry over the data of the record shown
        ' before.
        ImpuestoOtrosActual = New ImpuestoOtros

        txbTabla.ValordelControl = Nothing

        ' Numeric fields reset to zero rather than blank, matching what a failed parse would
        ' store.
        txbBaseDesde.ValordelControl = 0D
        txbBaseHasta.ValordelControl = 0D

        txbPorcentaje.ValordelControl = 0D
        txbValorAdicionar.ValordelControl = 0D

        chbSobreExcedente.IsChecked = False

        ' Enfoca el cursor
        txbTabla.Enfocar()

    End Sub

    Private Sub txbValorAdicionar_PresionaTecla(sender As Object, e As Input.KeyEventArgs)

        ' Enter in the last field moves focus to the save button, so the user can save with a
        ' second Enter.
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnGuardar)
        End If

    End Sub

#End Region

#Region "Procedimientos Asincronos"

    ''' <summary>
    ''' Procedimiento Asincrono, guarda la impuestoOtros, muestra mensajes al usuario del exito o fracaso de la opercion
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)

        ' The save logic lives in an awaitable function; this handler only awaits it.
        Await GuardarImpuestoOtros()

    End Sub

    ''' <summary>
    ''' Handles a confirmed import. The wizard's DataTable is turned into a typed list and sent as
    ''' JSON. On success the wizard closes, the grid reloads and observers are notified. On failure
    ''' the wizard stays open and shows the returned rows with their errors, so the user can correct
    ''' them and confirm again.
    ''' </summary>
    Private Async Sub FrmImportar_ConfirmaImportacion(sender As Object, e As ImportacionEventArgs)
        Dim objeto As DataTable = e.ListaDatos
        ' The sender is the wizard that raised the event. Its overlay and grid are updated here,
        ' not this control's.
        Dim frm As frmImportarAsistente = sender

        Try
            Dim lista As List(Of DatosImportarImpuestoOtros) = TableToClass.ToLIst(Of DatosImportarImpuestoOtros)(objeto)


            If lista.Count > 0 Then

                PeldenixCargando.SetCargando(frm, "Importando listado de Otras Retenciones")

                ' The blocking API call runs off the UI thread, so the loading overlay on the
                ' wizard can render while it waits.
                Dim resultadoTask = Task.Run(Function()
                                                 Return ApiContabilidad.ImportarImpuestosOtros(Newtonsoft.Json.JsonConvert.SerializeObject(lista))

                                             End Function)

                Dim resultado = Await resultadoTask

                PeldenixCargando.RemoveCargando(frm)

                ' A Nothing result from the API gets the same "empty list" message as an import
                ' with no rows.
                If IsNothing(resultado) = False Then

                    If resultado.Item1.Resultado = ApiEstado.OK Then
                        PeldenixMensaje.Mostrar("Otras retenciones importadas correctamente", "", MessageBoxButton.OK, MessageBoxImage.Asterisk)

                        PeldenixVentana.Cerrar(Nothing, frm)

                        PeldenixCargando.SetCargando(Me, "Cargando Impuestos")

                        Await CargarImpuestoOtros()

                        PeldenixCargando.RemoveCargando(Me)

                        Observable.Notify(TiposEventosObservables.ActualizarImpuestoOtros)
                    Else

                        ' The hint is added to the detail list before DetalleTexto is read, so it
                        ' appears at the end of the message.
                        resultado.Item1.Detalle.Add("Revise el listado de Otras Retenciones para ver el error")
                        PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)

                        ' Item2 holds the rows as the API returns them. They go back to the wizard
                        ' as a DataTable so each row's MensajeError can be shown.
                        frm.ActualizarDatosGrilla(TableToClass.ToDataTable(resultado.Item2))
                    End If

                Else
                    PeldenixMensaje.Mostrar("La lista de Otras Retenciones no contiene ningun elemento", "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
                End If
            Else

                PeldenixMensaje.Mostrar("La lista de Otras Retenciones no contiene ningun elemento", "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
            End If

        Catch ex As Exception
            ' Removes the wizard's overlay, which may still be showing if the exception came from
            ' the API call.
            PeldenixCargando.RemoveCargando(frm)
            PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Crea la retencion en la tabla de impuestoOtross
    ''' </summary>
    Private Async Function GuardarImpuestoOtros() As Task

        ' Order matters: validate, copy the fields into ImpuestoOtrosActual, send, then on success
        ' notify, reload, clear and broadcast. Clearing after the reload leaves the form empty
        ' instead of pointing at the saved object.
        If ValidarDatosFormulario() Then

            GetImpuestoOtros()

            PeldenixCargando.SetCargando(Me, "Guardando Impuesto")

            Dim resultadoTask = Await Task.Run(Function()
                                                   ' The worker thread reads ImpuestoOtrosActual after
                                                   ' GetImpuestoOtros has already filled it on the UI
                                                   ' thread.
                                                   Return ApiContabilidad.GuardarImpuestoOtros(ImpuestoOtrosActual)

                                               End Function)

            PeldenixCargando.RemoveCargando(Me)

            If resultadoTask.Resultado = ApiEstado.OK Then

                PeldenixNotificacion.Mostrar(resultadoTask.DetalleTexto, "Notificacion de PELDENIX", 3, Nothing, Brushes.Green, TipoNotificacion.NoAplica, Nothing, False)

                PeldenixCargando.SetCargando(Me, "Cargando Impuestos")

                Await CargarImpuestoOtros()

                PeldenixCargando.RemoveCargando(Me)

                LimpiarFormulario()

                ' Tells other observers the brackets changed. This control ignores this event in
                ' UpdateFromObservable, so it does not reload twice.
                Observable.Notify(TiposEventosObservables.ActualizarImpuestoOtros)
            Else
                PeldenixMensaje.Mostrar(resultadoTask.DetalleTexto, "Error Guardando Información", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else

            PeldenixMensaje.Mostrar("Faltan datos por ingresar en el Formulario", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Function

    ''' <summary>
    ''' Procedimiento Asincrono, carga los impuestoOtros en el sistema
    ''' </summary>
    Private Async Function CargarImpuestoOtros() As Task

        ' Item1 carries the API status and Item2 the list of brackets.
        Dim resultadoTask = Await Task.Run(Function()

                                               Return ApiContabilidad.GetImpuestosOtros(Nothing)

                                           End Function)

        If resultadoTask.Item1.Resultado = ApiEstado.OK Then

            ' The new list replaces the grid's data outright, and RefrescarDatos then redraws it.
            GridImpuestoOtros.Datos = resultadoTask.Item2
            GridImpuestoOtros.RefrescarDatos()

        Else

            PeldenixMensaje.Mostrar(resultadoTask.Item1.DetalleTexto, "Error Cargando Impuestos", MessageBoxButton.OK, MessageBoxImage.Error)

        End If

    End Function

    ''' <summary>
    ''' Loads the "cl_impuestosotros" catalog. The same list instance feeds both the import
    ''' validation codes and the Tabla combo.
    ''' </summary>
    Private Async Function CargarTablasImpuestos() As Task(Of Boolean)

        Dim resultado = Await Task.Run(Function() As (Estado As ApiResponse, ListaTablas As List(Of Catalogo))

                                               Return ApiGeneral.GetCatalogo("cl_impuestosotros", True, Nothing, 0)

                                           End Function)


        ' Replacing the field affects later wizard openings only. An open wizard keeps the codes
        ' it was given.
        ListaTablasImpuesto = resultado.ListaTablas

        txbTabla.ListaDatos = resultado.ListaTablas

        Return True

    End Function

#End Region

#Region "Eventos del formulario"

    ''' <summary>
    ''' Evento load del formulario
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Runs the setup only on the first Loaded.
        If CargoForm = False Then
            CargoForm = True

            CargarImagenesFormulario()

            ' Columns must exist before CargarImpuestoOtros assigns data to the grid.
            CrearColumnasGrilla()

            PeldenixCargando.SetCargando(Me, "Cargando Impuestos")

            Await CargarImpuestoOtros()

            ' Changes the text of the overlay that is already showing instead of removing it and
            ' creating a new one.
            PeldenixCargando.SetText("Cargando Tablas...", Me)

            ' Runs after the brackets load, so the grid can be filled before the Tabla combo has
            ' any items.
            Await CargarTablasImpuestos()

            PeldenixCargando.RemoveCargando(Me)

            ' Attach runs only after both loads finish, so an ActualizarDatosCatalogo notification
            ' cannot reload the catalog before the first load has filled the combo.
            Observable.Attach(Me)

            ' Focus goes to Tabla, the only required field.
            txbTabla.Enfocar()

        End If

    End Sub

    ''' <summary>
    ''' Only catalog changes are handled here. ActualizarImpuestoOtros, which this form raises itself after
    ''' saving or importing, is ignored, so it does not trigger a reload of its own grid.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As VelraRo.TiposEventosObservables) Implements VelraRo.IObserver.UpdateFromObservable

        Select Case tipoEvento

            Case TiposEventosObservables.ActualizarDatosCatalogo

                ' Reloads both the combo and ListaTablasImpuesto, so a catalog edit made elsewhere
                ' shows up without reopening the form.
                Await CargarTablasImpuestos()

        End Select

    End Sub

#End Region

End Class
