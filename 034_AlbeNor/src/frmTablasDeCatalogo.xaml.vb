' Maintains catalog tables and their coded values on a two-part WPF form. The left grid lists
' tables loaded from ApiGeneral, and picking one filters the cached full catalog list into the
' values grid. Get/Set pairs copy data between the text boxes and the current-table and
' current-value fields. Each save goes to ApiGeneral, then clears the editor, reloads from the
' server, refilters the grid and notifies observers. Values can also be bulk-imported through
' frmImportarAsistente, checked row by row here and saved as a list under the selected table. The
' Loaded handler must fill the cached lists before the other handlers can find anything in them.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports BelneLio

''' <summary>
''' Editor for catalog tables and their values. It keeps local copies of both lists so that lookups
''' and filtering run without server calls.
''' </summary>
Public Class frmTablasDeCatalogo
    ''' <summary>
    ''' The table being edited or selected. It is replaced by grid selection, name lookup or a
    ''' clear, and GetTabla writes the form's fields into it.
    ''' </summary>
    Dim tablaCatalogoActual As Tablas = New Tablas
    ''' <summary>
    ''' The value being edited. Its Codigo must be non-blank before delete does anything, and
    ''' LimpiarValorTabla resets it to a new Catalogo.
    ''' </summary>
    Dim valorTablaActual As Catalogo = New Catalogo
    ''' <summary>
    ''' Set at the end of the first Loaded run so that later Loaded events do not rebuild grids or
    ''' reload data.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Tables last loaded by CargarListaTablas. It feeds the left grid, the name lookup and the
    ''' membership check before a value is added.
    ''' </summary>
    Dim listaTablas As New List(Of Tablas)
    ''' <summary>
    ''' Every catalog value of every table, loaded in one call. SeleccionadoGridTablaCatalogo and
    ''' the code lookup filter it locally by table number.
    ''' </summary>
    Dim listaCatalogo As New List(Of Catalogo)

#Region "EVENTOS FORMULARIO"
    ''' <summary>
    ''' WPF can raise Loaded more than once, so the cargoForm flag limits this setup to the first
    ''' time. Grid columns are defined before any data is bound. The catalog loads before the tables
    ''' so that selecting a table already has values to filter. The overlay text is updated between
    ''' the two awaited loads and removed after both finish.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            NumeroTabla()
            CrearGrillaTablaCatalogo()
            CrearGrillaValoresTabla()
            CargarImagenesBotones()
            PeldenixCargando.SetCargando(Me, "Cargando Catalogo...")
            Await CargarCatalogos()
            PeldenixCargando.SetText("Consultando Tablas...", Me)
            Await CargarListaTablas()
            PeldenixCargando.RemoveCargando(Me)
            ' Both status combos start at "V", the same code the import validation accepts as the
            ' active state.
            cbxEstadoTablaCatalogo.ValordelControl = "V"
            cbxEstadoValorTablaCatalogo.ValordelControl = "V"
            txbNombreTablaCatalogo.Enfocar()
            cargoForm = True
        End If
    End Sub
#End Region

