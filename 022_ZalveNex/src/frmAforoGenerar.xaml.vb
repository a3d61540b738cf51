' Builds and saves an Aforos record from a chosen comprobante, a third party, and packages filled
' with that party's pending movements. On load the control fills the client and transporter
' lookups, then asks for a comprobante; it only attaches to Observable and sets CargoForm once one
' is chosen. Pressing Enter in txbTercero loads the party's movements into gridDocumentos. The
' user drags rows from the grid onto package cards in ctrPaquetes. Rows move between
' ListaMovimientosTercero and each package's ListaProductos, and every move recalculates the
' package and form totals. Guardar turns the form into an Aforos through GetAforo, sends it to
' ApiFacturacion, then resets the form and reloads the comprobante numbering.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Core
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor

Public Class frmAforoGenerar
    Implements IObserver
    ''' <summary>
    ''' Kept across edits until LimpiarFormulario replaces it; a Secuencial of 0 makes GetAforo
    ''' assign the comprobante numbering.
    ''' </summary>
    Private AforoActual As New Aforos
    ''' <summary>
    ''' Bound as ctrPaquetes.ItemsSource and changed in place, so every change must be followed by
    ''' ctrPaquetes.Items.Refresh(); GetAforo also hands this same instance to the Aforos record.
    ''' </summary>
    Private ListaPaquetes As New List(Of AforoDetalle)
    ''' <summary>
    ''' Set to True only after a comprobante is selected; it stops UserControl_Loaded from repeating
    ''' setup and keeps FiltrarDocumentos from running earlier.
    ''' </summary>
    Private CargoForm As Boolean
    ''' <summary>
    ''' Chosen in SeleccionarComprobante; GetAforo and MostrarDatosComp read its type, id and
    ''' NumeroSiguiente.
    ''' </summary>
    Private ComprobanteActual As Comprobante
    ''' <summary>
    ''' Passed to frmTransportadorCrear as the same list; CargarTransportadoras replaces it only
    ''' when the API returns at least one row.
    ''' </summary>
    Private ListaTransportadoras As New List(Of Transportador)
    ''' <summary>
    ''' Pool of movements not yet placed in a package; rows leave it when dropped on a card and
    ''' return when a package drops or loses them.
    ''' </summary>
    Private ListaMovimientosTercero As New List(Of MovimientosTercero)
    Private Sub CargarImagenesFormulario()
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub
    ''' <summary>
    ''' Defines the movement grid: columns, sorting by date, nested grouping by document and then
    ''' date, and total-row summaries of summed Valor and a row count.
    ''' </summary>
    Private Sub CrearGrillaMovimientos()
        Dim Columnas As ListaColumnaGrilla
        Columnas = New ListaColumnaGrilla From {
               New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
                New ColumnaGrilla With {.Dato = "Cantpres", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 90},
                New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 100},
                New ColumnaGrilla With {.Dato = "Presenta", .Titulo = "Presentacion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 100},
                 New ColumnaGrilla With {.Dato = "Peso", .Titulo = "Peso", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 90},
                New ColumnaGrilla With {.Dato = "Documento", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center},
                New ColumnaGrilla With {.Dato = "FechaDoc", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center}
            }

        gridDocumentos.Columnas = Columnas
        gridDocumentos.grid.SortBy("FechaDoc")
        gridDocumentos.AgregarAgrupamiento("Documento")
        gridDocumentos.AgregarAgrupamiento("FechaDoc")
        ' Cleared first so that running the setup again does not stack duplicate summary items.
        gridDocumentos.AgregarSumasGrupoTotal.Clear()
        gridDocumentos.AgregarSumasGrupoTotal.Add(New DevExpress.Xpf.Grid.GridSummaryItem With {.FieldName = "Valor", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "Valor: {0:c2}"})
        gridDocumentos.AgregarSumasGrupoTotal.Add(New DevExpress.Xpf.Grid.GridSummaryItem With {.FieldName = "Nombre", .SummaryType = DevExpress.Data.SummaryItemType.Count, .DisplayFormat = "Total Regs: {0}"})
        gridDocumentos.grid.View.SearchPanelHorizontalAlignment = HorizontalAlignment.Stretch
    End Sub

    ''' <summary>
    ''' Builds an OR filter from the checked type boxes; with Ventas and Traslados checked the
    ''' result is "(TipoDoc = 'VE') OR (TipoDoc = 'TR')".
    ''' </summary>
    Private Sub FiltrarDocumentos()
        If CargoForm Then
            Dim Filtro As String = ""

            If chbVentas.Seleccionado Then
                ' The separator is only added once an earlier clause exists, so the string never
                ' starts with " OR ".
                If Not String.IsNullOrWhiteSpace(Filtro) Then Filtro &= " OR "
                Filtro &= "(TipoDoc = 'VE')"
            End If
            If chbDevCompras.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(Filtro) Then Filtro &= " OR "
                Filtro &= "(TipoDoc = 'DC')"
            End If
            If chbTraslados.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(Filtro) Then Filtro &= " OR "
                Filtro &= "(TipoDoc = 'TR')"
            End If

            ' With no box checked, "(False)" matches no row and the grid shows nothing instead of
            ' showing every type.
            If String.IsNullOrWhiteSpace(Filtro) Then Filtro = "(False)"

            gridDocumentos.grid.FilterString = Filtro.Trim
        End If
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario(True)
    End Sub

    Private Sub btnAgregarPaquete_Click(sender As Object, e As RoutedEventArgs)
        ' The dialog receives how many packages already exist.
        Dim frm As New frmAforoDatosPaquete With {
            .NumeroItems = ListaPaquetes.Count
        }

        Dim Resp = PeldenixVentana.Mostrar(frm, "Datos del Paquete", Me, 100, 500, False, False, 0, SizeToContent.Manual)

        ' A Nothing result means the dialog was closed without data; a new package is appended,
        ' and the list does not notify the control, so it is refreshed by hand.
        If Not IsNothing(Resp) Then
            ListaPaquetes.Add(Resp)
            ctrPaquetes.Items.Refresh()
        End If
    End Sub

    Private Sub gridDocumentos_ArrastroAfueraGrid(sender As Object, e As DragRecordOverEventArgs)
        ' Marking the drag as a copy lets the package cards accept rows dragged out of the grid.
        e.Effects = DragDropEffects.Copy
        e.Handled = True
    End Sub

    ''' <summary>
    ''' For each dropped grid record, finds the target package by its Item value, moves the record
    ''' from the pool into that package, and rebuilds the package summary from all of its products.
    ''' Example: two products weighing 1500 and 2500 add up to 4000, which is stored as Peso 4.
    ''' </summary>
    Private Sub cardPaquete_Drop(sender As Object, e As DragEventArgs)
        If e.Data.GetDataPresent(GetType(RecordDragDropData)) Then
            Dim item = CType(e.Data.GetData(GetType(RecordDragDropData)), RecordDragDropData)
            Dim items As Object = item.Records
            ' sender is typed Object, so DataContext is read through late binding; the drop
            ' target's context must be an AforoDetalle.
            Dim Paquete = CType(sender.DataContext, AforoDetalle)

            For Each it As MovimientosTercero In items
                ' First throws if no package in ListaPaquetes has the dropped card's Item value.
                Dim PaqueteBusq As AforoDetalle = ListaPaquetes.Where(Function(p) p.Item = Paquete.Item).First
                PaqueteBusq.ListaProductos.Add(it)
                ListaMovimientosTercero.Remove(it)

                Dim Texto As String = ""
                Dim Cantidad As Integer = 0
                Dim Peso As Integer = 0
                Dim Valor As Double = 0

                For Each Pro As MovimientosTercero In PaqueteBusq.ListaProductos
                    Texto &= Pro.Nombre & ", "
                    Cantidad += Pro.Cantidad
                    Peso += Pro.Peso
                    Valor += Pro.Valor
                Next

                ' "A, B, " becomes "A, B" after trailing commas and spaces are stripped.
                PaqueteBusq.Descripcion = Texto.TrimEnd(","c, " "c)
                PaqueteBusq.Cantidad = Cantidad
                ' The summed product weight is divided by 1000 before it is stored on the package.
                PaqueteBusq.Peso = Peso / 1000
                PaqueteBusq.Valor = Valor
            Next

            ' Setting Nothing before the same list makes the grid reload the instance, whose
            ' contents just changed.
            gridDocumentos.Datos = Nothing
            gridDocumentos.Datos = ListaMovimientosTercero
            gridDocumentos.grid.ExpandAllGroups()

            ctrPaquetes.Items.Refresh()

            CalcularTotales()
        End If
    End Sub

    Private Sub CardPaquete_Click(sender As Object, e As RoutedEventArgs)
        Dim Paquete = CType(e.OriginalSource.DataContext, AforoDetalle)
        ' A package that already holds products opens in a larger 500 by 800 window; an empty one
        ' opens at 100 by 500, the same size used when adding.
        Dim alto = IIf(Paquete.ListaProductos.Count > 0, 500, 100)
        Dim ancho = IIf(Paquete.ListaProductos.Count > 0, 800, 500)

        Dim frm As New frmAforoDatosPaquete With {
            .PaqueteActual = Paquete
        }
        Dim Resp = PeldenixVentana.Mostrar(frm, "Datos del Paquete", Me, alto, ancho, False, False, 0, SizeToContent.Manual)

        If Not IsNothing(Resp) Then
            ' Products the dialog lists in ProductosQuitados go back to the pool; the list is then
            ' cleared so the same rows are not returned again on the next edit.
            Paquete = CType(Resp, AforoDetalle)
            ctrPaquetes.Items.Refresh()
            CalcularTotales()

            If Paquete.ProductosQuitados.Count > 0 Then
                For Each Pr As MovimientosTercero In Paquete.ProductosQuitados
                    ListaMovimientosTercero.Add(Pr)
                Next
                gridDocumentos.Datos = Nothing
                gridDocumentos.Datos = ListaMovimientosTercero
                gridDocumentos.grid.ExpandAllGroups()
            End If
            Paquete.ProductosQuitados.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Counts the packages and sums their Peso and Valor into the labels; it also writes them to
    ''' txbPeso and txbValor, which GetAforo reads as PesoTotal and ValorDeclarado. Example: a Valor
    ''' total of 1234.5 shows as "$1,234.50".
    ''' </summary>
    Private Sub CalcularTotales()
        If Not IsNothing(ListaPaquetes) Then
            Dim CantidadPaquetes = ListaPaquetes.Count
            Dim PesoTotal As Decimal = ListaPaquetes.Sum(Function(p) p.Peso)
            Dim TotalValor As Decimal = ListaPaquetes.Sum(Function(p) p.Valor)

            lbCantidadPaquetes.Text = CantidadPaquetes
            lbTotalPeso.Text = PesoTotal
            lbTotalValor.Text = TotalValor.ToString("$#,##0.00")

            txbPeso.ValordelControl = PesoTotal
            txbValor.ValordelControl = TotalValor
        End If
    End Sub

    ''' <summary>
    ''' Copies the form fields and packages into AforoActual. Type, id and number come from
    ''' ComprobanteActual only while Secuencial is 0, so ComprobanteActual must be set for a new
    ''' record.
    ''' </summary>
    Private Function GetAforo() As Aforos
        If AforoActual.Secuencial = 0 Then
            AforoActual.TipoComp = ComprobanteActual.TipoComprobante
            AforoActual.IdTipoComp = ComprobanteActual.IdComprobante
            AforoActual.NumAforo = ComprobanteActual.NumeroSiguiente
        End If

        AforoActual.Oficina = Parametros.OficinaIngreso.Codigo
        AforoActual.FechaDoc = Parametros.FechaTrabajo
        AforoActual.Cliente = txbTercero.ValordelControl
        AforoActual.NumGuia = txbGuia.ValordelControl
        AforoActual.Transportadora = txbTransportadora.ValordelControl
        AforoActual.PlacaVehi = txbPlaca.ValordelControl
        AforoActual.Marca = txbMarca.ValordelControl
        AforoActual.IdConductor = txbIdentificacionConductor.ValordelControl
        AforoActual.PesoTotal = txbPeso.ValordelControl
        AforoActual.ValorDeclarado = txbValor.ValordelControl
        AforoActual.NomConductor = txbNombreConductor.ValordelControl
        AforoActual.LicConductor = txbLicencia.ValordelControl
        AforoActual.Observaciones = txbObservaciones.ValordelControl
        AforoActual.DireccionEnvio = txbDireccion.ValordelControl
        AforoActual.CiudadEnvio = txbCiudad.ValordelControl
        AforoActual.UnidadesTotal = ListaPaquetes.Count
        ' The record points at ListaPaquetes itself, so later package edits also show up in
        ' AforoActual.
        AforoActual.ListaAforoDetalles = ListaPaquetes

        '*** Se consulta la lista de documentos utilizados para hacer el aforo ***

        Dim ListaDocumentosUtilizados As New List(Of String)
        ' Collects each distinct document number once, in the order first seen across all
        ' packages.
        For Each p As AforoDetalle In ListaPaquetes
            For Each m As MovimientosTercero In p.ListaProductos
                If Not ListaDocumentosUtilizados.Contains(m.Documento) Then ListaDocumentosUtilizados.Add(m.Documento)
            Next
        Next

        Dim TextoDocs As String = ""

        For Each Doc In ListaDocumentosUtilizados
            TextoDocs &= Doc & " - "
        Next

        ' Documents "A", "B" give "A - B - ", and trimming spaces and dashes leaves "A - B".
        AforoActual.DocOrigen = TextoDocs.Trim(" "c, "-"c)

        Return AforoActual
    End Function

    ''' <summary>
    ''' Sends every product of the chosen package back to the pool before removing the package, so
    ''' no movement is lost from the grid.
    ''' </summary>
    Private Sub menuItemEliminar_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(e.OriginalSource) Then
            Dim paq = CType(e.OriginalSource.DataContext, AforoDetalle)

            If paq.ListaProductos.Count > 0 Then
                For Each p As MovimientosTercero In paq.ListaProductos
                    ListaMovimientosTercero.Add(p)
                Next

                gridDocumentos.Datos = Nothing
                gridDocumentos.Datos = ListaMovimientosTercero
                gridDocumentos.grid.ExpandAllGroups()
            End If

            ListaPaquetes.Remove(paq)
            ctrPaquetes.Items.Refresh()
            CalcularTotales()
        End If
    End Sub

    Private Sub btnAgregarTransportadora_Click(sender As Object, e As RoutedEventArgs)
        ' The create form receives this control's transporter list itself.
        Dim frm As New frmTransportadorCrear With {
            .ListaTransportadoras = ListaTransportadoras
             }
        PeldenixVentana.Mostrar(frm, "Creación de Transportadoras", Me, 0, 0, False, False, 0, SizeToContent.Manual)
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    ''' <summary>
    ''' Shows the comprobante code and its next number padded to six digits (42 becomes "000042").
    ''' With recargar True it first fetches the comprobante again to get a current NumeroSiguiente,
    ''' and it keeps the old object if the fetch returns no rows. Without recargar nothing is
    ''' awaited, so the call completes at once.
    ''' </summary>
    Private Async Function MostrarDatosComp(recargar As Boolean) As Task(Of Boolean)
        If Not IsNothing(ComprobanteActual) Then
            If recargar Then
                Dim resp = Await Task.Run(Function() ApiContabilidad.GetComprobante(ComprobanteActual.TipoComprobante, ComprobanteActual.IdComprobante, 0, Nothing, 0, False, False))

                If resp.Item2.Count > 0 Then
                    ComprobanteActual = resp.Item2(0)
                End If
            End If

            ' The default third party is written only when the comprobante defines a positive one.
            If ComprobanteActual.TerceroPredeterminado > 0 Then txbTercero.ValordelControl = ComprobanteActual.TerceroPredeterminado

            txbComprobante.ValordelControl = ComprobanteActual.CodigoConTipo
            Dim Siguiente = ComprobanteActual.NumeroSiguiente.ToString
            txbNumeroComprobante.ValordelControl = Siguiente.PadLeft(6, "0")
        End If

        Return True
    End Function

    ''' <summary>
    ''' Fills the txbTercero lookup; an API error is shown to the user, and the function still
    ''' returns True.
    ''' </summary>
    Private Async Function CargarClientes() As Task(Of Boolean)
        Dim Res = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing))

        If Res.Item1.Resultado <> ApiEstado.Ok Then
            PeldenixMensaje.Mostrar(Res.Item1.DetalleTexto, "Error consultando Clientes", MessageBoxButton.OK, MessageBoxImage.Error)
        Else
            txbTercero.ListaDatos = Res.Item2
        End If

        Return True
    End Function

    ''' <summary>
    ''' Reloads transporters for the lookup and the shared list; an empty result leaves both
    ''' unchanged.
    ''' </summary>
    Private Async Function CargarTransportadoras() As Task(Of Boolean)
        Dim Resp = Await Task.Run(Function() ApiFacturacion.GetTransportador(0))

        If Resp.Item1.Resultado <> ApiEstado.Ok Then
            PeldenixMensaje.Mostrar(Resp.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        Else
            If Resp.Item2.Count > 0 Then
                ListaTransportadoras = Resp.Item2
                txbTransportadora.ListaDatos = Resp.Item2
            End If
        End If

        Return True
    End Function

    Private Async Function ConsultarMovimientos(tercero As Long) As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Cargando Documentos del Tercero...")

        ' The query is limited to the office the user logged into and the given third party.
        Dim Resp = Await Task.Run(Function() ApiFacturacion.GetMovimientosTercero(Parametros.OficinaIngreso.Codigo, tercero))

        ' The loading overlay is removed before the result is checked, so it also goes away on
        ' error.
        PeldenixCargando.RemoveCargando(Me)

        If Resp.Item1.Resultado = ApiEstado.Ok Then
            If Resp.Item2.Count > 0 Then
                ListaMovimientosTercero = Resp.Item2
                gridDocumentos.Datos = Resp.Item2
                gridDocumentos.grid.ExpandAllGroups()

                ' Packages can only be added once there are movements to place in them.
                btnAgregarPaquete.IsEnabled = True
            Else
                gridDocumentos.grid.View.ShowEmptyText = True
            End If
        Else
            PeldenixMensaje.Mostrar(Resp.Item1.DetalleTexto, "Error Consultando Movimientos del Tercero", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Enter with a value clears the form but keeps the third party, then loads its movements; an
    ''' empty value only marks the field as an error.
    ''' </summary>
    Private Async Sub txbTercero_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            If Not String.IsNullOrWhiteSpace(txbTercero.ValordelControl) Then
                LimpiarFormulario(False)
                Await ConsultarMovimientos(txbTercero.ValordelControl)
            Else
                txbTercero.TieneErrorControl = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets AforoActual, the shipping fields, the packages, the grid, the filter boxes and the
    ''' totals. limpiarTercero False keeps the typed third party, which the Enter handler needs for
    ''' its query. Callers cannot await this Async Sub.
    ''' </summary>
    Private Async Sub LimpiarFormulario(limpiarTercero As Boolean)
        If limpiarTercero Then txbTercero.ValordelControl = Nothing
        AforoActual = New Aforos

        txbCiudad.ValordelControl = Nothing
        txbDireccion.ValordelControl = Nothing
        txbPeso.ValordelControl = 0
        txbValor.ValordelControl = 0
        txbTransportadora.ValordelControl = Nothing
        txbGuia.ValordelControl = Nothing
        txbObservaciones.ValordelControl = Nothing
        txbNombreConductor.ValordelControl = Nothing
        txbIdentificacionConductor.ValordelControl = Nothing
        txbLicencia.ValordelControl = Nothing
        txbPlaca.ValordelControl = Nothing
        txbMarca.ValordelControl = Nothing
        ListaPaquetes.Clear()
        ctrPaquetes.Items.Refresh()
        gridDocumentos.Datos = Nothing
        gridDocumentos.grid.View.SearchString = ""

        ' Redisplays the in-memory comprobante without fetching it again; this runs synchronously
        ' because recargar is False.
        Await MostrarDatosComp(False)

        gridDocumentos.grid.View.ShowEmptyText = False
        chbVentas.Seleccionado = True
        chbDevCompras.Seleccionado = True
        chbTraslados.Seleccionado = True

        lbCantidadPaquetes.Text = "0"
        lbTotalPeso.Text = "0"
        lbTotalValor.Text = "$0.00"
        btnAgregarPaquete.IsEnabled = False

        txbTercero.Enfocar()
    End Sub

    ''' <summary>
    ''' Requires a third party and at least one package, builds the record, and saves it. On success
    ''' it resets the form and reloads the comprobante so the next number is shown. It returns True
    ''' on every path.
    ''' </summary>
    Private Async Function Guardar() As Task(Of Boolean)
        Dim hayError As Boolean

        If String.IsNullOrWhiteSpace(txbTercero.ValordelControl) Then
            txbTercero.TieneErrorControl = True

            hayError = True
        End If

        If Not hayError Then
            If ListaPaquetes.Count > 0 Then
                Dim Aforo = GetAforo()

                PeldenixCargando.SetCargando(Me, "Guardando Aforo...")

                Dim Resp = Await Task.Run(Function() ApiFacturacion.GuardarAforo(Aforo))

                PeldenixCargando.RemoveCargando(Me)

                If Resp.Item1.Resultado = ApiEstado.Ok Then
                    ' LimpiarFormulario finishes before the next line, since the only call it
                    ' awaits completes without waiting, so the reload that follows shows the fresh
                    ' number.
                    LimpiarFormulario(True)

                    Await MostrarDatosComp(True)

                    txbTercero.Enfocar()

                    PeldenixMensaje.Mostrar("Aforo Guardado Correctamente", "OK", MessageBoxButton.OK, MessageBoxImage.Information)
                Else
                    PeldenixMensaje.Mostrar(Resp.Item1.DetalleTexto, "Error al guardar Aforo", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            Else
                PeldenixMensaje.Mostrar("El Aforo no contiene ningun paquete", "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If

        Return True
    End Function

    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Await Guardar()
    End Sub

    ''' <summary>
    ''' One-time setup: images, grid columns, the package binding, clients, then transporters, and
    ''' finally the comprobante choice. Observable is attached and CargoForm is set only if a
    ''' comprobante was chosen; otherwise SeleccionarComprobante has already closed the control.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then
            CargarImagenesFormulario()
            CrearGrillaMovimientos()
            ' WPF refuses to set ItemsSource while Items holds entries, so they are cleared first.
            ctrPaquetes.Items.Clear()
            ctrPaquetes.ItemsSource = ListaPaquetes

            PeldenixCargando.SetCargando(Me, "Cargando Terceros...")

            Await CargarClientes()

            ' The same overlay stays open and only its text changes between the two loads.
            PeldenixCargando.SetText("Cargando Transportadoras...", Me)

            Await CargarTransportadoras()

            PeldenixCargando.RemoveCargando(Me)

            Dim seleccion As Boolean = Await SeleccionarComprobante()

            If seleccion Then
                Observable.Attach(Me)

                txbTercero.Enfocar()
                CargoForm = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads the transporter or client lookup when another screen reports that those lists
    ''' changed.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarTransportadoras
                Await CargarTransportadoras()
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarClientes()
        End Select
    End Sub

    ''' <summary>
    ''' Fetches the comprobantes for the current office and lets the user pick one in a search
    ''' dialog. Closing the dialog without a choice closes this control and returns False; otherwise
    ''' the choice is stored and shown.
    ''' </summary>
    Private Async Function SeleccionarComprobante() As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Cargando...")
        Dim Resp = Await Task.Run(Function() ApiContabilidad.GetComprobante(Nothing, 0, Parametros.OficinaIngreso.Codigo, True, 9, False, False))

        PeldenixCargando.RemoveCargando(Me)

        Dim ListaComprobantes = Resp.Item2

        Dim Columnas As New ListaColumnaGrilla From {
                New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "", .Visible = False},
                New ColumnaGrilla With {.Dato = "TipoComprobante", .Titulo = "Tipo"},
                New ColumnaGrilla With {.Dato = "IdComprobante", .Titulo = "Cod."},
                New ColumnaGrilla With {.Dato = "DescripcionComprobante", .Titulo = "Nombre", .AutoAncho = True}
            }

        Dim busq As New PeldenixBusqueda With {
        .Datos = ListaComprobantes,
        .Columnas = Columnas
        }

        Dim resul = PeldenixVentana.Mostrar(busq, "Seleccione comprobante, Oficina: " & Parametros.OficinaIngreso.Codigo & "-" & Parametros.OficinaIngreso.Nombre, Me, 0, 0, False, False, 0, SizeToContent.Manual)

        If IsNothing(resul) Then
            PeldenixVentana.Cerrar(Nothing, Me)

            Return False
        Else
            ComprobanteActual = busq.ItemSeleccionado

            Await MostrarDatosComp(False)

            txbTercero.Enfocar()

            Return True
        End If
    End Function
End Class
