' Drives a user control for capturing, saving, reopening and printing budget transfer documents.
' Each grid row pairs an origin account and area with a destination account and area, a funding
' source and an amount. On Loaded it resolves the document type from the menu tag, works out
' per-action permissions, fills the lookup controls from API calls run through Task.Run, and can
' open a document passed in through DocumentoACargar. Rows live in ListaPares: ValidarPar and
' AgregarPar add or replace them, and GetDocumento turns them into the document's movements and
' value through TrasladoPresupuestalHelper just before saving. EditandoDocumento, ParejasIlegibles
' and the Puede* flags decide which buttons act, and a ten-second DispatcherTimer refreshes the
' next document number only while a new document is being captured.
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Windows.Threading
Imports DevExpress.Xpf.Grid
Imports DevExpress.XtraReports.UI
Imports VelraRo
Imports VelraRo.Seguridad
Imports BelneLio
Imports GarroRa
Imports MelnoLia
Imports AlbeNor

Public Class frmTrasladoPresupuestal
    ''' <summary>
    ''' Set by the caller before the control loads. When it is not Nothing, Loaded opens it after
    ''' every lookup list is filled, and only if the Consultar permission passes.
    ''' </summary>
    Public Property DocumentoACargar As DocumentoPresupuesto
    ''' <summary>
    ''' The document being built or edited. GetDocumento overwrites its header and movements right
    ''' before saving. LimpiarFormulario replaces it with a fresh instance, and CargarDocumento
    ''' replaces it with the loaded document itself.
    ''' </summary>
    Public Property DocumentoActual As DocumentoPresupuesto = New DocumentoPresupuesto

    ''' <summary>
    ''' Taken from the menu tag's Parametro, falling back to CodigoTrasladoPresupuestal when blank.
    ''' SeleccionarComprobante matches it against the document type codes.
    ''' </summary>
    Dim CodigoTipoMovMenu As String
    ''' <summary>
    ''' Stays Nothing until SeleccionarComprobante finds a match. NumeroTransaccion and
    ''' CargarNumeroDocumentoSiguiente both return early while it is Nothing.
    ''' </summary>
    Dim ComprobanteActual As TipoDocumentoPresupuesto
    Dim TimerActualizaNumSiguiente As DispatcherTimer

    ''' <summary>
    ''' Full account list shared by both rubro lookups. The destination lookup gets a filtered copy
    ''' when an origin is chosen, and gets this list back on every clear.
    ''' </summary>
    Private ListaCuentasPresupuestales As List(Of CuentaPto) = New List(Of CuentaPto)
    ''' <summary>
    ''' Rows in grid order. RenumerarPares rewrites Par to 1..n after each add or replace, so a
    ''' row's number is always its index plus one.
    ''' </summary>
    Private ListaPares As List(Of ParTraslado) = New List(Of ParTraslado)
    ''' <summary>
    ''' Row picked from the grid for editing. AgregarPar replaces it at its index, and ValidarPar
    ''' leaves it out of the duplicate check.
    ''' </summary>
    Private ParActual As ParTraslado
    Private EditandoPar As Boolean
    Private EditandoDocumento As Boolean
    ''' <summary>
    ''' True when a loaded document's movements could not be rebuilt as pairs. While set, saving is
    ''' refused and printing switches to the generic document report built from the raw movements.
    ''' </summary>
    Private ParejasIlegibles As Boolean

    Private PuedeRegistrar As Boolean
    Private PuedeImprimir As Boolean
    Private PuedeModificar As Boolean
    Private PuedeVerHistorial As Boolean
    Private PuedeConsultar As Boolean

    ''' <summary>
    ''' Bounds of the working year: for year Y, January 1 through December 31 of Y. They are read
    ''' once when the form is constructed, and ValidarDocumento rejects document dates outside them.
    ''' </summary>
    Private ReadOnly FechaDesdeVigencia As Date = New Date(Parametros.FechaTrabajo.Year, 1, 1)
    Private ReadOnly FechaHastaVigencia As Date = New Date(Parametros.FechaTrabajo.Year, 12, 31)

    ''' <summary>
    ''' Guards the one-time setup in UserControl_Loaded, because Loaded can fire again when the
    ''' control is shown again.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Guard against re-entry while the async save is in flight. estaImprimiendo plays the same
    ''' role for both print paths.
    ''' </summary>
    Private estaGuardando As Boolean = False
    Private estaImprimiendo As Boolean = False

    ''' <summary>
    ''' Each value maps to its own range of permission numbers in NumeroTransaccion. Consultar is
    ''' reached through Case Else.
    ''' </summary>
    Private Enum AccionDocumento
        Registrar
        Imprimir
        Modificar
        VerHistorial
        Consultar
    End Enum