#Region "METODOS PRIVADOS"
    Private Sub CargarImagenesBotones()
        ' Pack URIs point into the AlbeNor assembly's Recursos folder, so renaming or moving an
        ' icon there breaks these lines.
        btnImportar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/agregarArchivo_32x32.png", UriKind.Relative))
        btnLimpiar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearGrillaTablaCatalogo()
        ' The Estado column holds the raw code and is hidden, while TextoEstado shows the readable
        ' text under the same title. Rows start sorted by name.
        Dim columnas As ListaColumnaGrilla = New ListaColumnaGrilla From
        {
            New ColumnaGrilla With {.Dato = "NombreTabla", .Titulo = "Nombre de la tabla", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 200, .OrdenarPorDefecto = DevExpress.Data.ColumnSortOrder.Ascending},
            New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripción de la Tabla", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 100, .Visible = False},
            New ColumnaGrilla With {.Dato = "TextoEstado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto}
        }

        gridTablaCatalogo.Columnas = columnas
    End Sub

    Private Sub CrearGrillaValoresTabla()
        ' Same layout as the tables grid: values are sorted by Codigo, and the raw Estado column
        ' is hidden behind TextoEstado.
        Dim columnas As ListaColumnaGrilla = New ListaColumnaGrilla From
        {
            New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 100, .OrdenarPorDefecto = DevExpress.Data.ColumnSortOrder.Ascending},
            New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 100, .Visible = False},
            New ColumnaGrilla With {.Dato = "TextoEstado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto}
        }

        gridValoresTabla.Columnas = columnas
    End Sub

    ''' <summary>
    ''' Fills the values grid from the cached listaCatalogo without calling the server. For example,
    ''' CodItem 3 shows only the entries whose Tabla is 3. The callers must have reloaded
    ''' listaCatalogo first for new saves to show.
    ''' </summary>
    Private Sub SeleccionadoGridTablaCatalogo(CodItem As Short)


        Dim listaCatalogoFiltrada As List(Of Catalogo) = listaCatalogo.Where(Function(a) a.Tabla = CodItem).ToList
        gridValoresTabla.Datos = listaCatalogoFiltrada

    End Sub

    Private Sub NumeroTabla()
        Dim num As Integer
        ' Proposes the next table number as the current maximum of Numero in G_Tablas plus one.
        ' For example, a maximum of 12 puts 13 in the box. If the query fails, the box is left
        ' blank.
        Dim Resultado = ApiGeneral.GetNumeroMaximo("G_Tablas", "Numero")
        If Resultado.Item1.Resultado = ApiEstado.OK Then
            num = Resultado.Item2
            num += 1
            txbNumeroTabla.ValordelControl = num
        Else
            txbNumeroTabla.ValordelControl = ""
        End If
    End Sub

    ''' <summary>
    ''' Copies the form into the fields of tablaCatalogoActual itself rather than into a new object,
    ''' so the current table matches the form after each call.
    ''' </summary>
    Private Function GetTabla() As Tablas
        tablaCatalogoActual.Codigo = txbNumeroTabla.ValordelControl
        tablaCatalogoActual.NombreTabla = txbNombreTablaCatalogo.ValordelControl
        tablaCatalogoActual.Descripcion = txbDescripcionTablaCatalogo.ValordelControl
        tablaCatalogoActual.Estado = cbxEstadoTablaCatalogo.SelectedValue

        Return tablaCatalogoActual
    End Function

    ''' <summary>
    ''' Makes the given table current and shows all four of its fields. The grid selection and the
    ''' name lookup both rely on this.
    ''' </summary>
    Private Sub SetTabla(tablaActual As Tablas)
        tablaCatalogoActual = tablaActual
        txbNumeroTabla.ValordelControl = tablaCatalogoActual.Codigo
        txbNombreTablaCatalogo.ValordelControl = tablaCatalogoActual.NombreTabla
        txbDescripcionTablaCatalogo.ValordelControl = tablaCatalogoActual.Descripcion
        cbxEstadoTablaCatalogo.SelectedValue = tablaCatalogoActual.Estado
    End Sub

    ''' <summary>
    ''' Builds the value to save. Its table number comes from tablaCatalogoActual, not from the text
    ''' boxes, so the current table must be set first.
    ''' </summary>
    Private Function GetTablaValor() As Catalogo
        valorTablaActual.Tabla = tablaCatalogoActual.Codigo
        valorTablaActual.Codigo = txbCodigoValorTablaCatalogo.ValordelControl
        valorTablaActual.Valor = txbDescripcionValorTablaCatalogo.ValordelControl
        valorTablaActual.Estado = cbxEstadoValorTablaCatalogo.SelectedValue

        Return valorTablaActual
    End Function

    ''' <summary>
    ''' Makes the given value current. This gives delete a non-blank Codigo, and the next add then
    ''' overwrites that code's entry.
    ''' </summary>
    Private Sub SetTablaValor(tablaVarlorActual As Catalogo)
        valorTablaActual = tablaVarlorActual
        txbCodigoValorTablaCatalogo.ValordelControl = valorTablaActual.Codigo
        txbDescripcionValorTablaCatalogo.ValordelControl = valorTablaActual.Valor
        cbxEstadoValorTablaCatalogo.SelectedValue = valorTablaActual.Estado
    End Sub

    ''' <summary>
    ''' Empties ApiGeneral.ListaCatalogo, then runs GetCatalogo on a worker thread with no filters.
    ''' On failure the old listaCatalogo is kept and the error is shown. It returns True whether or
    ''' not the load worked.
    ''' </summary>
    Private Async Function CargarCatalogos() As Task(Of Boolean)
        ApiGeneral.ListaCatalogo = New List(Of Catalogo)
        Dim resultado = Await Task.Run(Function() ApiGeneral.GetCatalogo(Nothing, Nothing, Nothing, 0))
        If resultado.Item1.Resultado = ApiEstado.OK Then
            listaCatalogo = resultado.Item2
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Runs GetTablas on a worker thread and rebinds the left grid. An empty result binds Nothing
    ''' rather than an empty list. On failure, both the grid and listaTablas keep their previous
    ''' contents.
    ''' </summary>
    Private Async Function CargarListaTablas() As Task(Of Boolean)
        ApiGeneral.ListaTablas = New List(Of Tablas)
        Dim resultado = Await Task.Run(Function() ApiGeneral.GetTablas(0, "", Nothing))
        If resultado.Item1.Resultado = ApiEstado.OK Then
            listaTablas = resultado.Item2
            If listaTablas.Count > 0 Then
                gridTablaCatalogo.Datos = listaTablas
            Else
                gridTablaCatalogo.Datos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' The save call runs on the UI thread between showing and removing the overlay. On success the
    ''' editor is cleared, which also proposes a new number, the table list is reloaded, and
    ''' subscribers of ActualizarTablasCatalogo are notified.
    ''' </summary>
    Private Async Sub GuardarTabla(tablaActual As Tablas)
        PeldenixCargando.SetCargando(Me, "Guardando Datos...")
        Dim resultado = ApiGeneral.GuardarTabla(tablaActual)
        PeldenixCargando.RemoveCargando(Me)
        If resultado.Item1.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Tabla guardada Correctamente", "Confirmación", MessageBoxButton.OK, MessageBoxImage.Information)
            ApiGeneral.ListaTablas = New List(Of Tablas)
            LimpiarTablaCatalogo()
            Await CargarListaTablas()
            Observable.Notify(TiposEventosObservables.ActualizarTablasCatalogo)
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Saves one value on a worker thread. On success it resets the shared list, notifies
    ''' subscribers, reloads the cached catalog, clears the value editor and refilters the grid to
    ''' valorTabla.Tabla. The caller shows the message from the returned ApiResponse.
    ''' </summary>
    Private Async Function GuardarCatalogo(valorTabla As Catalogo) As Task(Of ApiResponse)
        Dim resultado = Await Task.Run(Function() ApiGeneral.GuardarCatalogo(valorTabla))
        If resultado.Item1.Resultado = ApiEstado.OK Then
            ApiGeneral.ListaCatalogo = New List(Of Catalogo)
            Observable.Notify(TiposEventosObservables.ActualizarDatosCatalogo)
            Await CargarCatalogos()
            LimpiarValorTabla()
            SeleccionadoGridTablaCatalogo(valorTabla.Tabla)
            txbCodigoValorTablaCatalogo.Enfocar()
        End If
        Return resultado.Item1
    End Function

    ''' <summary>
    ''' Bulk version of GuardarCatalogo. It refilters to the table of the first item, so the list
    ''' must not be empty and every item is expected to share one table, which the import handler
    ''' ensures.
    ''' </summary>
    Private Async Function GuardarCatalogolista(valorTabla As List(Of Catalogo)) As Task(Of ApiResponse)
        Dim resultado = Await Task.Run(Function() ApiGeneral.GuardarCatalogoLista(valorTabla))
        If resultado.Item1.Resultado = ApiEstado.OK Then
            ApiGeneral.ListaCatalogo = New List(Of Catalogo)
            Observable.Notify(TiposEventosObservables.ActualizarDatosCatalogo)
            Await CargarCatalogos()
            LimpiarValorTabla()
            SeleccionadoGridTablaCatalogo(valorTabla.First().Tabla)
            txbCodigoValorTablaCatalogo.Enfocar()
        End If
        Return resultado.Item1
    End Function

