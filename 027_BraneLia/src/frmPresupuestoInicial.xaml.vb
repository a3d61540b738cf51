' A WPF user control for building the current year's initial budget under one funds situation by
' assigning income and expense values to each budget account. The funds situation comes from the
' menu tag. On load it fetches executing units, funding sources, budget accounts, document types
' and areas, and builds one income row and one expense row per account. It then restores the last
' saved version of the document and asks the server whether the budget was already generated.
' DocumentoActual holds the detailed movements, and the grid rows only carry per-account totals
' recomputed from it after each popup edit or import. Once a generated document is found, the form
' becomes read-only and the editing handlers stop early.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports DevExpress.Data
Imports VelraRo
Imports BelneLio
Imports GarroRa
Imports AlbeNor

Partial Public Class frmPresupuestoInicial
    Implements IObserver

    Private NumItem As Integer = 1
    ''' <summary>
    ''' Set only after a first load that passes the area and account checks, so later Loaded events
    ''' skip the whole setup and the observer is attached once.
    ''' </summary>
    Private cargoForm As Boolean = False
    Private EditandoMovimiento As Boolean = False

    Private ListaUnidadesEjecutoras As New List(Of UnidadEjecutora)
    Private ListaTipoDocumentos As New List(Of TipoDocumentoPresupuesto)
    Private ListaFuentes As New List(Of FuentePresupuestalEmpresa)

    Private ListaCuentasPresupuestales As New List(Of CuentaPto)
    Private ListaAreas As New List(Of Area)

    ''' <summary>
    ''' Rows bound to the income and expense grids, one per account, rebuilt by CargarCuentasEnGrid.
    ''' ValorD (income) or ValorC (expense) holds the account total taken from
    ''' DocumentoActual.Movimientos.
    ''' </summary>
    Private FilasIngresos As New List(Of MovimientoPresupuesto)
    Private FilasGastos As New List(Of MovimientoPresupuesto)

    ''' <summary>
    ''' Funds situation code taken from the menu tag parameter. It also serves as the history label
    ''' that finds the saved version and as a key in the generated-budget check.
    ''' </summary>
    Private TipoSituacion As String
    Public Property DocumentoActual As New DocumentoPresupuesto

    Public Property MovimientoActual As MovimientoPresupuesto


    ''' <summary>
    ''' The document returned by the generated-budget check. When it is not Nothing, the form is
    ''' locked.
    ''' </summary>
    Private PresupuestoGenerado As DocumentoPresupuesto


    ''' <summary>
    ''' Resolves the type in this order: the loaded document's type if positive, then the selector
    ''' value if it parses as a positive Short, then 1. For example, a new document (IDSysTipo 0)
    ''' with the selector showing "3" gives 3, and with an empty selector gives 1.
    ''' </summary>
    Private Function TipoDocumentoPresupuestoInicial() As Short
        If DocumentoActual IsNot Nothing AndAlso DocumentoActual.IDSysTipo > 0 Then
            Return DocumentoActual.IDSysTipo
        End If

        Dim idTipo As Short
        If Short.TryParse(txbTipoDocumento.ValordelControl, idTipo) AndAlso idTipo > 0 Then
            Return idTipo
        End If

        Return 1
    End Function


    ''' <summary>
    ''' Derived only from PresupuestoGenerado, so it changes only when VerificarPresupuestoGenerado
    ''' reassigns that field.
    ''' </summary>
    Private ReadOnly Property SoloLectura() As Boolean
        Get
            Return PresupuestoGenerado IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' Exit, reload and history buttons are left enabled, so a locked budget can still be viewed
    ''' and closed.
    ''' </summary>
    Private Sub AplicarSoloLectura()
        Dim editable = Not SoloLectura

        btnGuardar.IsEnabled = editable
        btnImportarMovimientos.IsEnabled = editable
        btnGenerarDocPresupuesto.IsEnabled = editable
        btnLimpiar.IsEnabled = editable

        txbUnidadEjecutora.SoloLectura = SoloLectura
        txbFechaDocumento.SoloLectura = SoloLectura
        txbFechaVence.SoloLectura = SoloLectura


        ' In read-only mode the header shows the number and date of the generated document.
        If SoloLectura Then
            lbTipoDoc.Text = $"{TextoEncabezado()} - YA GENERADO (Documento No. {PresupuestoGenerado.NumDocumento} del {PresupuestoGenerado.FechaDoc:dd/MM/yyyy}) - SOLO LECTURA"
        Else
            lbTipoDoc.Text = TextoEncabezado()
        End If
    End Sub


    Private Function TextoEncabezado() As String
        ' The If(...) guards a Nothing situation when the menu gave no tag. Any value other than
        ' "SSF" in any case, including empty, produces the with-funds header.
        If If(TipoSituacion, "").ToUpper = "SSF" Then
            Return $"Presupuesto Inicial Sin Situación de Fondos - Vigencia {Parametros.FechaTrabajo.Year}"
        Else
            Return $"Presupuesto Inicial Con Situación de Fondos - Vigencia {Parametros.FechaTrabajo.Year}"
        End If
    End Function

    ''' <summary>
    ''' Returns True after showing the notice, so callers can use "If AvisarSoloLectura() Then Exit
    ''' Sub". When the form is editable it returns False without showing anything.
    ''' </summary>
    Private Function AvisarSoloLectura() As Boolean
        If Not SoloLectura Then Return False

        PeldenixMensaje.Mostrar($"El presupuesto inicial de esta situación de fondos ya fue generado con el documento No. {PresupuestoGenerado.NumDocumento}. La liquidación no se puede modificar.",
                         "Presupuesto Inicial Generado", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
        Return True
    End Function


    Private Sub AgregarBotonesGrilla()
        Dim gridBtnIngresos As New DevExpress.Xpf.Bars.BarButtonItem With {
            .Content = "Asignar Ingresos",
            .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Agregar_32x32.png", UriKind.Relative))
        }

        Dim gridBtnGastos As New DevExpress.Xpf.Bars.BarButtonItem With {
            .Content = "Asignar Gastos",
            .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Agregar_32x32.png", UriKind.Relative))
        }

    End Sub

    ''' <summary>
    ''' Icons are relative resource URIs inside the AlbeNor assembly, so the images have to be
    ''' compiled there as resources.
    ''' </summary>
    Private Sub CargarImagenesFormulario()

        btnGuardar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))

        btnLimpiar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))

        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

        btnGenerarDocPresupuesto.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Documentos_32x32.png", UriKind.Relative))

        btnVerHistorial.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Historico_32x32.png", UriKind.Relative))

        btnRecargar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))

        btnImportarMovimientos.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Importar_32x32.png", UriKind.Relative))

    End Sub

    ''' <summary>
    ''' Columns bind to MovimientoPresupuesto properties by name. The income grid shows ValorD.
    ''' </summary>
    Private Sub CrearColumnasGrillaIngresos()
        Dim NewListaColumnaGrillaSanear As New ListaColumnaGrilla
        NewListaColumnaGrillaSanear.Add(New ColumnaGrilla With {
                .Dato = "CtaPto",
                .Titulo = "Cuenta",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Left
            })

        NewListaColumnaGrillaSanear.Add(New ColumnaGrilla With {
                .Dato = "NombreCuenta",
                .Titulo = "Nombre Cuenta",
                .AutoAncho = True,
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center
            })

        ' This Dato must match the FieldName and ShowInColumn of the income summary in
        ' AgregarTotalesGrid.
        NewListaColumnaGrillaSanear.Add(New ColumnaGrilla With {
                .Dato = "ValorD",
                .Titulo = "Valor Ingresos",
                .TipoDato = TipoDatoGrilla.Moneda,
                .Ancho = 120,
                .Alineacion = HorizontalAlignment.Right,
                .AlineacionHeader = HorizontalAlignment.Center
            })

        GridIngresos.Columnas = NewListaColumnaGrillaSanear
    End Sub

    ''' <summary>
    ''' Same layout as the income grid, but the value column is ValorC.
    ''' </summary>
    Private Sub CrearColumnasGrillaGastos()
        Dim NewListaColumnaGrillaSanear As New ListaColumnaGrilla
        NewListaColumnaGrillaSanear.Add(New ColumnaGrilla With {
                .Dato = "CtaPto",
                .Titulo = "Cuenta",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Left
            })

        NewListaColumnaGrillaSanear.Add(New ColumnaGrilla With {
                .Dato = "NombreCuenta",
                .Titulo = "Nombre Cuenta",
                .AutoAncho = True,
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center
            })

        NewListaColumnaGrillaSanear.Add(New ColumnaGrilla With {
                .Dato = "ValorC",
                .Titulo = "Valor Gastos",
                .TipoDato = TipoDatoGrilla.Moneda,
                .Ancho = 120,
                .Alineacion = HorizontalAlignment.Right,
                .AlineacionHeader = HorizontalAlignment.Center
            })

        GridGastos.Columnas = NewListaColumnaGrillaSanear
    End Sub

    ''' <summary>
    ''' Adds a sum footer to each grid in currency format with two decimals. The Loaded handler
    ''' calls it after the columns are created, so the ShowInColumn names already exist.
    ''' </summary>
    Private Sub AgregarTotalesGrid()
        Dim ListaTotalIngresos As New List(Of DevExpress.Xpf.Grid.GridSummaryItem)
        Dim ListaTotalGastos As New List(Of DevExpress.Xpf.Grid.GridSummaryItem)

        Dim TotalIngresos = New DevExpress.Xpf.Grid.GridSummaryItem With {
                                .FieldName = "ValorD",
                                .SummaryType = DevExpress.Data.SummaryItemType.Sum,
                                .DisplayFormat = "{0:c2}",
                                .ShowInColumn = "ValorD"
                            }

        Dim TotalGastos = New DevExpress.Xpf.Grid.GridSummaryItem With {
                                .FieldName = "ValorC",
                                .SummaryType = DevExpress.Data.SummaryItemType.Sum,
                                .DisplayFormat = "{0:c2}",
                                .ShowInColumn = "ValorC"
                            }

        ListaTotalIngresos.Add(TotalIngresos)
        ListaTotalGastos.Add(TotalGastos)

        GridIngresos.AgregarSumasTotalesAgrid(ListaTotalIngresos)
        GridGastos.AgregarSumasTotalesAgrid(ListaTotalGastos)
    End Sub

    ''' <summary>
    ''' Pushes the document header into the controls, then recomputes row totals. FilasIngresos and
    ''' FilasGastos must already be built by CargarCuentasEnGrid, otherwise there are no rows to
    ''' fill.
    ''' </summary>
    Private Sub CargarDatosDocumento()
        txbTipoDocumento.ValordelControl = DocumentoActual.IDSysTipo
        txbUnidadEjecutora.ValordelControl = DocumentoActual.UnidadID

        txbFechaDocumento.ValordelControl = DocumentoActual.FechaDoc
        txbFechaVence.ValordelControl = DocumentoActual.FechaVence

        RefrescarValoresEnGrillas()
    End Sub

    ''' <summary>
    ''' Each row's value is the sum over all movements of the same account. For example, account
    ''' "1101" with income movements of 100 and 250 in two areas shows 350.
    ''' </summary>
    Private Sub RefrescarValoresEnGrillas()
        Dim ListadoIngresosAgrid As List(Of MovimientoPresupuesto) = FilasIngresos
        Dim ListadoGastoAgrid As List(Of MovimientoPresupuesto) = FilasGastos
        Dim ListaMovimientosCopy As List(Of MovimientoPresupuesto) = DocumentoActual.Movimientos.ToCopy()

        ' An account with no movements sums an empty set to 0, so totals left from a previous
        ' document are cleared.
        For Each Item In ListadoIngresosAgrid
            Item.ValorD = ListaMovimientosCopy.Where(Function(x) x.CtaPto = Item.CtaPto).Sum(Function(x) x.ValorD)
        Next

        For Each Item In ListadoGastoAgrid
            Item.ValorC = ListaMovimientosCopy.Where(Function(x) x.CtaPto = Item.CtaPto).Sum(Function(x) x.ValorC)
        Next
        ' The same lists are reassigned and then refreshed so the grids repaint values changed in
        ' place on existing row objects.
        GridIngresos.Datos = ListadoIngresosAgrid
        GridGastos.Datos = ListadoGastoAgrid

        GridIngresos.RefrescarDatos()
        GridGastos.RefrescarDatos()
    End Sub

    ''' <summary>
    ''' Clears both grids, then splits the account catalog by budget type into fresh rows with zero
    ''' values. Totals are filled in later by RefrescarValoresEnGrillas.
    ''' </summary>
    Private Sub CargarCuentasEnGrid()
        GridIngresos.Datos = Nothing
        GridGastos.Datos = Nothing
        GridIngresos.RefrescarDatos()
        GridGastos.RefrescarDatos()

        Dim ListadoCuentasIngresos As List(Of CuentaPto) = ListaCuentasPresupuestales.Where(Function(x) x.CodTipoPT = TipoPresupuestoIngresos).ToList
        Dim ListadoCuentasGastos As List(Of CuentaPto) = ListaCuentasPresupuestales.Where(Function(x) x.CodTipoPT = TipoPresupuestoGastos).ToList

        Dim ListadoMovimientoPresupuestoIngresos As New List(Of MovimientoPresupuesto)
        Dim ListadoMovimientoPresupuestoGastos As New List(Of MovimientoPresupuesto)

        For Each Item As CuentaPto In ListadoCuentasIngresos
            Dim MovimientoPresupuesto As New MovimientoPresupuesto With {
                                                .CtaPto = Item.CodCtaPto,
                                                .NombreCuenta = Item.NomCtaPto
                                            }

            ListadoMovimientoPresupuestoIngresos.Add(MovimientoPresupuesto)
        Next

        For Each Item As CuentaPto In ListadoCuentasGastos
            Dim MovimientoPresupuesto As New MovimientoPresupuesto With {
                                                .CtaPto = Item.CodCtaPto,
                                                .NombreCuenta = Item.NomCtaPto
                                            }

            ListadoMovimientoPresupuestoGastos.Add(MovimientoPresupuesto)
        Next

        ' The row lists are replaced, so row objects from an earlier load are no longer updated.
        FilasIngresos = ListadoMovimientoPresupuestoIngresos
        FilasGastos = ListadoMovimientoPresupuestoGastos
        GridIngresos.Datos = ListadoMovimientoPresupuestoIngresos
        GridGastos.Datos = ListadoMovimientoPresupuestoGastos
    End Sub

    Private Sub BtnVerHistorial_Click(sender As Object, e As Windows.RoutedEventArgs)
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As Windows.RoutedEventArgs)
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Opens the area-assignment popup with copies of the document, areas and sources plus the
    ''' selected row. A non-Nothing result replaces DocumentoActual as a whole, and only the
    ''' selected row's total is recomputed.
    ''' </summary>
    Private Sub GridIngresos_SeleccionaItem(sender As Object, e As EventArgs)
        If AvisarSoloLectura() Then Exit Sub
        Dim Movimiento As MovimientoPresupuesto = GridIngresos.ItemSeleccionado

        If IsNothing(Movimiento) Then Exit Sub

        Dim NuevoDocumento = PeldenixVentana.Mostrar(New frmPopUpAsignarValorArea With {.TipoMovimiento = TipoMovimiento.Ingreso, .DocumentoActual = DocumentoActual.ToCopy, .MovimientoAtual = Movimiento, .ListaAreas = ListaAreas.ToCopy, .ListaFuentes = ListaFuentes.ToCopy}, $"Asignar Valores de Ingresos al Área - Rubro Presupuestal '{Movimiento.CtaPto}'", Me, 600, 1100, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)
        If Not IsNothing(NuevoDocumento) Then
            DocumentoActual = NuevoDocumento
            ' For example, income movements of 400 and 600 for this account after the popup set
            ' the row to 1000.
            Movimiento.ValorD = DocumentoActual.Movimientos.Where(Function(x) x.CtaPto = Movimiento.CtaPto).Sum(Function(x) x.ValorD)

            Dim ListadoIngresosAgrid As List(Of MovimientoPresupuesto) = FilasIngresos
            Dim IndexEnfocado = GridIngresos.GetItemEnfocadoIndex()
            Dim IndexEnfocadoRealGrid = ListadoIngresosAgrid.IndexOf(Movimiento, IndexEnfocado)

            GridIngresos.Datos = ListadoIngresosAgrid
        End If

        GridIngresos.RefrescarDatos()
    End Sub

    ''' <summary>
    ''' Expense counterpart of GridIngresos_SeleccionaItem, using TipoMovimiento.Gasto and ValorC.
    ''' </summary>
    Private Sub GridGastos_SeleccionaItem(sender As Object, e As EventArgs)
        If AvisarSoloLectura() Then Exit Sub
        Dim Movimiento As MovimientoPresupuesto = GridGastos.ItemSeleccionado

        If IsNothing(Movimiento) Then Exit Sub

        Dim NuevoDocumento = PeldenixVentana.Mostrar(New frmPopUpAsignarValorArea With {.TipoMovimiento = TipoMovimiento.Gasto, .DocumentoActual = DocumentoActual.ToCopy, .MovimientoAtual = Movimiento, .ListaAreas = ListaAreas.ToCopy, .ListaFuentes = ListaFuentes.ToCopy}, $"Asignar Valores de Gastos al Área - Rubro Presupuestal '{Movimiento.CtaPto}'", Me, 600, 1100, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)

        If Not IsNothing(NuevoDocumento) Then
            DocumentoActual = NuevoDocumento
            Movimiento.ValorC = DocumentoActual.Movimientos.Where(Function(x) x.CtaPto = Movimiento.CtaPto).Sum(Function(x) x.ValorC)
            Dim ListadoGastoAgrid As List(Of MovimientoPresupuesto) = FilasGastos
            Dim IndexEnfocado = GridGastos.GetItemEnfocadoIndex()
            Dim IndexEnfocadoRealGrid = ListadoGastoAgrid.IndexOf(Movimiento, IndexEnfocado)

            GridGastos.Datos = ListadoGastoAgrid
        End If

        GridGastos.RefrescarDatos()
    End Sub


    ''' <summary>
    ''' Copies the header controls into DocumentoActual. It runs inside BtnGuardar_Click's Try, so a
    ''' failed code or date conversion surfaces as that handler's error message.
    ''' </summary>
    Private Sub GetDocumento()
        DocumentoActual.IDSysTipo = txbTipoDocumento.ValordelControl.ToShort
        DocumentoActual.UnidadID = txbUnidadEjecutora.ValordelControl.ToShort
        DocumentoActual.SituacionFondos = TipoSituacion.ToUpper
        DocumentoActual.FechaDoc = CDate(txbFechaDocumento.ValordelControl)
        DocumentoActual.FechaVence = CDate(txbFechaVence.ValordelControl)

        ' Valor is the sum of ValorD over all movements, taken before the filter below.
        DocumentoActual.Valor = DocumentoActual.Movimientos.Sum(Function(s) s.ValorD)
        ' Keeps only movements with at least one positive value. A movement with ValorD 0 and
        ' ValorC 0 is dropped, while one with ValorD 0 and ValorC 50 is kept.
        DocumentoActual.Movimientos = DocumentoActual.Movimientos.Where(Function(x) x.ValorC > 0 OrElse x.ValorD > 0).ToList
    End Sub

    ''' <summary>
    ''' Asks for confirmation only when the document already has movements, and "No" cancels. A
    ''' Nothing result from the import popup leaves the document untouched. Otherwise the returned
    ''' list replaces all movements and is not merged with them.
    ''' </summary>
    Private Sub BtnImportarMovimientos_Click(sender As Object, e As Windows.RoutedEventArgs)

        If AvisarSoloLectura() Then
            Exit Sub
        End If

        If DocumentoActual.Movimientos.Count > 0 AndAlso PeldenixMensaje.Mostrar($"¿Está seguro de importar nuevos movimientos?. Se eliminaran los movimientos agregados previamente.", "Confirmación", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.No Then
            Exit Sub
        End If

        Dim Retorno = PeldenixVentana.Mostrar(New frmImportarMovimientosPt With {.ListaCuentasPresupuestales = ListaCuentasPresupuestales.ToCopy, .ListaFuentes = ListaFuentes.ToCopy, .ListaAreas = ListaAreas.ToCopy}, $"Importar Movimientos Presupuestales", Me, 0, 0, False, False, 0, SizeToContent.Manual, 70D, 0D, 0D)
        If IsNothing(Retorno) Then
            Exit Sub
        End If

        Dim Movimientos As List(Of MovimientoPresupuesto) = Retorno
        DocumentoActual.Movimientos = Movimientos
        RefrescarValoresEnGrillas()
    End Sub

    ''' <summary>
    ''' Shows per-source totals from a copy of the movements. Nothing is read back from the popup,
    ''' so no read-only check is needed.
    ''' </summary>
    Private Sub btnVerTotalFuentes_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Mostrar(New frmPopUpTotalesFuentes With {.ListaMovimientosPresupuestales = DocumentoActual.Movimientos.ToCopy}, $"Valor total por Fuente", Me, 0, 0, False, False, 0, SizeToContent.Manual, 50D, 0D, 0D)
    End Sub

#Region "Implementacion IObserver"
    ''' <summary>
    ''' Header columns are created before the summaries that reference them, and data is then loaded
    ''' with recargarDoc True so the last saved version is restored.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Exit Sub

        Dim tagSitcion = Helpers.GetTagPeldenixMenu(Me)
        If Not IsNothing(tagSitcion) Then
            TipoSituacion = tagSitcion.Parametro
            lbTipoDoc.Text = TextoEncabezado()
        End If
        CargarImagenesFormulario()
        CrearColumnasGrillaIngresos()
        CrearColumnasGrillaGastos()
        AgregarTotalesGrid()
        AgregarBotonesGrilla()

        Await CargarInformacion(True)


        Dim ApiResponse As New ApiResponse

        ' A failed catalog load leaves these lists empty, which also triggers the close below.
        If ListaAreas.Count <= 0 Then
            ApiResponse.Detalle.Add($"El listado de Areas esta vacio.")
        End If

        If ListaCuentasPresupuestales.Count <= 0 Then
            ApiResponse.Detalle.Add($"No se ha parametrizado las Cuentas Presupuestales.")
        End If

        ' On any missing catalog the form closes without attaching the observer or setting
        ' cargoForm.
        If ApiResponse.Detalle.Count > 0 Then
            PeldenixMensaje.Mostrar(ApiResponse.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            PeldenixVentana.Cerrar(Nothing, Me)
        Else
            Observable.Attach(Me)
            cargoForm = True
        End If

    End Sub

    ''' <summary>
    ''' Each event reloads only its catalog list. The grid rows are not rebuilt here, so account
    ''' changes reach the grids on the next CargarInformacion, for example through the reload
    ''' button.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        If tipoEvento = TiposEventosObservables.ActualizarAreaTercero Then
            Await CargarAreas()
            Exit Sub
        End If

        If tipoEvento = TiposEventosObservables.ActualizarFuentesPresupuestales Then
            Await CargarFuentesPresupuestales()
            Exit Sub
        End If

        If tipoEvento = TiposEventosObservables.ActualizarCuentasPresupuestales Then
            Await CargarCuentasPresupuestales()
            Exit Sub
        End If
    End Sub
#End Region

    ''' <summary>
    ''' The order matters here. Rows are built right after the accounts load and before the document
    ''' is applied, and the type selector reset in CargarTipoDocumentos happens before the document
    ''' restores its own type.
    ''' </summary>
    Private Async Function CargarInformacion(Optional recargarDoc As Boolean = False) As Task
        PeldenixCargando.SetCargando(Me, "Cargando Unidades Ejecutoras")
        Await CargarUnidadesEjecutoras()

        PeldenixCargando.SetText("Cargando Fuentes Presupuestales", Me)
        Await CargarFuentesPresupuestales()

        PeldenixCargando.SetText("Cargando Cuentas Presupuestales", Me)
        Await CargarCuentasPresupuestales()

        CargarCuentasEnGrid()

        PeldenixCargando.SetText("Cargando Tipos de Documentos", Me)
        Await CargarTipoDocumentos()

        PeldenixCargando.SetText("Cargando Areas", Me)
        Await CargarAreas()

        ' With recargarDoc True the document comes from history, and
        ' CargarUltimaVersionPresupuesto applies it itself. With False the in-memory document,
        ' including unsaved edits, is reapplied onto the fresh rows.
        If recargarDoc Then
            PeldenixCargando.SetText("Cargando Auditoria", Me)
            Await CargarUltimaVersionPresupuesto()
        Else
            CargarDatosDocumento()
        End If

        PeldenixCargando.SetText("Verificando Presupuesto Generado", Me)
        Await VerificarPresupuestoGenerado()


        PeldenixCargando.RemoveCargando(Me)
    End Function


    ''' <summary>
    ''' Queries with the funds situation and the resolved document type. On an API error it shows
    ''' the message and keeps the previous PresupuestoGenerado and button states.
    ''' </summary>
    Private Async Function VerificarPresupuestoGenerado() As Task
        Dim tipoDocInicial = TipoDocumentoPresupuestoInicial()
        Dim response = Await Task.Run(Function() GarroRa.ApiPresupuesto.GetPresupuestoInicialGenerado(TipoSituacion, tipoDocInicial))

        If response.Item1.Resultado <> ApiEstado.Ok Then
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "Error Verificando Presupuesto Inicial", MessageBoxButton.OK, Windows.MessageBoxImage.Error)
            Exit Function
        End If

        ' The returned value is assigned as is, so a Nothing result leaves the form editable.
        PresupuestoGenerado = response.Item2
        AplicarSoloLectura()
    End Function

    ''' <summary>
    ''' Fills the unit selector and picks the first unit only when the selector is empty, so a unit
    ''' already shown is not overwritten on reload.
    ''' </summary>
    Private Async Function CargarUnidadesEjecutoras() As Task
        '-----------------------Cargando unidades ejecutoras-------------------------------------
        Dim response = Await Task.Run(Function() GarroRa.ApiPresupuesto.CargarUnidadesEjecutoras())

        If response.Item1.Resultado <> ApiEstado.Ok Then
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "Error Cargando Unidad Ejecutora", MessageBoxButton.OK, Windows.MessageBoxImage.Error)
            Exit Function
        End If

        ListaUnidadesEjecutoras = response.Item2
        txbUnidadEjecutora.ListaDatos = ListaUnidadesEjecutoras

        If ListaUnidadesEjecutoras.Count > 0 AndAlso String.IsNullOrWhiteSpace(txbUnidadEjecutora.ValordelControl) Then
            txbUnidadEjecutora.ValordelControl = ListaUnidadesEjecutoras(0).CodigoUnidad
        End If
    End Function

    Private Async Function CargarTipoDocumentos() As Task
        '-----------------------Cargando Tipos de Documentos-------------------------------------
        Dim response = Await Task.Run(Function() GarroRa.ApiPresupuesto.CargarTipoDocumentos(False))

        If response.Item1.Resultado <> ApiEstado.Ok Then
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "Error Cargando Tipo Documentos", MessageBoxButton.OK, Windows.MessageBoxImage.Error)
            Exit Function
        End If

        ListaTipoDocumentos = response.Item2
        txbTipoDocumento.ListaDatos = ListaTipoDocumentos

        ' Resets the type selector to 1 on every load. CargarDatosDocumento runs later and puts
        ' back the document's own type.
        txbTipoDocumento.ValordelControl = 1
    End Function

    ''' <summary>
    ''' On failure this loader, like the area and account loaders, keeps the list's previous
    ''' contents.
    ''' </summary>
    Private Async Function CargarFuentesPresupuestales() As Task
        '-----------------------Cargando Fuentes presupuestales-------------------------------------
        Dim response = Await Task.Run(Function() GarroRa.ApiPresupuesto.GetCatalogoFuentesEmpresa())

        If response.Item1.Resultado <> ApiEstado.Ok Then
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "Error Cargando Fuentes Presupuestales", MessageBoxButton.OK, Windows.MessageBoxImage.Error)
            Exit Function
        End If

        ListaFuentes = response.Item2
    End Function


    Private Async Function CargarCuentasPresupuestales() As Task
        '-----------------------Cargando Cuentas presupuestales-------------------------------------
        Dim response = Await Task.Run(Function() GarroRa.ApiPresupuesto.GetCuentasPto(True, False))

        If response.Item1.Resultado <> ApiEstado.Ok Then
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "Error Cargando Cuentas Presupuestales", MessageBoxButton.OK, Windows.MessageBoxImage.Error)
            Exit Function
        End If

        ListaCuentasPresupuestales = response.Item2
    End Function

    Private Async Function CargarAreas() As Task
        '-----------------------Cargando Areas-------------------------------------
        Dim response = Await Task.Run(Function() BelneLio.ApiGeneral.GetAreas(0, 0, True, Nothing))

        If response.Item1.Resultado <> ApiEstado.Ok Then
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "Error Cargando Areas", MessageBoxButton.OK, Windows.MessageBoxImage.Error)
            Exit Function
        End If

        ListaAreas = response.Item2
    End Function


    ''' <summary>
    ''' Reads the stored history objects and takes the first entry, in the order returned, whose
    ''' label matches the funds situation case-insensitively. With no match, DocumentoActual keeps
    ''' its current value, which is a new empty document on first load.
    ''' </summary>
    Private Async Function CargarUltimaVersionPresupuesto() As Task
        '-----------------------Cargando historial del documento-------------------------------------
        Dim response = Await Task.Run(Function() ApiGeneral.GetHistorioObjetos(1, Nothing, True))

        If response.Item1.Resultado <> ApiEstado.Ok Then
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "Error Cargando Documento", MessageBoxButton.OK, Windows.MessageBoxImage.Error)
            Exit Function
        End If

        '-----------------------Obteniendo ultima version-------------------------------------
        Dim ultimaVersion = response.Item2.FirstOrDefault(Function(x) x.Etiqueta.ToUpper = If(TipoSituacion, "").ToUpper)

        If IsNothing(ultimaVersion) Then
            Exit Function
        End If

        ' The entry's object is JSON deserialized into a DocumentoPresupuesto and stamped with the
        ' history entry id as IdAuditoria.
        DocumentoActual = Newtonsoft.Json.JsonConvert.DeserializeObject(Of DocumentoPresupuesto)(ultimaVersion.Objeto)
        DocumentoActual.IdAuditoria = ultimaVersion.Id
        CargarDatosDocumento()
    End Function

    ''' <summary>
    ''' The generation call sends no document data. The server message is shown either way, and then
    ''' the status is checked again so a success switches the form to read-only.
    ''' </summary>
    Private Async Sub btnGenerarDocPresupuesto_Click(sender As Object, e As RoutedEventArgs)
        If AvisarSoloLectura() Then Exit Sub

        Dim response = Await Task.Run(Function()
                                          Return ApiPresupuesto.GenerarDocumentoPresupuesto()
                                      End Function)

        If response.Resultado = ApiEstado.Ok Then
            PeldenixMensaje.Mostrar(response.DetalleTexto, "", MessageBoxButton.OK, MessageBoxImage.Information)
        Else
            PeldenixMensaje.Mostrar(response.DetalleTexto, "Error Generando Documento", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        PeldenixCargando.SetCargando(Me, "Verificando Presupuesto Generado...")
        Await VerificarPresupuestoGenerado()
        PeldenixCargando.RemoveCargando(Me)
    End Sub

    ''' <summary>
    ''' RemoveCargando runs after the call and again in Finally, so the overlay is removed even if
    ''' GetDocumento or the call throws.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As Windows.RoutedEventArgs)
        If AvisarSoloLectura() Then Exit Sub

        Try
            GetDocumento()

            PeldenixCargando.SetCargando(Me, "Guardando Documento...")
            Dim response = Await Task.Run(Function() ApiPresupuesto.SetDocumentoPresupuesto(DocumentoActual, True))

            PeldenixCargando.RemoveCargando(Me)

            If response.Resultado = ApiEstado.Ok Then
                PeldenixMensaje.Mostrar("Documento Guardado Correctamente", "", MessageBoxButton.OK, MessageBoxImage.Information)
                ' Reloading after a successful save gives DocumentoActual the new history id and
                ' refreshes the totals from the saved, filtered movements.
                Await CargarUltimaVersionPresupuesto()
            Else
                PeldenixMensaje.Mostrar(response.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error guardando documento: {ex.Message}", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads catalogs and rebuilds the rows without reading history, so the in-memory document
    ''' and its unsaved edits stay in place.
    ''' </summary>
    Private Async Sub BtnRecargar_Click(sender As Object, e As Windows.RoutedEventArgs)
        Await CargarInformacion()
    End Sub

End Class