#Region " ---------- Carga del Formulario "
    ''' <summary>
    ''' Setup order matters. SeleccionarComprobante must run before AplicarPermisos, because
    ''' permission lookup matches ComprobanteActual.CodigoTipoMov, and both close the window
    ''' themselves before returning False. The lookups are loaded one after another under the
    ''' loading overlay, so a document opened afterwards finds its values in the lists.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            Dim vTagPeticion = Helpers.GetTagPeldenixMenu(Me)
            If Not IsNothing(vTagPeticion) Then CodigoTipoMovMenu = vTagPeticion.Parametro
            If String.IsNullOrWhiteSpace(CodigoTipoMovMenu) Then CodigoTipoMovMenu = CodigoTrasladoPresupuestal

            CargarImagenesFormulario()
            CrearColumnasGrilla()
            AgregarTotalesGrid()

            ' Stops here when the document type is missing or unparametrized. The window has
            ' already been closed by SeleccionarComprobante.
            If Not Await SeleccionarComprobante() Then Exit Sub
            If Not AplicarPermisos() Then Exit Sub
            PeldenixCargando.SetCargando(Me, "Cargando Oficina")
            Await CargarOficinas()
            PeldenixCargando.SetText("Cargando Unidades Ejecutoras", Me)
            Await CargarUnidadesEjecutoras()
            PeldenixCargando.SetText("Cargando Fuentes Presupuestales", Me)
            Await CargarFuentesPresupuestales()
            PeldenixCargando.SetText("Cargando Cuentas Presupuestales", Me)
            Await CargarCuentasPresupuestales()
            PeldenixCargando.SetText("Cargando Areas", Me)
            Await CargarAreas()
            PeldenixCargando.RemoveCargando(Me)
            txbFechaDocumento.ValordelControl = Parametros.FechaTrabajo
            cbxSituacionFondos.SelectedIndex = 0

            ' ListaPares is still empty here, so the row number box starts at 1.
            CalcularNumeroPar()

            cargoForm = True

            ' Runs after every lookup is filled, so the ValordelControl assignments in
            ' CargarDocumento can resolve against loaded items.
            If Not DocumentoACargar Is Nothing Then
                Await CargarDocumentoDeLaConsulta()
            End If
            ' When a document was just opened, EditandoDocumento is True, so this returns without
            ' calling the API and the label keeps its previous text.
            Await CargarNumeroDocumentoSiguiente()
            txbUnidadEjecutora.Enfocar()
        End If
        ' Sits outside the one-time block, so a new timer is created on every Loaded.
        ' UserControl_Unloaded stops the current one.
        IniciarTimers()
    End Sub

    ''' <summary>
    ''' DispatcherTimer ticks on the dispatcher thread, so the tick handler can update
    ''' lbNumDocActual directly after its await.
    ''' </summary>
    Private Sub IniciarTimers()
        TimerActualizaNumSiguiente = New DispatcherTimer()
        AddHandler TimerActualizaNumSiguiente.Tick, AddressOf DispatcherTimer_Tick
        TimerActualizaNumSiguiente.Interval = New TimeSpan(0, 0, 10)
        TimerActualizaNumSiguiente.Start()
    End Sub

    Private Async Sub DispatcherTimer_Tick(sender As Object, e As EventArgs)
        Await CargarNumeroDocumentoSiguiente()
    End Sub

    ''' <summary>
    ''' Skipped while an existing document is being edited or before the type is known. The number
    ''' is fetched on the thread pool, then shown as the working year plus the number padded to five
    ''' digits; for example, 42 in year Y gives "- No: Y-00042". On a failed result the label keeps
    ''' its last value.
    ''' </summary>
    Private Async Function CargarNumeroDocumentoSiguiente() As Task
        If EditandoDocumento OrElse ComprobanteActual Is Nothing Then Exit Function
        Dim vResultadoObj = Await Task.Run(Function() ApiPresupuesto.GetNumeroDocumentoSiguiente(ComprobanteActual.IDTipoDoc))
        Dim vResultado = vResultadoObj.Item1
        If vResultado.Resultado = ApiEstado.Ok Then
            lbNumDocActual.Content = $"- No: {Parametros.FechaTrabajo.Year}-{vResultadoObj.Item2:00000}"
        End If
    End Function

    ''' <summary>
    ''' Null-conditional because the timer only exists once Loaded has run.
    ''' </summary>
    Private Sub UserControl_Unloaded(sender As Object, e As RoutedEventArgs)
        TimerActualizaNumSiguiente?.Stop()
    End Sub

    Private Sub CargarImagenesFormulario()
        btnVersiones.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Historico_32x32.png", UriKind.Relative))
        btnGuardar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        btnLimpiar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        btnImprimir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Origin columns share the origin brushes and destination columns share the destination
    ''' brushes, so the two sides read as separate colour blocks. Each Dato must match a property
    ''' name on ParTraslado for the grid to bind.
    ''' </summary>
    Private Sub CrearColumnasGrilla()
        Dim vBrochaOrigenTexto As Brush = Resources("brochaOrigen")
        Dim vBrochaOrigenFondo As Brush = Resources("brochaOrigenFondo")
        Dim vBrochaDestinoTexto As Brush = Resources("brochaDestino")
        Dim vBrochaDestinoFondo As Brush = Resources("brochaDestinoFondo")

        Dim vListaColumnas As ListaColumnaGrilla = New ListaColumnaGrilla
        vListaColumnas.Add(New ColumnaGrilla With {.Dato = "Par", .Titulo = "Linea", .TipoDato = TipoDatoGrilla.Numero, .Ancho = 60, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center, .FormatoEnExcel = FormatoColumna.Numero, .Nota = "Consecutivo del traslado dentro del documento."})
        vListaColumnas.Add(ColumnaLado("CtaPtoOrigen", "Rubro Origen", 130, vBrochaOrigenTexto, vBrochaOrigenFondo, "Rubro del que sale la apropiación (contracrédito)."))
        vListaColumnas.Add(ColumnaLado("NombreCuentaOrigen", "Nombre Rubro Origen", 0, vBrochaOrigenTexto, vBrochaOrigenFondo, "Nombre del rubro que cede la apropiación."))
        vListaColumnas.Add(ColumnaLado("AreaOrigenTexto", "Area Origen", 170, vBrochaOrigenTexto, vBrochaOrigenFondo, "Área o dependencia que cede la apropiación."))
        vListaColumnas.Add(ColumnaLado("CtaPtoDestino", "Rubro Destino", 130, vBrochaDestinoTexto, vBrochaDestinoFondo, "Rubro que recibe la apropiación (crédito)."))
        vListaColumnas.Add(ColumnaLado("NombreCuentaDestino", "Nombre Rubro Destino", 0, vBrochaDestinoTexto, vBrochaDestinoFondo, "Nombre del rubro que recibe la apropiación."))
        vListaColumnas.Add(ColumnaLado("AreaDestinoTexto", "Area Destino", 170, vBrochaDestinoTexto, vBrochaDestinoFondo, "Área o dependencia que recibe la apropiación."))
        vListaColumnas.Add(New ColumnaGrilla With {.Dato = "FuenteTexto", .Titulo = "Fuente", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 180, .AlineacionHeader = HorizontalAlignment.Center, .FormatoEnExcel = FormatoColumna.Texto, .Nota = "Fuente de financiación, la misma para el origen y el destino."})
        vListaColumnas.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 150, .Alineacion = HorizontalAlignment.Right, .AlineacionHeader = HorizontalAlignment.Center, .FormatoEnExcel = FormatoColumna._decimal, .FormatoDatoEnExcel = "$ #,##0.00", .Nota = "Valor que se mueve del rubro origen al rubro destino."})
        grillaTraslado.Columnas = vListaColumnas
    End Sub

    ''' <summary>
    ''' A width of 0 turns on AutoAncho, which is how the two name columns fill the remaining space.
    ''' The note doubles as the header tooltip.
    ''' </summary>
    Private Function ColumnaLado(dato As String, titulo As String, ancho As Integer, colorTexto As Brush, colorFondo As Brush, nota As String) As ColumnaGrilla
        Return New ColumnaGrilla With {.Dato = dato, .Titulo = titulo, .TipoDato = TipoDatoGrilla.Texto, .Ancho = ancho, .AutoAncho = ancho = 0, .AlineacionHeader = HorizontalAlignment.Center, .ColorTexto = colorTexto, .ColorFondo = colorFondo, .FormatoEnExcel = FormatoColumna.Texto, .Nota = nota, .EncabezadoTooltip = nota}
    End Function

    ''' <summary>
    ''' Footer total of the Valor column, shown as currency with two decimals.
    ''' </summary>
    Private Sub AgregarTotalesGrid()
        Dim vSumasTotales As List(Of GridSummaryItem) = New List(Of GridSummaryItem)
        vSumasTotales.Add(New GridSummaryItem With {.FieldName = "Valor", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "Valor"})
        grillaTraslado.AgregarSumasTotalesAgrid(vSumasTotales)
    End Sub

    ''' <summary>
    ''' Shows the document type name. The document number is appended only while an existing
    ''' document is being edited.
    ''' </summary>
    Private Sub ActualizarTitulos()
        Dim vNombreDoc = If(ComprobanteActual Is Nothing, "", ComprobanteActual.NombreTipoMov)
        Dim vSufijoNumero = If(EditandoDocumento, $" - No: {DocumentoActual.NumeroDocumentoVigencia}", "")
        lbTituloDoc.Content = $"Datos del Documento - {vNombreDoc}{vSufijoNumero}"
    End Sub

    ''' <summary>
    ''' Each action owns a block of 18 permission numbers. The first system permission inside that
    ''' block whose Parametros equals the document type code, ignoring case, wins. For example,
    ''' Registrar searches 33010 to 33027, so a permission numbered 33015 for this type returns
    ''' 33015. It returns 0 when no type is set or nothing matches.
    ''' </summary>
    Private Function NumeroTransaccion(accion As AccionDocumento) As Integer
        If ComprobanteActual Is Nothing Then Return 0
        Dim vDesde As Integer
        Dim vHasta As Integer
        Select Case accion
            Case AccionDocumento.Registrar
                vDesde = 33010 : vHasta = 33027
            Case AccionDocumento.Imprimir
                vDesde = 33028 : vHasta = 33045
            Case AccionDocumento.Modificar
                vDesde = 33046 : vHasta = 33063
            Case AccionDocumento.VerHistorial
                vDesde = 33064 : vHasta = 33081
            Case Else
                vDesde = 33082 : vHasta = 33099
        End Select
        Dim vPermiso = PermisoSistema.GetPermisosSistema().
            FirstOrDefault(Function(p) p.Numero >= vDesde AndAlso p.Numero <= vHasta AndAlso
                                       String.Equals(p.Parametros, ComprobanteActual.CodigoTipoMov, StringComparison.OrdinalIgnoreCase))
        Return If(vPermiso Is Nothing, 0, vPermiso.Numero)
    End Function

    ''' <summary>
    ''' A result of 0 means no permission is defined for this action and type. That is reported only
    ''' when mensaje is True; otherwise the check is delegated to
    ''' PermisoSistema.TransaccionAutorizada with the same message flag.
    ''' </summary>
    Private Function TienePermiso(accion As AccionDocumento, Optional mensaje As Boolean = False) As Boolean
        Dim vNumeroPermiso = NumeroTransaccion(accion)
        If vNumeroPermiso = 0 Then
            If mensaje Then PeldenixMensaje.Mostrar($"No hay un permiso definido para esta accion sobre documentos de {ComprobanteActual.NombreTipoMov}.", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        End If
        Return PermisoSistema.TransaccionAutorizada(vNumeroPermiso, mensaje)
    End Function

    ''' <summary>
    ''' Evaluated silently once at load. With no permission at all, the window closes and Loaded
    ''' stops on the False result. Save is enabled if either register or modify is allowed, and
    ''' BtnGuardar_Click checks the specific action again at click time.
    ''' </summary>
    Private Function AplicarPermisos() As Boolean
        PuedeRegistrar = TienePermiso(AccionDocumento.Registrar, False)
        PuedeImprimir = TienePermiso(AccionDocumento.Imprimir, False)
        PuedeModificar = TienePermiso(AccionDocumento.Modificar, False)
        PuedeVerHistorial = TienePermiso(AccionDocumento.VerHistorial, False)
        PuedeConsultar = TienePermiso(AccionDocumento.Consultar, False)

        ' Uses Or, not OrElse, but the operands are plain Boolean fields, so the outcome is the
        ' same.
        If Not (PuedeRegistrar Or PuedeImprimir Or PuedeModificar Or PuedeVerHistorial Or PuedeConsultar) Then
            PeldenixMensaje.Mostrar($"No tiene permisos sobre los documentos de {ComprobanteActual.NombreTipoMov}.", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            PeldenixVentana.Cerrar(Nothing, Me)
            Return False
        End If

        btnGuardar.IsEnabled = PuedeRegistrar Or PuedeModificar
        Return True
    End Function

    ''' <summary>
    ''' Preselects the office the user signed in with. A failed call only shows the message, and
    ''' loading continues with an empty list.
    ''' </summary>
    Private Async Function CargarOficinas() As Task
        Dim vResultadoObj = Await Task.Run(Function() ApiGeneral.GetOficinas(0, Nothing, 0, Nothing))
        Dim vResultado = vResultadoObj.Item1
        Dim vListaOficinas = vResultadoObj.Item2
        If vResultado.Resultado = ApiEstado.Ok Then
            txbOficina.ListaDatos = vListaOficinas
            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        Else
            PeldenixMensaje.Mostrar(vResultado.DetalleTexto(), "Error Cargando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function

    Private Async Function CargarUnidadesEjecutoras() As Task
        Dim vResultadoObj = Await Task.Run(Function() ApiPresupuesto.CargarUnidadesEjecutoras())
        Dim vResultado = vResultadoObj.Item1
        Dim vListaUnidadesEjecutoras = vResultadoObj.Item2
        If vResultado.Resultado = ApiEstado.Ok Then
            txbUnidadEjecutora.ListaDatos = vListaUnidadesEjecutoras
            ' A single available unit is selected automatically, saving the user a pick.
            If vListaUnidadesEjecutoras.Count = 1 Then txbUnidadEjecutora.ValordelControl = vListaUnidadesEjecutoras(0).UnidadID
        Else
            PeldenixMensaje.Mostrar(vResultado.DetalleTexto(), "Error Cargando Unidad Ejecutora", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function

    Private Async Function CargarFuentesPresupuestales() As Task
        Dim vResultadoObj = Await Task.Run(Function() Seguridad.GetCatalogoFuentesEmpresa())
        Dim vResultado = vResultadoObj.Item1
        Dim vListaFuentes = vResultadoObj.Item2
        If vResultado.Resultado = ApiEstado.Ok Then
            txbFuente.ListaDatos = vListaFuentes
        Else
            PeldenixMensaje.Mostrar(vResultado.DetalleTexto(), "Error Cargando Fuentes Presupuestales", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function

    ''' <summary>
    ''' Unlike the other loaders, it exits on failure before touching the field.
    ''' ListaCuentasPresupuestales then keeps its empty initial list and both rubro lookups stay
    ''' unfilled.
    ''' </summary>
    Private Async Function CargarCuentasPresupuestales() As Task
        Dim vResultadoObj = Await Task.Run(Function() ApiPresupuesto.GetCuentasPto(True, False))
        Dim vResultado = vResultadoObj.Item1
        Dim vListaCuentas = vResultadoObj.Item2
        If vResultado.Resultado <> ApiEstado.Ok Then
            PeldenixMensaje.Mostrar(vResultado.DetalleTexto(), "Error Cargando Cuentas Presupuestales", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Function
        End If
        ' Both lookups get the same list instance, which TxbRubroOrigen_SaleControl and
        ' LimpiarCapturaPar later restore to the destination lookup.
        ListaCuentasPresupuestales = vListaCuentas
        txbRubroOrigen.ListaDatos = ListaCuentasPresupuestales
        txbRubroDestino.ListaDatos = ListaCuentasPresupuestales
    End Function

    Private Async Function CargarAreas() As Task
        Dim vResultadoObj = Await Task.Run(Function() ApiGeneral.GetAreas(0, 0, False, Nothing))
        Dim vResultado = vResultadoObj.Item1
        Dim vListaAreas = vResultadoObj.Item2
        If vResultado.Resultado = ApiEstado.Ok Then
            txbAreaOrigen.ListaDatos = vListaAreas
            txbAreaDestino.ListaDatos = vListaAreas
        Else
            PeldenixMensaje.Mostrar(vResultado.DetalleTexto(), "Error Cargando Areas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function

    ''' <summary>
    ''' The overlay is removed before the result is checked, so the error paths close the window
    ''' without leaving the overlay behind.
    ''' </summary>
    Private Async Function SeleccionarComprobante() As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Cargando...")
        Dim vResultadoObj = Await Task.Run(Function() ApiPresupuesto.CargarTipoDocumentos(True))
        Dim vResultado = vResultadoObj.Item1
        Dim vListaTipos = vResultadoObj.Item2
        PeldenixCargando.RemoveCargando(Me)
        If vResultado.Resultado <> ApiEstado.Ok OrElse vListaTipos Is Nothing Then
            PeldenixMensaje.Mostrar(vResultado.DetalleTexto(), "Error Cargando Tipos de Documento", MessageBoxButton.OK, MessageBoxImage.Error)
            PeldenixVentana.Cerrar(Nothing, Me)
            Return False
        End If

        ' Matches the menu code against the loaded types, ignoring case.
        Dim vComprobante = vListaTipos.FirstOrDefault(Function(x) String.Equals(x.CodigoTipoMov, CodigoTipoMovMenu, StringComparison.OrdinalIgnoreCase))
        If vComprobante Is Nothing Then
            PeldenixMensaje.Mostrar($"El tipo de documento presupuestal ""{CodigoTipoMovMenu}"" no esta parametrizado.", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            PeldenixVentana.Cerrar(Nothing, Me)
            Return False
        End If
        ComprobanteActual = vComprobante
        ActualizarTitulos()
        Return True
    End Function

#End Region

#Region " ---------- Rubros: búsqueda y validación mutua "

    ''' <summary>
    ''' Once an origin is chosen, the destination lookup offers only accounts with the same
    ''' CodTipoPT. Clearing the origin restores the full list. ValidarPar still checks nature,
    ''' because a destination picked before the origin is not filtered.
    ''' </summary>
    Private Sub TxbRubroOrigen_SaleControl(sender As Object, e As EventArgs)
        Dim vOrigen = CType(txbRubroOrigen.ItemSeleccionado, CuentaPto)
        If vOrigen Is Nothing Then
            txbRubroDestino.ListaDatos = ListaCuentasPresupuestales
            Exit Sub
        End If
        'La misma naturaleza
        txbRubroDestino.ListaDatos = ListaCuentasPresupuestales.Where(Function(c) c.CodTipoPT = vOrigen.CodTipoPT).ToList()
    End Sub

    ''' <summary>
    ''' Copies the origin area into the destination only when the destination is still blank, so an
    ''' area already typed there is kept.
    ''' </summary>
    Private Sub TxbAreaOrigen_SaleControl(sender As Object, e As EventArgs)
        If Not txbAreaOrigen.ItemSeleccionado Is Nothing AndAlso String.IsNullOrWhiteSpace(txbAreaDestino.ValordelControl) Then
            txbAreaDestino.ValordelControl = txbAreaOrigen.ValordelControl
        End If
    End Sub

#End Region

#Region " ---------- Edición de Pares "

    ''' <summary>
    ''' While a row is being edited, txbPar keeps that row's number instead of showing count plus
    ''' one.
    ''' </summary>
    Private Sub CalcularNumeroPar()
        If EditandoPar Then Exit Sub
        txbPar.ValordelControl = ListaPares.Count + 1
    End Sub

    ''' <summary>
    ''' The button is disabled for the duration of AgregarPar, which runs synchronously.
    ''' </summary>
    Private Sub BtnConfirmarPar_Click(sender As Object, e As RoutedEventArgs)
        btnConfirmarPar.IsEnabled = False
        AgregarPar()
        btnConfirmarPar.IsEnabled = True
    End Sub

    ''' <summary>
    ''' Validation runs first and reports every problem in one message. A new ParTraslado is always
    ''' built, never mutating ParActual; when editing, it replaces ParActual at its index so the row
    ''' keeps its place. If ParActual is no longer in the list (index -1), the new row is appended
    ''' instead.
    ''' </summary>
    Private Sub AgregarPar()
        Dim vFaltantes = ValidarPar()
        If vFaltantes.Count > 0 Then
            MostrarFaltantes("No se puede agregar el traslado", vFaltantes)
            txbRubroOrigen.Enfocar()
            Exit Sub
        End If

        Dim vOrigen As CuentaPto = txbRubroOrigen.ItemSeleccionado
        Dim vDestino As CuentaPto = txbRubroDestino.ItemSeleccionado
        Dim vAreaOrigen As BelneLio.Area = txbAreaOrigen.ItemSeleccionado
        Dim vAreaDestino As BelneLio.Area = txbAreaDestino.ItemSeleccionado
        Dim vFuente = txbFuente.ItemSeleccionado
        ' A parse failure leaves 0, but ValidarPar has already rejected any amount not greater
        ' than zero.
        Dim vMonto As Decimal = 0 : Decimal.TryParse(txbValor.ValordelControl, vMonto)

        Dim vNuevoPar = New ParTraslado With {
            .CtaPtoOrigen = vOrigen.CodCtaPto,
            .NombreCuentaOrigen = vOrigen.NomCtaPto,
            .AreaOrigen = vAreaOrigen.Id,
            .NombreAreaOrigen = vAreaOrigen.Nombre,
            .CtaPtoDestino = vDestino.CodCtaPto,
            .NombreCuentaDestino = vDestino.NomCtaPto,
            .AreaDestino = vAreaDestino.Id,
            .NombreAreaDestino = vAreaDestino.Nombre,
            .FuentePto = txbFuente.ValordelControl,
            .NombreFuente = If(vFuente Is Nothing, "", vFuente.NomFuente),
            .EsIngreso = vOrigen.CodTipoPT = TipoPresupuestoIngresos,
            .Valor = vMonto
        }

        'agregar o actualizar en grilla
        If EditandoPar AndAlso Not ParActual Is Nothing Then
            Dim vIndice = ListaPares.IndexOf(ParActual)
            If vIndice >= 0 Then
                ListaPares(vIndice) = vNuevoPar
            Else
                ListaPares.Add(vNuevoPar)
            End If
        Else
            ListaPares.Add(vNuevoPar)
        End If

        ' Renumbering must precede the grid refresh so the Linea column shows the new numbers.
        RenumerarPares()
        MostrarParesEnGrid()
        LimpiarCapturaPar()
    End Sub

    ''' <summary>
    ''' Replacing row 2 of three keeps numbers 1, 2, 3, and a newly appended row becomes 4.
    ''' </summary>
    Private Sub RenumerarPares()
        For vIndice = 0 To ListaPares.Count - 1
            ListaPares(vIndice).Par = vIndice + 1
        Next
    End Sub

    Private Sub GrillaTraslado_SeleccionaItem(sender As Object, e As EventArgs)
        EditarParSeleccionado()
    End Sub

    ''' <summary>
    ''' Loads the selected row into the capture controls and marks it as the row to replace. Area
    ''' ids are passed as strings to the area lookups.
    ''' </summary>
    Private Sub EditarParSeleccionado()
        Dim vPar As ParTraslado = TryCast(grillaTraslado.ItemSeleccionado, ParTraslado)
        If vPar Is Nothing Then Exit Sub
        ParActual = vPar
        EditandoPar = True

        txbPar.ValordelControl = vPar.Par
        txbRubroOrigen.ValordelControl = vPar.CtaPtoOrigen
        txbAreaOrigen.ValordelControl = CStr(vPar.AreaOrigen)
        txbRubroDestino.ValordelControl = vPar.CtaPtoDestino
        txbAreaDestino.ValordelControl = CStr(vPar.AreaDestino)
        txbFuente.ValordelControl = vPar.FuentePto
        txbValor.ValordelControl = vPar.Valor

        txbRubroOrigen.Enfocar()
    End Sub

    Private Sub BtnLimpiarPar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarCapturaPar()
    End Sub

    ''' <summary>
    ''' EditandoPar is reset before CalcularNumeroPar runs, so the number box returns to count plus
    ''' one. The destination lookup gets the unfiltered account list back.
    ''' </summary>
    Private Sub LimpiarCapturaPar()
        EditandoPar = False
        ParActual = Nothing
        txbRubroOrigen.ValordelControl = Nothing
        txbAreaOrigen.ValordelControl = Nothing
        txbRubroDestino.ValordelControl = Nothing
        txbAreaDestino.ValordelControl = Nothing
        txbFuente.ValordelControl = Nothing
        txbValor.ValordelControl = 0D
        txbRubroDestino.ListaDatos = ListaCuentasPresupuestales
        CalcularNumeroPar()
        txbRubroOrigen.Enfocar()
    End Sub

    ''' <summary>
    ''' Reassigns the list and forces a refresh, since the grid may already hold the same list
    ''' instance.
    ''' </summary>
    Private Sub MostrarParesEnGrid()
        grillaTraslado.Datos = ListaPares
        grillaTraslado.RefrescarDatos()
    End Sub

#End Region

#Region " ---------- Validar Documento"

    ''' <summary>
    ''' Checks run in stages, and each later stage runs only if the earlier ones pass. First,
    ''' missing fields and a non-positive amount, all collected together and flagged on their
    ''' controls. Second, matching nature between origin and destination. Third, the same account in
    ''' the same area on both sides. Last, a duplicate row. The same account in two different areas
    ''' is accepted.
    ''' </summary>
    Private Function ValidarPar() As List(Of String)
        Dim vFaltantes As New List(Of String)
        Dim vCuentaOrigen = CType(txbRubroOrigen.ItemSeleccionado, CuentaPto)
        Dim vCuentaDestino = CType(txbRubroDestino.ItemSeleccionado, CuentaPto)
        Dim vAreaOrigen = CType(txbAreaOrigen.ItemSeleccionado, BelneLio.Area)
        Dim vAreaDestino = CType(txbAreaDestino.ItemSeleccionado, BelneLio.Area)
        If vCuentaOrigen Is Nothing Then txbRubroOrigen.TieneErrorControl = True : vFaltantes.Add("Rubro de origen")
        If vAreaOrigen Is Nothing Then txbAreaOrigen.TieneErrorControl = True : vFaltantes.Add("Area de origen")
        If vCuentaDestino Is Nothing Then txbRubroDestino.TieneErrorControl = True : vFaltantes.Add("Rubro de destino")
        If vAreaDestino Is Nothing Then txbAreaDestino.TieneErrorControl = True : vFaltantes.Add("Area de destino")
        If String.IsNullOrWhiteSpace(txbFuente.ValordelControl) Then txbFuente.TieneErrorControl = True : vFaltantes.Add("Fuente")
        Dim vMonto As Decimal = 0 : Decimal.TryParse(txbValor.ValordelControl, vMonto)
        If vMonto <= 0 Then txbValor.TieneErrorControl = True : vFaltantes.Add("Valor mayor que cero")
        If vFaltantes.Count > 0 Then Return vFaltantes

        'La misma naturaleza
        If vCuentaOrigen.CodTipoPT <> vCuentaDestino.CodTipoPT Then
            txbRubroDestino.TieneErrorControl = True
            vFaltantes.Add("El rubro de destino debe ser de la misma naturaleza que el de origen: no se puede trasladar entre ingresos y gastos")
            Return vFaltantes
        End If

        'Origen y destino no pueden ser el mismo rubro en la misma area
        If String.Equals(vCuentaOrigen.CodCtaPto, vCuentaDestino.CodCtaPto, StringComparison.OrdinalIgnoreCase) AndAlso vAreaOrigen.Id = vAreaDestino.Id Then
            txbRubroDestino.TieneErrorControl = True
            vFaltantes.Add("El origen y el destino son el mismo rubro y la misma area: el traslado no movería nada")
            Return vFaltantes
        End If

        'No repetir la misma fila de origen/destino/fuente
        Dim vParDigitado As New ParTraslado With {.CtaPtoOrigen = vCuentaOrigen.CodCtaPto, .AreaOrigen = vAreaOrigen.Id, .CtaPtoDestino = vCuentaDestino.CodCtaPto, .AreaDestino = vAreaDestino.Id, .FuentePto = txbFuente.ValordelControl}
        ' ParActual is excluded so that confirming an edited row unchanged does not clash with
        ' itself. MismaPareja decides which fields count as the same pairing.
        Dim vDuplicado = ListaPares.FirstOrDefault(Function(p) Not p.Equals(ParActual) AndAlso p.MismaPareja(vParDigitado))
        If Not vDuplicado Is Nothing Then
            txbRubroDestino.TieneErrorControl = True
            vFaltantes.Add($"Ya está la línea {vDuplicado.Par} con el mismo origen, destino y fuente")
        End If

        Return vFaltantes
    End Function

    ''' <summary>
    ''' Joins the problems as indented bullet lines under the title, separated by a blank line.
    ''' </summary>
    Private Sub MostrarFaltantes(titulo As String, faltantes As List(Of String))
        Dim vDetalle As String = String.Join(Environment.NewLine, faltantes.Select(Function(x) $"   •  {x}"))
        PeldenixMensaje.Mostrar($"{titulo}:{Environment.NewLine}{Environment.NewLine}{vDetalle}", "Datos Incompletos", MessageBoxButton.OK, MessageBoxImage.Exclamation)
    End Sub

#End Region

    ''' <summary>
    ''' Copies the header from the controls into DocumentoActual. The due date is set to the
    ''' document date, and the related-third-party and affected-document fields are fixed to zero.
    ''' Office and unit are converted with ToByte and ToShort.
    ''' </summary>
    Private Sub GetDocumento()
        DocumentoActual.Oficina = txbOficina.ValordelControl.ToByte()
        DocumentoActual.IDSysTipo = ComprobanteActual.IDTipoDoc
        DocumentoActual.UnidadID = txbUnidadEjecutora.ValordelControl.ToShort()
        DocumentoActual.SituacionFondos = cbxSituacionFondos.ValordelControl
        DocumentoActual.FechaDoc = txbFechaDocumento.ValordelControl
        DocumentoActual.FechaVence = txbFechaDocumento.ValordelControl
        DocumentoActual.Detalle = TextoDe(txbDetalleDoc.ValordelControl)
        DocumentoActual.Comentario = TextoDe(txbComentarioDoc.ValordelControl)
        DocumentoActual.Tercero = 0
        DocumentoActual.IDSysTipoAfecta = 0
        DocumentoActual.IdDocumentoAfecta = 0
        DocumentoActual.NumDocPtoAfecta = 0
        DocumentoActual.VigenciaDocAfecta = 0
        DocumentoActual.Anulado = False
        DocumentoActual.Estado = False

        'los movimientos y el valor del documento se desprenden de las parejas
        DocumentoActual.Movimientos = TrasladoPresupuestalHelper.AMovimientos(ListaPares)
        DocumentoActual.Valor = TrasladoPresupuestalHelper.ValorTrasladado(ListaPares)
    End Sub

    ''' <summary>
    ''' Collects every header problem at once rather than stopping at the first one. The date must
    ''' parse and then fall inside the working year's bounds, and the grid needs at least one row.
    ''' </summary>
    Private Function ValidarDocumento() As List(Of String)
        Dim vFaltantes As New List(Of String)
        If IsNothing(txbOficina.ItemSeleccionado) Then txbOficina.TieneErrorControl = True : vFaltantes.Add("Oficina")
        If IsNothing(txbUnidadEjecutora.ItemSeleccionado) Then txbUnidadEjecutora.TieneErrorControl = True : vFaltantes.Add("Unidad Ejecutora")
        If String.IsNullOrWhiteSpace(cbxSituacionFondos.ValordelControl) Then cbxSituacionFondos.TieneErrorControl = True : vFaltantes.Add("Situacion de Fondos")
        Dim vFechaDoc As Date
        If Not Date.TryParse(txbFechaDocumento.ValordelControl, vFechaDoc) Then
            txbFechaDocumento.TieneErrorControl = True
            vFaltantes.Add("Fecha del Documento")
        ElseIf vFechaDoc.Date < FechaDesdeVigencia OrElse vFechaDoc.Date > FechaHastaVigencia Then
            txbFechaDocumento.TieneErrorControl = True
            vFaltantes.Add($"La fecha del documento debe estar dentro de la vigencia {Parametros.FechaTrabajo.Year}")
        End If
        If String.IsNullOrWhiteSpace(TextoDe(txbDetalleDoc.ValordelControl)) Then txbDetalleDoc.TieneErrorControl = True : vFaltantes.Add("Detalle: acto administrativo y justificacion del traslado")
        If ListaPares.Count = 0 Then vFaltantes.Add("Al menos un traslado en la grilla")
        Return vFaltantes
    End Function

#Region " ---------- Botones del formulario "

    ''' <summary>
    ''' Picks Modificar or Registrar from EditandoDocumento and checks it with messages shown. It
    ''' refuses documents whose movements are not pairable, then validates and saves on the thread
    ''' pool. A successful edit keeps the form open and refreshes the versions button; a successful
    ''' new save clears the form.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        If estaGuardando Then Exit Sub
        Try
            Dim vAccion = If(EditandoDocumento, AccionDocumento.Modificar, AccionDocumento.Registrar)
            If Not TienePermiso(vAccion, True) Then Exit Sub
            If ParejasIlegibles Then
                PeldenixMensaje.Mostrar("Este documento no se puede volver a grabar desde acá: sus movimientos no están organizados como parejas de origen y destino, así que el formulario no sabe cómo estaban emparejados.", "Documento No Modificable", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                Exit Sub
            End If
            Dim vFaltantes = ValidarDocumento()
            If vFaltantes.Count > 0 Then
                MostrarFaltantes($"Faltan datos obligatorios del documento de {ComprobanteActual.NombreTipoMov}", vFaltantes)
                Exit Sub
            End If

            ' Set only after every early exit, so none of them can leave the guard stuck on True.
            estaGuardando = True
            GetDocumento()
            PeldenixCargando.SetCargando(Me, "Guardando Traslado...")
            Dim vResultado = Await Task.Run(Function() ApiPresupuesto.SetDocumentoPresupuesto(DocumentoActual, False))
            PeldenixCargando.RemoveCargando(Me)
            If vResultado.Resultado = ApiEstado.Ok Then
                If EditandoDocumento Then
                    PeldenixMensaje.Mostrar("Traslado Modificado Correctamente", "", MessageBoxButton.OK, MessageBoxImage.Information)
                    Await ActualizarBotonVersiones()
                Else
                    PeldenixMensaje.Mostrar("Traslado Guardado Correctamente", "", MessageBoxButton.OK, MessageBoxImage.Information)
                    LimpiarFormulario()
                End If
            Else
                PeldenixMensaje.Mostrar(vResultado.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error guardando el traslado: {ex.Message}", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            ' Runs on every path, including exceptions, which is why the overlay is removed here
            ' as well as after the call.
            PeldenixCargando.RemoveCargando(Me)
            estaGuardando = False
        End Try
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    ''' <summary>
    ''' Returns the form to a new document. Clearing EditandoDocumento lets the timer resume
    ''' refreshing the next number. Print stays disabled until a document is opened, and save
    ''' depends only on register permission.
    ''' </summary>
    Private Sub LimpiarFormulario()
        DocumentoActual = New DocumentoPresupuesto
        EditandoDocumento = False
        ParejasIlegibles = False

        btnVersiones.Visibility = Visibility.Collapsed

        ListaPares = New List(Of ParTraslado)
        grillaTraslado.Datos = Nothing

        txbDetalleDoc.ValordelControl = Nothing
        txbComentarioDoc.ValordelControl = Nothing
        cbxSituacionFondos.SelectedIndex = 0
        txbFechaDocumento.ValordelControl = Parametros.FechaTrabajo

        btnImprimir.IsEnabled = False
        btnGuardar.IsEnabled = PuedeRegistrar

        LimpiarCapturaPar()
        ActualizarTitulos()
        txbUnidadEjecutora.Enfocar()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Keeps a reference to the passed document rather than a copy. A null movement list is
    ''' replaced with an empty one before the helper rebuilds pairs. When Item2 is False, the pairs
    ''' are treated as unreadable, and saving stays disabled even with modify permission.
    ''' </summary>
    Private Sub CargarDocumento(documento As DocumentoPresupuesto)
        DocumentoActual = documento
        If DocumentoActual.Movimientos Is Nothing Then DocumentoActual.Movimientos = New List(Of MovimientoPresupuesto)
        EditandoDocumento = True

        txbOficina.ValordelControl = documento.Oficina
        txbUnidadEjecutora.ValordelControl = documento.UnidadID
        cbxSituacionFondos.ValordelControl = documento.SituacionFondos
        txbFechaDocumento.ValordelControl = documento.FechaDoc
        txbDetalleDoc.ValordelControl = documento.Detalle
        txbComentarioDoc.ValordelControl = documento.Comentario

        Dim vResultadoPares = TrasladoPresupuestalHelper.DesdeMovimientos(DocumentoActual.Movimientos)
        ListaPares = vResultadoPares.Item1
        ParejasIlegibles = Not vResultadoPares.Item2
        MostrarParesEnGrid()
        LimpiarCapturaPar()
        ActualizarTitulos()
        btnGuardar.IsEnabled = PuedeModificar AndAlso Not ParejasIlegibles
        If ParejasIlegibles Then
            PeldenixMensaje.Mostrar($"Los movimientos del documento No. {documento.NumeroDocumentoVigencia} no están organizados como parejas de origen y destino, así que no se pueden mostrar en la grilla ni volver a grabar desde acá. El documento se abre solo para consulta e impresión.", "Traslado No Emparejable", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End If
        txbUnidadEjecutora.Enfocar()
    End Sub

    ''' <summary>
    ''' Requires the Consultar permission and shows a message when it is missing. A document already
    ''' marked Actualizado is opened read-only by disabling save after CargarDocumento may have
    ''' enabled it. Print is enabled only here, never for a new capture.
    ''' </summary>
    Private Async Function CargarDocumentoDeLaConsulta() As Task
        If Not TienePermiso(AccionDocumento.Consultar, True) Then Exit Function
        CargarDocumento(DocumentoACargar)
        If DocumentoACargar.Actualizado Then
            btnGuardar.IsEnabled = False
            PeldenixMensaje.Mostrar($"El documento No. {DocumentoACargar.NumeroDocumentoVigencia} ya fue actualizado: se abre solo para consulta.", "Documento No Modificable", MessageBoxButton.OK, MessageBoxImage.Information)
        End If
        Await ActualizarBotonVersiones()
        btnImprimir.IsEnabled = PuedeImprimir
    End Function

    ''' <summary>
    ''' Hidden first, then shown only when history permission exists, an existing document is being
    ''' edited, and the history call returns at least one entry.
    ''' </summary>
    Private Async Function ActualizarBotonVersiones() As Task
        btnVersiones.Visibility = Visibility.Collapsed
        If Not PuedeVerHistorial OrElse Not EditandoDocumento OrElse DocumentoActual.IdDocumento <= 0 Then Exit Function
        Dim vCodigo = DocumentoActual.IdDocumento.ToString()
        Dim vTipoObjeto = CInt(DocumentoActual.TipoObjeto)
        Dim vResultadoObj = Await Task.Run(Function() ApiGeneral.GetHistorioObjetos(vTipoObjeto, vCodigo, False))
        If vResultadoObj.Item1.Resultado = ApiEstado.Ok AndAlso vResultadoObj.Item2.Count > 0 Then
            btnVersiones.Visibility = Visibility.Visible
        End If
    End Function

    ''' <summary>
    ''' Checks permission again at click time, then opens the history popup for the current
    ''' document's id and object type.
    ''' </summary>
    Private Sub BtnVersiones_Click(sender As Object, e As RoutedEventArgs)
        If Not TienePermiso(AccionDocumento.VerHistorial, True) Then Exit Sub
        If DocumentoActual.IdDocumento <= 0 Then Exit Sub

        PeldenixVentana.Mostrar(New frmPopUpHistoricoDocumento() With {.CodigoModifica = DocumentoActual.IdDocumento.ToString(), .TipoObjeto = DocumentoActual.TipoObjeto,
                                 .TituloDocumento = $"{ComprobanteActual.NombreTipoMov} No. {DocumentoActual.NumDocumento}"}, "Versiones del Documento", Me, 0, 0, False, False, 0, SizeToContent.Manual, 85, 0, 0)
    End Sub

    Private Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        If Not TienePermiso(AccionDocumento.Imprimir, True) Then Exit Sub
        ImprimirDocumento()
    End Sub

    ''' <summary>
    ''' Unpairable documents print through the generic document report. Otherwise the rows and the
    ''' selected unit's code and name feed the transfer report, which is built on the thread pool
    ''' and then previewed.
    ''' </summary>
    Private Async Sub ImprimirDocumento()
        If estaImprimiendo Then Exit Sub
        If ParejasIlegibles Then
            Await ImprimirComoDocumento()
            Exit Sub
        End If
        If ListaPares.Count = 0 Then
            PeldenixMensaje.Mostrar("El traslado no tiene movimientos para imprimir.", "Sin Información", MessageBoxButton.OK, MessageBoxImage.Information)
            Exit Sub
        End If

        ' The report rows are built from ListaPares, so rows confirmed but not yet saved are
        ' printed too.
        Dim vFilas = TrasladoPresupuestalHelper.AFilasInforme(DocumentoActual, ListaPares)
        Dim vUnidad = TryCast(txbUnidadEjecutora.ItemSeleccionado, UnidadEjecutora)
        Dim vTextoUnidad = If(vUnidad IsNot Nothing, $"{vUnidad.CodigoUnidad} - {vUnidad.NombreUnidad}", String.Empty)
        estaImprimiendo = True
        Try
            PeldenixCargando.SetCargando(Me, "Preparando La Impresión...")
            Dim vReporte = Await Task.Run(Function() ReportControllerPresupuesto.GetRptTrasladoPresupuestal(vFilas, vTextoUnidad, Parametros.GetReportSesion()))
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(vReporte, $"Reporte de {ComprobanteActual.NombreTipoMov}", True, False)
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error imprimiendo el traslado: {ex.Message}", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
            estaImprimiendo = False
        End Try
    End Sub

    ''' <summary>
    ''' Used only when the movements cannot be paired. It prints DocumentoActual with its raw
    ''' movement list and shares the printing guard with ImprimirDocumento.
    ''' </summary>
    Private Async Function ImprimirComoDocumento() As Task
        Dim vMovimientos = DocumentoActual.Movimientos
        If vMovimientos Is Nothing OrElse vMovimientos.Count = 0 Then
            PeldenixMensaje.Mostrar("El traslado no tiene movimientos para imprimir.", "Sin Información", MessageBoxButton.OK, MessageBoxImage.Information)
            Exit Function
        End If
        estaImprimiendo = True
        Try
            PeldenixCargando.SetCargando(Me, "Preparando La Impresión...")
            Dim vReporte = Await Task.Run(Function() ReportControllerPresupuesto.GetRptDocumentoPresupuesto(DocumentoActual, vMovimientos, Parametros.GetReportSesion()))
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(vReporte, $"Reporte de {ComprobanteActual.NombreTipoMov}", True, False)
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error imprimiendo el traslado: {ex.Message}", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
            estaImprimiendo = False
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Keeps Nothing as Nothing instead of turning it into an empty string, so the blank checks and
    ''' saved text fields see a null value when a control is empty.
    ''' </summary>
    Private Shared Function TextoDe(valor As Object) As String
        Return If(valor Is Nothing, Nothing, valor.ToString())
    End Function

End Class