#End Region

#Region "EVENTOS TEXTBOX"

    ''' <summary>
    ''' When focus leaves the code box and the code already exists in the selected table, that entry
    ''' is loaded into the editor. A save then updates it instead of creating a duplicate. An
    ''' unknown code leaves the typed text as it is.
    ''' </summary>
    Private Sub TxbCodigoValorTablaCatalogo_SaleControl(sender As Object, e As EventArgs)
        Dim codItem = txbCodigoValorTablaCatalogo.ValordelControl
        Dim CodTabla = DirectCast(gridTablaCatalogo.ItemSeleccionado, Tablas)
        If Not String.IsNullOrWhiteSpace(codItem) AndAlso Not IsNothing(CodTabla) Then
            Dim itemCatalogo As Catalogo = listaCatalogo.Where(Function(a) a.Tabla = CodTabla.Codigo And a.Codigo = codItem).FirstOrDefault
            If Not IsNothing(itemCatalogo) Then
                SetTablaValor(itemCatalogo)
            End If
        End If
    End Sub

#End Region

#Region "EVENTOS BOTONES"

    ''' <summary>
    ''' Sends the form's table to GuardarTabla, which is not awaited, so this handler returns before
    ''' the save's follow-up steps finish.
    ''' </summary>
    Private Sub BtnAgregarTabla_Click(sender As Object, e As RoutedEventArgs)
        Dim tablaActual = GetTabla()
        If Not IsNothing(tablaActual) Then
            GuardarTabla(tablaActual)
        End If
    End Sub

    Private Async Sub BtnAgregarCatalogo_Click(sender As Object, e As RoutedEventArgs)
        ' A value is saved only when the current table is found in the loaded listaTablas. A table
        ' typed into the form but never saved fails this check, and the click then does nothing.
        If Not IsNothing(tablaCatalogoActual) AndAlso listaTablas.Contains(tablaCatalogoActual) Then
            Dim valorTabla = GetTablaValor()
            If Not IsNothing(valorTabla) Then
                PeldenixCargando.SetCargando(Me, "Guardando Catalogo")
                Dim resultado = Await GuardarCatalogo(valorTabla)
                PeldenixCargando.RemoveCargando(Me)
                If resultado.Resultado = ApiEstado.OK Then
                    PeldenixMensaje.Mostrar("Catalogo guardado Correctamente", "Confirmación", MessageBoxButton.OK, MessageBoxImage.Information)
                    txbCodigoValorTablaCatalogo.Enfocar()
                Else
                    PeldenixMensaje.Mostrar(resultado.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletion uses the table selected in the grid together with the code of valorTablaActual,
    ''' which SetTablaValor or GetTablaValor fills and LimpiarValorTabla blanks. The delete call
    ''' itself runs on the UI thread. On success the cached catalog is reloaded and refiltered to
    ''' that table.
    ''' </summary>
    Private Async Sub BtnEliminarCatalogo_Click(sender As Object, e As RoutedEventArgs)
        Dim tablaSeleccionada = DirectCast(gridTablaCatalogo.ItemSeleccionado, Tablas)
        If Not String.IsNullOrWhiteSpace(valorTablaActual.Codigo) AndAlso Not IsNothing(tablaSeleccionada) Then
            PeldenixCargando.SetCargando(Me, "Eliminando catalogo...")
            Dim resultado = ApiGeneral.EliminarCatalogo(tablaSeleccionada.Codigo, valorTablaActual.Codigo)
            PeldenixCargando.RemoveCargando(Me)
            If resultado.Item1.Resultado = ApiEstado.OK Then
                PeldenixMensaje.Mostrar("Catalogo Eliminado Correctamente", "")
                Observable.Notify(TiposEventosObservables.ActualizarDatosCatalogo)
                Await CargarCatalogos()
                LimpiarValorTabla()
                SeleccionadoGridTablaCatalogo(tablaSeleccionada.Codigo)
            Else
                PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error eliminando Catalogo")
            End If
        End If
    End Sub

#Region "IMPORTAR "
    ''' <summary>
    ''' Opens the import wizard. The actual save happens later in FrmImportar_ConfirmaImportacion.
    ''' </summary>
    Private Sub BtnImportar_Click(sender As Object, e As RoutedEventArgs)
        SeleccionarArchivo()
    End Sub

    ''' <summary>
    ''' Tells the wizard which columns to expect and their limits: Codigo up to 15 characters, Valor
    ''' up to 350, and Estado one character from V or I, all required. The ErrorValidacion column is
    ''' left out of exports and frozen on the right so that per-row messages stay visible.
    ''' </summary>
    Private Sub SeleccionarArchivo()
        Dim formImportar = New frmImportarAsistente With {.NombreTipoObjeto = "Catalogo", .AutoAjustaColumnas = False}
        AddHandler formImportar.ConfirmaImportacion, AddressOf FrmImportar_ConfirmaImportacion
        Dim columnas As New ListaColumnaGrilla From
        {
            New ColumnaGrilla()  With
                {.Dato = "Codigo", .Titulo = "Código", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center,
                .Nota = "Código único identificador del registro. " & vbCrLf &
                        "Debe ser consistente con la nomenclatura establecida " & vbCrLf &
                        "para el tipo de catálogo (ej: 'EFE' para efectivo, 'CRD' para crédito, 'M' para masculino, etc.). " & vbCrLf &
                        "No debe repetirse en el mismo catálogo.",
                    .Ancho = 60,
                    .MaximoLargo = 15,
                .AnchoEnExcel = 10, .FormatoEnExcel = FormatoColumna.Texto, .CampoObligatorio = True},
            New ColumnaGrilla()  With
                {.Dato = "Valor", .Titulo = "Descripción/Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left,
                .Nota = "Nombre completo, descripción o valor representativo del elemento del catálogo. " & vbCrLf &
            "Debe ser claro y descriptivo según el contexto " & vbCrLf &
            "(ej: 'Efectivo', 'Tarjeta de Crédito', 'Masculino', 'Actividad Comercial', etc.). " & vbCrLf &
            "No debe exceder los 255 caracteres.", .AutoAncho = True,
            .MaximoLargo = 350,
                .AnchoEnExcel = 60, .FormatoEnExcel = FormatoColumna.Texto, .CampoObligatorio = True},
                New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center,
                     .Nota = "Estado de vigencia del registro en el sistema. " & vbCrLf &
                     "Valores permitidos: " & vbCrLf &
                     "'V' o 'ACTIVO' (Vigente/Activo) - Registro disponible para uso. " & vbCrLf &
                     "'I' o 'INACTIVO' (Inactivo) - Registro no disponible temporalmente. ",
                     .Ancho = 60,
                      .AnchoEnExcel = 10, .MaximoLargo = 1, .ListaValidaTexto = {"V", "I"}, .FormatoEnExcel = FormatoColumna.Texto, .CampoObligatorio = True},
             New ColumnaGrilla() With {.Dato = "ErrorValidacion", .Titulo = "Error", .TipoDato = TipoDatoGrilla.Texto, .VisibleExporta = False,
                    .CongelarColumna = FixedStyle.Right, .Ancho = 280}
        }

        formImportar.ListaColumnas = columnas
        PeldenixVentana.Mostrar(formImportar, "Importar Tablas de Catalogo", Me)

    End Sub

    ''' <summary>
    ''' Handles the wizard's confirmation. The rows are converted to CatalogoImportacion and
    ''' checked. Any error rebinds the wizard grid so the Error column shows each row's messages,
    ''' and nothing is saved. With no errors and at least one row, the rows are saved under the
    ''' selected table and the wizard closes. A failed conversion or save is caught and its message
    ''' shown, and an empty import does nothing.
    ''' </summary>
    Private Async Sub FrmImportar_ConfirmaImportacion(sender As Object, e As ImportacionEventArgs)
        Dim tablaDatos As DataTable = e.ListaDatos
        Dim formImportar = DirectCast(sender, frmImportarAsistente)
        Try
            Dim listaImportar = TableToClass.ToLIst(Of CatalogoImportacion)(tablaDatos)
            Dim validacion = ValidarCatalogoImportacion(listaImportar)
            If validacion.Item1 Then
                ' The grid is unbound and then bound to the checked rows, which now carry their
                ' ErrorValidacion text.
                formImportar.gridListaImportar.Datos = Nothing
                formImportar.gridListaImportar.Datos = validacion.Item2
                PeldenixMensaje.Mostrar("La lista de presentaciones presenta errores de Formato, ver lista de errores.", "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
            ElseIf listaImportar.Count > 0 Then
                Dim tablaSeleccionada = DirectCast(gridTablaCatalogo.ItemSeleccionado, Tablas)
                If IsNothing(tablaSeleccionada) Then
                    PeldenixMensaje.Mostrar("Seleccione una tabla de catálogo antes de importar.", "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
                    Return
                End If
                ' A table must be selected in the left grid, and every imported value takes its
                ' Codigo. Codigo and Estado are trimmed and upper-cased, so ' v' is saved as 'V',
                ' while Valor is kept as typed.
                Dim listaCatalogoImportar = listaImportar.Select(Function(item) New Catalogo With {.Tabla = tablaSeleccionada.Codigo, .Codigo = item.Codigo.Trim().ToUpper(), .Valor = item.Valor, .Estado = item.Estado.Trim().ToUpper()}).ToList()
                ' The overlay goes on the wizard window, and Finally removes it even if the save
                ' throws. The exception then reaches the outer Catch.
                PeldenixCargando.SetCargando(formImportar, "Guardando catálogo")
                Dim resultado As ApiResponse
                Try
                    resultado = Await GuardarCatalogolista(listaCatalogoImportar)
                Finally
                    PeldenixCargando.RemoveCargando(formImportar)
                End Try
                If resultado.Resultado = ApiEstado.OK Then
                    PeldenixMensaje.Mostrar("Catalogo guardado Correctamente", "Confirmación", MessageBoxButton.OK, MessageBoxImage.Information)
                    PeldenixVentana.Cerrar(Nothing, formImportar)
                    txbCodigoValorTablaCatalogo.Enfocar()
                Else
                    PeldenixMensaje.Mostrar(resultado.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Function ValidarCatalogoImportacion(listaItems As List(Of CatalogoImportacion)) As (Boolean, List(Of CatalogoImportacion))
        ' Validar cada item
        For Each item In listaItems
            Dim errores As New List(Of String)

            ' Validar Codigo
            If String.IsNullOrWhiteSpace(item.Codigo) Then
                errores.Add("El código es obligatorio")
            ElseIf item.Codigo.Trim().Length > 15 Then
                errores.Add("El código no puede exceder los 15 caracteres")
            End If


            ' Validar Valor
            If String.IsNullOrWhiteSpace(item.Valor) Then
                errores.Add("El valor es obligatorio")
            ElseIf item.Valor.Trim().Length > 350 Then
                errores.Add("El valor no puede exceder los 350 caracteres")
            End If

            ' Validar Estado
            If String.IsNullOrWhiteSpace(item.Estado) Then
                errores.Add("El estado es obligatorio")
            Else
                Dim estadoUpper = item.Estado.Trim().ToUpper()
                If estadoUpper <> "V" AndAlso estadoUpper <> "I" Then
                    errores.Add("El estado debe ser 'V' (Vigente) o 'I' (Inactivo)")
                End If
            End If

            ' Si hay errores, asignar los mensajes
            If errores.Count > 0 Then
                ' All of a row's problems are joined with ", ". For example, a blank code and
                ' blank state give "El código es obligatorio, El estado es obligatorio".
                item.ErrorValidacion = String.Join(", ", errores)
            Else
                item.ErrorValidacion = String.Empty
            End If
        Next

        ' Verificar si hay errores en al menos un item
        Dim hayErrores As Boolean = False
        ' Stops at the first row carrying a message, since one failing row is enough to block the
        ' whole import.
        For Each item In listaItems
            If Not String.IsNullOrWhiteSpace(item.ErrorValidacion) Then
                hayErrores = True
                Exit For
            End If
        Next

        Return (hayErrores, listaItems)
    End Function

    ''' <summary>
    ''' Focusing a table clears the value editor, shows that table's values and makes it current.
    ''' Its text boxes are left as they are, because SetTabla fills them only in
    ''' GridTablaCatalogo_SeleccionaItem.
    ''' </summary>
    Private Sub GridTablaCatalogo_EnfocaItem(sender As Object, e As EventArgs)
        ' Obtener el item seleccionado
        Dim itemSeleccionado = DirectCast(gridTablaCatalogo.ItemSeleccionado, Tablas)

        ' Validar que el item no sea nulo
        If IsNothing(itemSeleccionado) Then Return

        ' Limpiar el formulario y seleccionar el item en el grid
        LimpiarValorTabla()
        SeleccionadoGridTablaCatalogo(itemSeleccionado.Codigo)

        ' Establecer la tabla actual
        tablaCatalogoActual = itemSeleccionado

    End Sub

    ''' <summary>
    ''' A clicked value becomes current and editable, and focus returns to the code box so that a
    ''' code lookup runs again when the box is left.
    ''' </summary>
    Private Sub GridValoresTabla_SeleccionaItem(sender As Object, e As EventArgs)
        Dim valorTablaSeleccionado As Catalogo = gridValoresTabla.ItemSeleccionado

        If IsNothing(valorTablaSeleccionado) Then Return

        SetTablaValor(valorTablaSeleccionado)
        txbCodigoValorTablaCatalogo.Enfocar()
    End Sub

    ''' <summary>
    ''' Leaving the name box with a name that matches a loaded table, ignoring case, loads that
    ''' table, including its existing number in place of the proposed one. An unmatched name keeps
    ''' the new-table state.
    ''' </summary>
    Private Sub TxbNombreTablaCatalogo_SaleControl(sender As Object, e As EventArgs)
        Dim nombreTabla As String = txbNombreTablaCatalogo.ValordelControl
        If Not String.IsNullOrWhiteSpace(nombreTabla) Then
            Dim tablaEncontrada = listaTablas.Where(Function(a) String.Equals(a.NombreTabla, nombreTabla, StringComparison.OrdinalIgnoreCase)).FirstOrDefault
            If Not IsNothing(tablaEncontrada) Then
                SetTabla(tablaEncontrada)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selecting a table fills the table editor through SetTabla, unlike the focus handler, which
    ''' only sets the current table and filters the values grid.
    ''' </summary>
    Private Sub GridTablaCatalogo_SeleccionaItem(sender As Object, e As EventArgs)
        ' Obtener el item seleccionado
        Dim itemSeleccionado = DirectCast(gridTablaCatalogo.ItemSeleccionado, Tablas)

        ' Validar que el item no sea nulo
        If IsNothing(itemSeleccionado) Then Return

        ' Establecer la tabla actual y el código
        SetTabla(itemSeleccionado)
    End Sub

    ''' <summary>
    ''' Resets the table editor to a new table, unlocks the name box and asks the server for the
    ''' next free number.
    ''' </summary>
    Private Sub LimpiarTablaCatalogo()
        tablaCatalogoActual = New Tablas

        txbNumeroTabla.ValordelControl = Nothing
        txbNombreTablaCatalogo.ValordelControl = Nothing
        txbDescripcionTablaCatalogo.ValordelControl = Nothing
        cbxEstadoTablaCatalogo.ValordelControl = "V"

        txbNombreTablaCatalogo.SoloLectura = False

        NumeroTabla()
    End Sub

    ''' <summary>
    ''' Clears only the value editor. The values grid keeps its current filter.
    ''' </summary>
    Private Sub LimpiarValorTabla()
        valorTablaActual = New Catalogo
        txbCodigoValorTablaCatalogo.ValordelControl = ""
        txbDescripcionValorTablaCatalogo.ValordelControl = ""
        cbxEstadoValorTablaCatalogo.ValordelControl = "V"
    End Sub

    ''' <summary>
    ''' Clears both editors and current objects, then reloads the catalog and the tables from the
    ''' server in that order. It does not call NumeroTabla, so the number box stays empty.
    ''' BtnLimpiar_Click does not await it.
    ''' </summary>
    Private Async Sub LimpiarFormulario()
        valorTablaActual = New Catalogo
        tablaCatalogoActual = New Tablas
        txbNumeroTabla.ValordelControl = Nothing
        txbNombreTablaCatalogo.ValordelControl = Nothing
        txbDescripcionTablaCatalogo.ValordelControl = Nothing
        cbxEstadoTablaCatalogo.ValordelControl = "V"
        txbCodigoValorTablaCatalogo.ValordelControl = Nothing
        txbDescripcionValorTablaCatalogo.ValordelControl = Nothing
        cbxEstadoValorTablaCatalogo.ValordelControl = "V"
        txbNombreTablaCatalogo.SoloLectura = False
        Await CargarCatalogos()
        Await CargarListaTablas()
        txbNombreTablaCatalogo.Enfocar()
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Closes the window hosting this control. No unsaved edits are checked before closing.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

#End Region
End Class
