' Maintains the tax rate for each municipality and CIIU code. A grid lists the rates, and an edit
' form copies the selected row in and out. A save or a spreadsheet import sends data to
' ElreNor.ApiContabilidad. On first load the control builds the grid columns, then loads the
' rates, the CIIU catalog and the municipalities in sequence behind one loading overlay, and only
' then attaches to VelraRo.Observable. ImpuestoMunicipioActual is the shared record: selecting a
' row replaces it, clearing resets it, and saving fills it from the controls just before sending.
' After a successful save or import the grid is reloaded and ActualizarImpuestoMunicipio is
' broadcast, while observed municipality and catalog events only reload the two picker lists.
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports AlbeNor

Class frmImpuestoMunicipio
    Implements VelraRo.IObserver
    ''' <summary>
    ''' The record the form edits; SetImpuestoMunicipio and LimpiarFormulario replace it, and
    ''' GetImpuestoMunicipio writes the control values into it right before a save.
    ''' </summary>
    Dim ImpuestoMunicipioActual As New ElreNor.ImpuestoMunicipio
    ''' <summary>
    ''' Set at the end of UserControl_Loaded so that a later Loaded event on the same instance does
    ''' not rebuild columns, reload data or attach to the observable a second time.
    ''' </summary>
    Dim CargoForm As Boolean = False


    ''' <summary>
    ''' These pack URIs point into the AlbeNor assembly, so the icons must be embedded
    ''' there as resources.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        imgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        imgBtnImportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Importar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Defines the grid's display columns; only NombreMunicipio sizes itself to content, and its
    ''' header is left-aligned where the others are centered.
    ''' </summary>
    Private Sub CrearColumnasGrilla()
        Dim cols As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "Ciiu", .Titulo = "Cod. Ciiu", .TipoDato = AlbeNor.TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "Municipio", .Titulo = "Municipio", .TipoDato = AlbeNor.TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "NombreMunicipio", .Titulo = "Nombre Municipio", .TipoDato = AlbeNor.TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "Base", .Titulo = "Base", .TipoDato = AlbeNor.TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Tarifa", .Titulo = "Tarifa %", .TipoDato = AlbeNor.TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Clase", .Titulo = "Clase", .TipoDato = AlbeNor.TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right}
        }


        GridImpuestoMunicipio.Columnas = cols


    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' A non-null selection is shown in the form; a null selection clears the form, so values from
    ''' a deselected row do not stay on screen.
    ''' </summary>
    Private Sub GridImpuestoMunicipio_SeleccionaItem(sender As Object, e As EventArgs)

        Dim impuestoMunicipio As ElreNor.ImpuestoMunicipio = GridImpuestoMunicipio.ItemSeleccionado

        If Not IsNothing(impuestoMunicipio) Then
            SetImpuestoMunicipio(impuestoMunicipio)
        Else
            LimpiarFormulario()
        End If

    End Sub

    Private Sub BtnImportar_Click(sender As Object, e As RoutedEventArgs)
        SeleccionarArchivo()
    End Sub


    ''' <summary>
    ''' Each click creates a new wizard and subscribes to its ConfirmaImportacion, so the handler
    ''' always receives the wizard that raised it; the wizard's columns come from
    ''' GetColumnasImporta.
    ''' </summary>
    Private Sub SeleccionarArchivo()
        Dim frmImportar As New frmImportarAsistente With {.NombreTipoObjeto = "Impuestos Municipio",
                                                          .AutoAjustaColumnas = True}
        AddHandler frmImportar.ConfirmaImportacion, AddressOf FrmImportar_ConfirmaImportacion
        frmImportar.ListaColumnas = GetColumnasImporta()
        PeldenixVentana.Mostrar(frmImportar, "Importar Impuestos Municipio", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)
    End Sub


    ''' <summary>
    ''' Converts the wizard's DataTable into ImpuestoMunicipio objects, serializes the whole list as
    ''' one JSON array and sends it in a single call on a worker thread. On OK the wizard is closed
    ''' and this grid is reloaded. Otherwise the wizard stays open and is refilled with the list
    ''' returned in the response.
    ''' </summary>
    Private Async Sub FrmImportar_ConfirmaImportacion(sender As Object, e As ImportacionEventArgs)

        Dim dt As DataTable = e.ListaDatos

        Dim frmImport As frmImportarAsistente = sender
        ' Any exception, whether from the table conversion or the API call, lands here; the
        ' wizard's overlay is removed because SetCargando may already have run.
        Try
            Dim lstImporta As List(Of ElreNor.ImpuestoMunicipio) = VelraRo.TableToClass.ToLIst(Of ElreNor.ImpuestoMunicipio)(dt)
            If lstImporta.Count > 0 Then
                AlbeNor.PeldenixCargando.SetCargando(frmImport, "Importando listado de Impuestos por Municipio")
                ' Await returns to the UI thread after the call finishes, so the overlay and
                ' message calls that follow run on the thread that owns the controls.
                Dim resp As (ApiResponse As VelraRo.ApiResponse, listaImpuestoMunicipio As List(Of ElreNor.ImpuestoMunicipio)) = Await Task.Run(Function() ElreNor.ApiContabilidad.ImportarImpuestosMunicipio(Newtonsoft.Json.JsonConvert.SerializeObject(lstImporta)))
                AlbeNor.PeldenixCargando.RemoveCargando(frmImport)
                If Not IsNothing(resp) Then
                    If resp.ApiResponse.Resultado = VelraRo.ApiEstado.OK Then
                        AlbeNor.PeldenixMensaje.Mostrar("Impuestos importados correctamente", "", MessageBoxButton.OK, MessageBoxImage.Information)
                        ' The wizard is closed before the reload, so the loading overlay for the
                        ' reload is shown on this control rather than on the wizard.
                        AlbeNor.PeldenixVentana.Cerrar(Nothing, frmImport)

                        AlbeNor.PeldenixCargando.SetCargando(Me, "Cargardo Impuestos Municipio")
                        Await CargarImpuestoMunicipio()
                        AlbeNor.PeldenixCargando.RemoveCargando(Me)
                        ' This screen does not handle ActualizarImpuestoMunicipio in
                        ' UpdateFromObservable. Notifying here refreshes other screens without
                        ' reloading this grid a second time.
                        VelraRo.Observable.Notify(VelraRo.TiposEventosObservables.ActualizarImpuestoMunicipio)

                    Else
                        ' The hint is added to the response's Detalle list before DetalleTexto
                        ' builds the text, so it appears together with the details the server
                        ' returned.
                        resp.ApiResponse.Detalle.Add("Revise el listado de Impuestos para ver el error")
                        AlbeNor.PeldenixMensaje.Mostrar(resp.ApiResponse.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                        ' The returned list is converted back to a DataTable because the wizard's
                        ' grid is updated with table data, the same shape it produced for the
                        ' import.
                        frmImport.ActualizarDatosGrilla(VelraRo.TableToClass.ToDataTable(Of ElreNor.ImpuestoMunicipio)(resp.listaImpuestoMunicipio))
                    End If
                Else
                    AlbeNor.PeldenixMensaje.Mostrar("La lista de Impuestos no contiene ningun elemento", "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
                End If
            Else
                ' An empty table never reaches the API; the user only gets the message.
                AlbeNor.PeldenixMensaje.Mostrar("La lista de Impuestos no contiene ningun elemento", "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
            End If
        Catch ex As Exception
            AlbeNor.PeldenixCargando.RemoveCargando(frmImport)
            AlbeNor.PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
        End Try

    End Sub

    ''' <summary>
    ''' Describes the import template: each column sets its Excel format, width, validation and a
    ''' Nota with guidance for the cell. Clase accepts only the texts "0", "1" and "2". MensajeError
    ''' is excluded from export and pinned to the right, so it is shown only in the wizard's grid.
    ''' </summary>
    Private Function GetColumnasImporta() As ListaColumnaGrilla
        Dim cols As New AlbeNor.ListaColumnaGrilla
        cols.Add(New ColumnaGrilla With {.Dato = "Ciiu",
                                         .Titulo = "Codigo CIIU",
                                         .FormatoEnExcel = FormatoColumna.Texto,
                                         .ValidarDatoEnExcel = True,
                                         .TipoDato = TipoDatoGrilla.Texto,
                                         .Nota = "Ingrese el código CIIU asociado a la actividad económica. Debe existir en el sistema y corresponder al municipio.",
                                         .AlineacionHeader = HorizontalAlignment.Center,
                                         .Alineacion = HorizontalAlignment.Left,
                                         .AnchoEnExcel = 30})
        cols.Add(New ColumnaGrilla With {.Dato = "Municipio",
                                         .Titulo = "Municipio",
                                         .FormatoEnExcel = FormatoColumna.Texto,
                                         .ValidarDatoEnExcel = True,
                                         .TipoDato = TipoDatoGrilla.Texto,
                                         .Nota = "Ingrese el código del municipio. Ejemplo 18001 para el caso de Florencia Caquetá. Debe existir en la base de datos.",
                                         .AlineacionHeader = HorizontalAlignment.Center,
                                         .Alineacion = HorizontalAlignment.Left,
                                         .AnchoEnExcel = 30})
        cols.Add(New ColumnaGrilla With {.Dato = "Base",
                                         .Titulo = "Base",
                                         .FormatoEnExcel = FormatoColumna._decimal,
                                         .FormatoDatoEnExcel = "0.00",
                                         .ValidarDatoEnExcel = True,
                                         .TipoDato = TipoDatoGrilla.Moneda,
                                         .Nota = "Valor base sobre el cual se calculará el impuesto. Debe ser un número mayor o igual a cero (0 = sin base mínima).",
                                         .AlineacionHeader = HorizontalAlignment.Center,
                                         .Alineacion = HorizontalAlignment.Right,
                                         .AnchoEnExcel = 30})
        cols.Add(New ColumnaGrilla With {.Dato = "Tarifa",
                                         .Titulo = "Tarifa %",
                                         .FormatoEnExcel = FormatoColumna._decimal,
                                         .FormatoDatoEnExcel = "0.00",
                                         .ValidarDatoEnExcel = True,
                                         .TipoDato = TipoDatoGrilla.Moneda,
                                         .Nota = "Porcentaje de impuesto a aplicar. Ejemplo: 5, 5.5, 10, según la configuración del sistema.",
                                         .AlineacionHeader = HorizontalAlignment.Center,
                                         .Alineacion = HorizontalAlignment.Right,
                                         .AnchoEnExcel = 30})
        cols.Add(New ColumnaGrilla With {.Dato = "Clase",
                                         .Titulo = "Clase",
                                         .TipoDato = TipoDatoGrilla.Numero,
                                         .FormatoEnExcel = FormatoColumna.Numero,
                                         .ValidarDatoEnExcel = True,
                                         .ListaValidaTexto = {"0", "1", "2"},
                                         .Nota = "Clase de actividad. Seleccione:" & vbCrLf &
            " 0 = Actividades Industriales" & vbCrLf &
            " 1 = Actividades Comerciales" & vbCrLf &
            " 2 = Actividades de Servicio",
                                         .AlineacionHeader = HorizontalAlignment.Center,
                                         .Alineacion = HorizontalAlignment.Right,
                                         .AnchoEnExcel = 30})
        cols.Add(New ColumnaGrilla With {.Dato = "MensajeError",
                                         .Titulo = "Error",
                                         .TipoDato = TipoDatoGrilla.Texto,
                                         .AutoAncho = True,
                                         .Nota = "Muestra inconsistencias encontradas en la fila durante la validación de datos.",
                                         .VisibleExporta = False,
                                         .CongelarColumna = DevExpress.Xpf.Grid.FixedStyle.Right,
                                         .AnchoEnExcel = 30})
        Return cols
    End Function


    ''' <summary>
    ''' Checks all four required controls instead of stopping at the first failure, so every empty
    ''' field is marked at once. Clase is not checked, and an empty Clase is saved as 0 through
    ''' GetImpuestoMunicipio.
    ''' </summary>
    Private Function ValidarDatosFormulario() As Boolean
        Dim esValido As Boolean = True

        If String.IsNullOrWhiteSpace(txbMunicipio.ValordelControl) Then
            txbMunicipio.TieneErrorControl = True
            esValido = False
        End If

        If String.IsNullOrWhiteSpace(txbCodCiiu.ValordelControl) Then
            txbCodCiiu.TieneErrorControl = True
            esValido = False
        End If


        If String.IsNullOrWhiteSpace(txbBase.ValordelControl) Then
            txbBase.TieneErrorControl = True
            esValido = False
        End If
        If String.IsNullOrWhiteSpace(txbTarifa.ValordelControl) Then
            txbTarifa.TieneErrorControl = True
            esValido = False
        End If
        Return esValido
    End Function


    ''' <summary>
    ''' Copies the controls into ImpuestoMunicipioActual; the null check recreates the record so the
    ''' property assignments below always have a target.
    ''' </summary>
    Private Sub GetImpuestoMunicipio()
        If IsNothing(ImpuestoMunicipioActual) Then
            ImpuestoMunicipioActual = New ElreNor.ImpuestoMunicipio
        End If

        ImpuestoMunicipioActual.Ciiu = txbCodCiiu.ValordelControl
        ImpuestoMunicipioActual.Municipio = txbMunicipio.ValordelControl
        ' TryParse writes its result back into the property even on failure, so text that does not
        ' parse, such as "abc", saves Tarifa and Base as 0 instead of raising an error.
        Decimal.TryParse(txbTarifa.ValordelControl, ImpuestoMunicipioActual.Tarifa)
        Decimal.TryParse(txbBase.ValordelControl, ImpuestoMunicipioActual.Base)

        ' Byte only holds 0 to 255, so empty text or a value such as "300" leaves Clase at 0.
        Byte.TryParse(txbClase.ValordelControl, ImpuestoMunicipioActual.Clase)

    End Sub


    ''' <summary>
    ''' Makes the given record the current one and shows its values, so a following save sends this
    ''' record with whatever edits were made.
    ''' </summary>
    Private Sub SetImpuestoMunicipio(impuestoMunicipio As ElreNor.ImpuestoMunicipio)

        ImpuestoMunicipioActual = impuestoMunicipio

        txbCodCiiu.ValordelControl = ImpuestoMunicipioActual.Ciiu
        txbMunicipio.ValordelControl = ImpuestoMunicipioActual.Municipio
        txbTarifa.ValordelControl = ImpuestoMunicipioActual.Tarifa
        txbBase.ValordelControl = ImpuestoMunicipioActual.Base
        txbClase.ValordelControl = ImpuestoMunicipioActual.Clase

    End Sub

    ''' <summary>
    ''' A new instance replaces the record, so the next save starts from a fresh object and not from
    ''' the last selected row; focus then returns to the municipality field.
    ''' </summary>
    Private Sub LimpiarFormulario()
        ImpuestoMunicipioActual = New ElreNor.ImpuestoMunicipio

        txbCodCiiu.ValordelControl = Nothing
        txbMunicipio.ValordelControl = Nothing
        txbTarifa.ValordelControl = Nothing
        txbBase.ValordelControl = Nothing
        txbClase.ValordelControl = Nothing


        txbMunicipio.Enfocar()
    End Sub
    ''' <summary>
    ''' Requests every rate with a Nothing argument and replaces the grid data; on a failed response
    ''' the grid keeps its previous data and only a message is shown. Callers manage the loading
    ''' overlay around this call.
    ''' </summary>
    Private Async Function CargarImpuestoMunicipio() As Task
        Dim resp As (ApiResponse As VelraRo.ApiResponse, listImpuestoMunicipio As List(Of ElreNor.ImpuestoMunicipio)) = Await Task.Run(Function() ElreNor.ApiContabilidad.GetImpuestosMunicipio(Nothing))
        If resp.ApiResponse.Resultado = VelraRo.ApiEstado.OK Then
            GridImpuestoMunicipio.Datos = resp.listImpuestoMunicipio
            GridImpuestoMunicipio.RefrescarDatos()
        Else
            AlbeNor.PeldenixMensaje.Mostrar(resp.ApiResponse.DetalleTexto(), "Error Cargando Impuestos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function


    ''' <summary>
    ''' Fills the CIIU picker from the "cl_actividad" catalog; Item2 of the returned tuple is the
    ''' list that is bound.
    ''' </summary>
    Private Async Function CargarActividadesEconomicas() As Task
        Dim resp = Await Task.Run(Function() BelneLio.ApiGeneral.GetCatalogo("cl_actividad", True, Nothing, 0))
        txbCodCiiu.ListaDatos = resp.Item2
    End Function
    ''' <summary>
    ''' Fills the municipality picker, passing empty strings for all three arguments of
    ''' GetMunicipios.
    ''' </summary>
    Private Async Function CargarMunicipios() As Task
        Dim resp = Await Task.Run(Function() BelneLio.ApiGeneral.GetMunicipios("", "", ""))
        txbMunicipio.ListaDatos = resp.Item2
    End Function

    ''' <summary>
    ''' Order: validate, copy the form into ImpuestoMunicipioActual, save, then clear, reload and
    ''' notify only if the result is OK.
    ''' </summary>
    Private Async Function GuardarImpuestoMunicipio() As Task

        ' When validation fails, the record is left unchanged and nothing is sent.
        If Not ValidarDatosFormulario() Then
            AlbeNor.PeldenixMensaje.Mostrar("Faltan datos por ingresar en el Formulario", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Function
        End If

        GetImpuestoMunicipio()
        AlbeNor.PeldenixCargando.SetCargando(Me, "Guardando Impuesto Municipio")
        Dim resp As VelraRo.ApiResponse
        ' Only the API call sits inside the Try; on an exception the overlay is removed and the
        ' form keeps its values so the user can retry.
        Try
            resp = Await Task.Run(Function() ElreNor.ApiContabilidad.GuardarImpuestoMunicipio(ImpuestoMunicipioActual))
        Catch ex As Exception
            AlbeNor.PeldenixCargando.RemoveCargando(Me)
            AlbeNor.PeldenixMensaje.Mostrar(ex.Message, "Error Guandando Información", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Function
        End Try

        AlbeNor.PeldenixCargando.RemoveCargando(Me)
        ' On success the form is cleared before the reload, so the saved values are not left in
        ' the controls while the grid refreshes.
        If resp.Resultado = VelraRo.ApiEstado.OK Then
            AlbeNor.PeldenixNotificacion.Mostrar(resp.DetalleTexto(), "Notificacion de PELDENIX", 3, Nothing, Brushes.Green, AlbeNor.TipoNotificacion.NoAplica, Nothing, False)
            LimpiarFormulario()
            AlbeNor.PeldenixCargando.SetCargando(Me, "Cargando Impuestos por Municipio")
            Await CargarImpuestoMunicipio()
            AlbeNor.PeldenixCargando.RemoveCargando(Me)
            VelraRo.Observable.Notify(VelraRo.TiposEventosObservables.ActualizarImpuestoMunicipio)
        Else
            AlbeNor.PeldenixMensaje.Mostrar(resp.DetalleTexto, "Error Guandando Información", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Function

    ''' <summary>
    ''' The three loads run one after another under a single overlay whose text changes between
    ''' steps. Attaching to the observable only after they finish means update events are handled
    ''' only once the picker lists exist.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If CargoForm Then Exit Sub

        CargarImagenesFormulario()
        CrearColumnasGrilla()

        AlbeNor.PeldenixCargando.SetCargando(Me, "Cargando Impuestos por Municipio")
        Await CargarImpuestoMunicipio()
        AlbeNor.PeldenixCargando.SetText("Cargando Actividades Económicas...", Me)
        Await CargarActividadesEconomicas()

        AlbeNor.PeldenixCargando.SetText("Cargando Municipios...", Me)
        Await CargarMunicipios()
        AlbeNor.PeldenixCargando.RemoveCargando(Me)

        VelraRo.Observable.Attach(Me)
        txbMunicipio.Enfocar()
        ' Set only after every step above has completed.
        CargoForm = True
    End Sub

    ''' <summary>
    ''' Handles only the two picker reloads and ignores every other event type; the grid itself is
    ''' reloaded only by this control's own save and import paths.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As VelraRo.TiposEventosObservables) Implements VelraRo.IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case VelraRo.TiposEventosObservables.ActualizarMunicipios
                Await CargarMunicipios()
            Case VelraRo.TiposEventosObservables.ActualizarDatosCatalogo
                Await CargarActividadesEconomicas()
        End Select
    End Sub

    ''' <summary>
    ''' Awaiting the save keeps validation, saving, clearing and reloading in order on the UI
    ''' thread.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Await GuardarImpuestoMunicipio()
    End Sub
End Class
