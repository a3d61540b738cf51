' Drives a WPF form that creates, finds, edits, prints and voids "remisiones" (dispatch documents
' with line items), working through one shared RemisionActual object. On load it fills bodegas,
' products, clients and vendors from the API in sequence, then asks the user to pick a
' comprobante; cancelling that choice closes the form. The movement panel, the grid and the totals
' all share the same RemisionActual.Movimientos list, so every add, edit or removal changes that
' one list and then rebinds the grid. Saving runs validation, builds the header with GetRemision,
' posts it to the API, prints, clears the form and reloads the comprobante so the next number
' appears. The form also subscribes as an observer, so lookup lists reload when other screens
' announce changes.
Imports DevExpress.Xpf
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor

Public Class frmRemisionCrear
    Implements IObserver
    ''' <summary>
    ''' Comprobante picked at load time; GetRemision copies its type, id and next number into new
    ''' remisiones, and MostrarDatosComp shows it in the header.
    ''' </summary>
    Public Property ComprobanteActual As Comprobante
    ''' <summary>
    ''' The document being built or edited. It is replaced by BuscarRemision/CargarDocumento, by a
    ''' successful save and by LimpiarFormulario, and each replacement must be re-linked to
    ''' pnlMovimiento.ControlDocumento.ListaMovimientos so the panel keeps writing into the current
    ''' list.
    ''' </summary>
    Public Property RemisionActual As Remision = New Remision
#Region "Permisos"
    ''' <summary>
    ''' Permission flags start as True; ValidarTransaccion turns them into button states, and
    ''' BtnGuardar_Click and Guardar read PuedeModificar and PuedeFacturarSinValidarVendedor
    ''' directly.
    ''' </summary>
    <PermisoSistema(3068)> Dim PuedeCrear As Boolean = True
    <PermisoSistema(3069)> Dim PuedeModificar As Boolean = True
    <PermisoSistema(3070)> Dim PuedeAnular As Boolean = True
    <PermisoSistema(3072)> Dim PuedeImprimir As Boolean = True
    <PermisoSistema(3073)> Dim PuedeBuscar As Boolean = True

    ''' <summary>
    ''' When this is True, Guardar skips the vendor confirmation popup even if the inventory
    ''' parameters ask for it.
    ''' </summary>
    <PermisoSistema(3590)> Dim PuedeFacturarSinValidarVendedor As Boolean = True

    ''' <summary>
    ''' Runs only at the end of a successful load, after the comprobante is chosen.
    ''' LimpiarFormulario later re-applies just the save-button rule.
    ''' </summary>
    Private Sub ValidarTransaccion()
        btnGuardar.IsEnabled = PuedeCrear
        btnAnular.IsEnabled = PuedeAnular
        btnImprimir.IsEnabled = PuedeImprimir
        btnBuscar.IsEnabled = PuedeBuscar

    End Sub

#End Region

    ''' <summary>
    ''' Set only after a comprobante has been chosen, so a repeated Loaded event does not rebuild
    ''' menus or attach the observer twice.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Kept so TxbVendedor_SaleControl can fall back to the first vendor when the field is left
    ''' blank.
    ''' </summary>
    Private ListaVendedores As List(Of Vendedor)
    Private ListaProductos As New List(Of Producto)

    ''' <summary>
    ''' True only after a saved remision is loaded through BuscarRemision; it makes BtnGuardar_Click
    ''' require PuedeModificar. Guardar and LimpiarFormulario reset it.
    ''' </summary>
    Private EstaModificando = False

    ''' <summary>
    ''' Loads data in a fixed order, one await at a time, and keeps the loading overlay up while
    ''' doing it. Permissions, grid menus and the observer are set up only if SeleccionarComprobante
    ''' returns True. If the user cancels, that call has already closed the form.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Return

        CargarImagenesFormulario()
        CrearGrillaRemisiones()
        ' The allowed date range runs from the working date to the 31st of December of the same
        ' year, so back-dating before the working day is blocked for new documents.
        txbFecha.ValorMinimo = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, Parametros.FechaTrabajo.Day)
        txbFecha.ValorMaximo = New Date(Parametros.FechaTrabajo.Year, 12, 31)
        pnlMovimiento.TipoItem = TipoMovimientoItem.RemisionItem
        pnlContratosCliente.Visibility = Windows.Visibility.Collapsed

        pnlMovimiento.txbDetalleItem.Visibility = Windows.Visibility.Collapsed
        pnlMovimiento.ControlDestinoFoco = btnGuardar
        btnAnular.Visibility = Windows.Visibility.Collapsed
        btnImprimir.Visibility = Windows.Visibility.Collapsed
        lbInfo.Visibility = Windows.Visibility.Collapsed

        PeldenixCargando.SetCargando(Me, "Cargando Bodegas...")
        Await CargarBodegas()

        PeldenixCargando.SetText("Cargando Listado de Productos...", Me)
        Await CargarListaProductos()

        PeldenixCargando.SetText("Cargando Clientes...", Me)
        Await CargarClientes()

        PeldenixCargando.SetText("Cargando Vendedores...", Me)
        Await CargarVendedores()
        PeldenixCargando.RemoveCargando(Me)

        pnlMovimiento.Titulo = "Movimientos de la Remision"
        pnlMovimiento.ControlDocumento.ValidarExistenciaProductos = True
        pnlMovimiento.ControlDocumento.ConsultarPromociones = True
        ' Gives the panel the same list object that RemisionActual holds, so items it validates or
        ' checks against are the document's own lines.
        pnlMovimiento.ControlDocumento.ListaMovimientos = RemisionActual.Movimientos
        pnlMovimiento.TipoDoc = "VE"

        ' Context-menu entries are added only after a comprobante exists, because both actions
        ' work on lines of the current remision.
        Dim hayComps = Await SeleccionarComprobante()

        If hayComps Then
            Dim menuEditar As New Bars.BarButtonItem
            With menuEditar
                .Content = "Editar Item"
                .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/EditarDatos_32x32.png", UriKind.Relative))
            End With
            AddHandler menuEditar.ItemClick, AddressOf MenuEditar_ItemClick

            Dim menuQuitar As New Bars.BarButtonItem
            With menuQuitar
                .Content = "Quitar Item"
                .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
            End With
            AddHandler menuQuitar.ItemClick, AddressOf MenuQuitar_ItemClick

            gridMovimientos.AccionesMenu.Add(menuEditar)
            gridMovimientos.AccionesMenu.Add(menuQuitar)

            Observable.Attach(Me)
            ValidarTransaccion()
            cargoForm = True
        End If

    End Sub

#Region "Grilla Remision"
    ''' <summary>
    ''' Button images are loaded from pack URIs in the AlbeNor assembly's icon folder.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnAnular.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub
    ''' <summary>
    ''' Defines the line grid. Each Dato names the property shown from a RemisionDetalle. Note that
    ''' "CantPres" is titled Cantidad while "Cantidad" is titled Pendientes, and the Remision column
    ''' exists but stays hidden.
    ''' </summary>
    Private Sub CrearGrillaRemisiones()
        Dim cols As New ListaColumnaGrilla
        cols.Add(New ColumnaGrilla() With
                          {
                            .Dato = "Item",
                            .Titulo = "Item",
                            .TipoDato = TipoDatoGrilla.Numero,
                            .AlineacionHeader = Windows.HorizontalAlignment.Center,
                            .Alineacion = Windows.HorizontalAlignment.Center
                          })
        cols.Add(New ColumnaGrilla() With
                           {
                              .Dato = "Producto",
                              .Titulo = "Producto",
                              .TipoDato = TipoDatoGrilla.Numero,
                              .AlineacionHeader = Windows.HorizontalAlignment.Center,
                              .Alineacion = Windows.HorizontalAlignment.Center
                           })
        cols.Add(New ColumnaGrilla() With
                           {
                              .Dato = "Descripcion",
                              .Titulo = "Nombre",
                              .TipoDato = TipoDatoGrilla.Numero,
                              .AlineacionHeader = Windows.HorizontalAlignment.Center,
                              .AutoAncho = True
                           })

        cols.Add(New ColumnaGrilla() With
                          {
                            .Dato = "CantPres",
                            .Titulo = "Cantidad",
                            .TipoDato = TipoDatoGrilla.Numero,
                            .AlineacionHeader = Windows.HorizontalAlignment.Center,
                            .Alineacion = Windows.HorizontalAlignment.Center
                          })
        cols.Add(New ColumnaGrilla() With
                         {
                           .Dato = "ValorUnidad",
                           .Titulo = "Valor Unidad",
                           .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                           .AlineacionHeader = Windows.HorizontalAlignment.Center,
                           .Alineacion = Windows.HorizontalAlignment.Right
                         })

        cols.Add(New ColumnaGrilla() With
                          {
                            .Dato = "Descuento",
                            .Titulo = "Descuento",
                            .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                            .AlineacionHeader = Windows.HorizontalAlignment.Center,
                            .Alineacion = Windows.HorizontalAlignment.Right
                          })
        cols.Add(New ColumnaGrilla() With
                         {
                           .Dato = "Valor",
                           .Titulo = "SubTotal",
                           .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                           .AlineacionHeader = Windows.HorizontalAlignment.Center,
                           .Alineacion = Windows.HorizontalAlignment.Right
                         })
        cols.Add(New ColumnaGrilla() With
                         {
                           .Dato = "ValIva",
                           .Titulo = "Valor Iva",
                           .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                           .AlineacionHeader = Windows.HorizontalAlignment.Center,
                           .Alineacion = Windows.HorizontalAlignment.Right
                         })
        cols.Add(New ColumnaGrilla() With
                         {
                           .Dato = "ValorTotalFinal",
                           .Titulo = "Valor Total",
                           .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                           .AlineacionHeader = Windows.HorizontalAlignment.Center,
                           .Alineacion = Windows.HorizontalAlignment.Right
                         })
        cols.Add(New ColumnaGrilla() With
                          {
                            .Dato = "Cantidad",
                            .Titulo = "Pendientes",
                            .TipoDato = TipoDatoGrilla.Numero,
                            .AlineacionHeader = Windows.HorizontalAlignment.Center,
                            .Alineacion = Windows.HorizontalAlignment.Right
                          })
        cols.Add(New ColumnaGrilla() With
                          {
                            .Dato = "Facturado",
                            .Titulo = "Fact",
                            .TipoDato = TipoDatoGrilla.Booleano,
                            .AlineacionHeader = Windows.HorizontalAlignment.Center,
                            .Alineacion = Windows.HorizontalAlignment.Right
                          })
        cols.Add(New ColumnaGrilla() With
                          {
                            .Dato = "Remision",
                            .Titulo = "Remision",
                            .TipoDato = TipoDatoGrilla.Numero,
                            .AlineacionHeader = Windows.HorizontalAlignment.Center,
                            .Alineacion = Windows.HorizontalAlignment.Right,
                            .Visible = False
                          })
        gridMovimientos.Columnas = cols
    End Sub

    ''' <summary>
    ''' Opening a line for editing is refused when it is already invoiced. The same rule is applied
    ''' on delete in QuitarMovimiento.
    ''' </summary>
    Private Sub GridMovimientos_SeleccionaItem(sender As Object, e As EventArgs)
        Dim mov As RemisionDetalle = gridMovimientos.ItemSeleccionado
        If Not mov.Facturado Then
            EditarMovimiento(mov)
        Else
            PeldenixMensaje.Mostrar("El movimiento ya fue facturado, no se puede editar",
                                 "Acción Invalida",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Information)
            Return
        End If
    End Sub
#End Region
#Region "Datos de la Remision"
    ''' <summary>
    ''' Writes the header from the form into RemisionActual and returns that same object rather than
    ''' a copy.
    ''' </summary>
    Private Function GetRemision() As Remision
        ' Comprobante type, id, next number, Facturado and Estado are set only for unsaved
        ' documents (Secuencial 0). A loaded remision keeps the values it was saved with.
        If RemisionActual.Secuencial = 0 Then
            RemisionActual.TipoComp = ComprobanteActual.TipoComprobante
            RemisionActual.IdTipoComp = ComprobanteActual.IdComprobante
            RemisionActual.Seccomp = ComprobanteActual.NumeroSiguiente
            RemisionActual.Facturado = False
            RemisionActual.Estado = "A"
        End If

        Dim tercero = CType(txbTercero.ItemSeleccionado, ClientesEstabConsulta)
        If Not IsNothing(tercero) Then
            RemisionActual.Tercero = tercero.Identificacion
            RemisionActual.TerceroEstablecimiento = tercero.Establecimiento
        Else
            RemisionActual.Tercero = 0
            RemisionActual.TerceroEstablecimiento = 0
        End If
        RemisionActual.Vendedor = txbVendedor.ValordelControl
        RemisionActual.FechaRemision = txbFecha.ValordelControl
        RemisionActual.Comentario = txbComentario.ValordelControl
        RemisionActual.Oficina = Parametros.OficinaIngreso.Codigo
        ' TotalMov is the number of lines. Money totals come from CalcularTotales, which must
        ' already have run on the current list.
        RemisionActual.TotalMov = RemisionActual.Movimientos.Count
        RemisionActual.NumContrato = txbContrato.ValordelControl
        Return RemisionActual
    End Function

    ''' <summary>
    ''' Checks every field, not just the first one that fails, so all errors are marked at once. It
    ''' returns False if any check failed.
    ''' </summary>
    Private Function ValidarDocumento() As Boolean
        Dim validado = True
        Dim tercero = CType(txbTercero.ItemSeleccionado, ClientesEstabConsulta)
        If IsNothing(tercero) Then
            txbTercero.ErrorControl("El tercero es obligatorio")
            validado = False
        End If

        Dim ven As Long = 0
        ' A non-numeric or empty vendor leaves ven at 0 and fails the check, just like a real 0 or
        ' a negative code.
        Long.TryParse(txbVendedor.ValordelControl, ven)
        If ven <= 0 Then
            txbVendedor.ErrorControl("El vendedor es obligatorio")
            validado = False
        End If

        ' If parsing fails, fecha stays at the default Date (year 1), so it is caught by the 1991
        ' floor together with genuinely old dates.
        Dim fecha As New Date : Date.TryParse(txbFecha.ValordelControl, fecha)
        If fecha.Year < 1991 Then
            txbFecha.ErrorControl("La fecha del documento es invalida")
            validado = False
        End If
        Return validado
    End Function

    ''' <summary>
    ''' Opens a vendor-confirmation popup sized 180 by 450 and returns its result as a Short.
    ''' Guardar treats 0 as "not validated" and any other value as the vendor code to store.
    ''' </summary>
    Private Function ValidaVendedor() As Short
        Dim opciones As List(Of Vendedor) = txbVendedor.ListaDatos
        Return PeldenixVentana.Mostrar(New frmPopUpValidarVendedor With {.listaVendedor = opciones}, "Validar Vendedor", Me, 180, 450, False, False, 0, SizeToContent.Manual)
    End Function

    ''' <summary>
    ''' Searches remisiones from the 1st of January of the working year to the end of the working
    ''' month. The upper bound is the first day of the next month minus one day, so a February
    ''' working date ends on the 28th or 29th.
    ''' </summary>
    Private Sub BuscarRemision()
        Dim fechaD As New Date(Parametros.FechaTrabajo.Year, 1, 1)
        Dim fechaH = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1).AddMonths(1).AddDays(-1)

        Dim remision = PeldenixVentana.Mostrar(New frmBuscarDocumentoAuxiliar With {
                                            .FechaDesde = fechaD,
                                            .FechaHasta = fechaH,
                                            .TipoBusqueda = "Remision"
                                       }, "Buscar Remision", Me, 0, 0, False, False, 0, SizeToContent.Manual)
        If Not IsNothing(remision) Then
            Dim remi As RemisionConsulta = remision
            CargarDocumento(remi)
            ' Marks the form as editing a saved document, so the next save goes through the
            ' PuedeModificar check.
            EstaModificando = True

            pnlMovimiento.txbProducto.Enfocar()
            ' Lowers the minimum date to the remision's own date so it can be saved again without
            ' a range error. LimpiarFormulario raises it back to the working date.
            txbFecha.ValorMinimo = New Date(remi.FechaRemision.Year, remi.FechaRemision.Month, remi.FechaRemision.Day)
        End If
    End Sub

    Private Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        BuscarRemision()
    End Sub

    ''' <summary>
    ''' Sums Valor and ValIva over every line. For example, lines of 100 + 19 IVA and 50 + 9.5 IVA
    ''' give subtotal 150, IVA 28.5 and total 178.5, shown as "$178.50". An empty list gives zeros.
    ''' </summary>
    Private Sub CalcularTotales()
        Dim subtotal As Decimal = RemisionActual.Movimientos.Sum(Function(m) m.Valor)
        Dim valIva As Decimal = RemisionActual.Movimientos.Sum(Function(m) m.ValIva)
        Dim total As Decimal = subtotal + valIva

        lbTotalProductos.Text = subtotal.ToString("$#,##0.00")
        lbTotalImpuestos.Text = valIva.ToString("$#,##0.00")
        lbTotalDocumento.Text = total.ToString("$#,##0.00")

        ' Stores the same sums on RemisionActual, so these header values are current only if this
        ' ran after the last change to the lines.
        RemisionActual.ValorMov = subtotal
        RemisionActual.ValorIva = valIva
        RemisionActual.ValorTotal = total
    End Sub
#End Region

    ''' <summary>
    ''' Prints by RemisionActual.Secuencial, so it has to run while the saved document is still
    ''' loaded, before anything replaces RemisionActual.
    ''' </summary>
    Private Sub Imprimir()
        PeldenixVentana.Mostrar(New frmDocumentoPrint With {
                             .TipoDoc = "REMISION",
                             .SecuencialDocumento = RemisionActual.Secuencial
                             }, "Imprimir Documento", Me, 0, 0, False, False, 0, SizeToContent.Manual)
    End Sub
    Private Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        Imprimir()
    End Sub


#Region "Manejo de Items"

    ''' <summary>
    ''' Inserts or replaces a line coming from the movement panel. When editing, the line with the
    ''' same Item number is replaced in place. If no line has that number, or the list is empty, it
    ''' is appended instead.
    ''' </summary>
    Private Sub PnlMovimiento_AgregarItem(sender As Object, e As AgregandoItemArgs)
        Dim item As RemisionDetalle = e.ItemObjeto

        If e.EditandoItem Then
            Dim movimiento = RemisionActual.Movimientos.FirstOrDefault(Function(m) m.Item = item.Item)
            If RemisionActual.Movimientos.Count > 0 Then
                Dim index As Integer = RemisionActual.Movimientos.IndexOf(movimiento)
                If index >= 0 Then
                    RemisionActual.Movimientos(index) = item
                Else
                    RemisionActual.Movimientos.Add(item)
                End If
            Else
                RemisionActual.Movimientos.Add(item)
            End If
        Else
            RemisionActual.Movimientos.Add(item)
        End If

        ' Setting Datos to Nothing first means the grid receives a changed value even though the
        ' same list object is assigned back.
        gridMovimientos.Datos = Nothing
        gridMovimientos.Datos = RemisionActual.Movimientos
    End Sub

    Private Sub PnlMovimiento_SolicitaReclacularNumItem(sender As Object, e As EventArgs)
        CalcularNumeroItemMov()
    End Sub

    ''' <summary>
    ''' Outside edit mode, the next item number is count + 1, so a document with 3 lines offers item
    ''' 4. Totals are refreshed in both modes.
    ''' </summary>
    Private Sub CalcularNumeroItemMov()
        If Not pnlMovimiento.EditandoMovimiento Then
            Dim num As Integer = RemisionActual.Movimientos.Count + 1
            pnlMovimiento.NumItem = num
        End If
        CalcularTotales()
    End Sub

    ''' <summary>
    ''' Deletes a line after confirmation, refusing lines that are already invoiced. Nothing happens
    ''' when no row is selected.
    ''' </summary>
    Private Sub QuitarMovimiento(movimiento As RemisionDetalle)
        If Not IsNothing(movimiento) Then
            If Not movimiento.Facturado Then
                Dim result = PeldenixMensaje.Mostrar("¿Esta seguro que desea eliminar el item seleccionado?",
                          "Confirmacion",
                          MessageBoxButton.YesNo,
                          MessageBoxImage.Question)

                If result = MessageBoxResult.Yes Then
                    Dim index As Integer = RemisionActual.Movimientos.IndexOf(movimiento)
                    ' If the deleted line is the one open in the panel, edit mode is switched off
                    ' so a later save from the panel adds a line rather than replacing one.
                    If pnlMovimiento.MovimientoActual.Secuencial = movimiento.Sec Then
                        pnlMovimiento.EditandoMovimiento = False
                    End If

                    RemisionActual.Movimientos.Remove(RemisionActual.Movimientos.First(Function(m) m.Item = movimiento.Item))
                    Dim num As Integer = 1
                    ' Renumbers the remaining lines from 1 with no gaps. For example, removing
                    ' item 2 of 4 leaves items 1, 2 and 3, and the next new item is 4.
                    For Each mov In RemisionActual.Movimientos
                        mov.Item = num
                        num = num + 1
                    Next

                    gridMovimientos.Datos = Nothing
                    gridMovimientos.Datos = RemisionActual.Movimientos
                    CalcularNumeroItemMov()

                    ' Moves focus to the row just above the deleted row's old position.
                    gridMovimientos.SetItemEnfocado(index - 1, 0)
                End If
            Else
                PeldenixMensaje.Mostrar("El movimiento ya fue facturado, no se puede eliminar",
                                     "Acción Invalida",
                                     MessageBoxButton.OK,
                                     MessageBoxImage.Information)
                Return
            End If
        End If
    End Sub

    Private Sub MenuQuitar_ItemClick(sender As Object, e As Bars.ItemClickEventArgs)
        Dim mov As RemisionDetalle = gridMovimientos.ItemSeleccionado
        QuitarMovimiento(mov)
    End Sub

    ''' <summary>
    ''' The Delete key takes the same path as the "Quitar Item" menu entry.
    ''' </summary>
    Private Sub GridMovimientos_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Windows.Input.Key.Delete Then
            Dim mov As RemisionDetalle = gridMovimientos.ItemSeleccionado
            QuitarMovimiento(mov)
        End If
    End Sub

    Private Sub MenuEditar_ItemClick(sender As Object, e As Bars.ItemClickEventArgs)
        Dim mov As RemisionDetalle = gridMovimientos.ItemSeleccionado
        EditarMovimiento(mov)
    End Sub

#End Region


    ''' <summary>
    ''' When the user leaves the vendor field empty, it is filled with the first vendor in the
    ''' loaded list, if that list has any entries.
    ''' </summary>
    Private Sub TxbVendedor_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbVendedor.ValordelControl) Then
            If ListaVendedores IsNot Nothing AndAlso ListaVendedores.Count > 0 Then
                txbVendedor.ValordelControl = ListaVendedores(0).CodVendedor
            End If
        End If
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#Region "Observable"

    ''' <summary>
    ''' Reloads only the lookup list that matches the event. Other event types, including the
    ''' RemisionActualizado that this form raises itself, are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarClientes()
            Case TiposEventosObservables.ActualizarProductos
                Await CargarListaProductos()
            Case TiposEventosObservables.ActualizarVendedores
                Await CargarVendedores()
            Case TiposEventosObservables.ActualizarBodegas
                Await CargarBodegas()
        End Select
    End Sub

#End Region

#Region "Cargar Datos"

    ''' <summary>
    ''' A failure is shown, and txbTercero keeps whatever list it had before.
    ''' </summary>
    Private Async Function CargarClientes() As Task(Of Boolean)
        Try
            ' The API call runs on a worker thread, and the list is assigned back on the calling
            ' context after the await.
            Dim ClientesLista = Await Task.Run(Function() ApiGeneral.GetTercerosConEstabLiteBD())
            txbTercero.ListaDatos = ClientesLista

        Catch ex As Exception
            PeldenixMensaje.Mostrar($"No fue posible cargar los clientes, revise la conexion con el servidor. {ex.Message}", "Error de Conexion", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

        ' Always returns True, whether the load worked or failed, so callers cannot use the result
        ' to detect a failure.
        Return True
    End Function

    ''' <summary>
    ''' On an API error, the message is shown and the previous vendor list stays in place. Like the
    ''' other loaders, it always returns True.
    ''' </summary>
    Private Async Function CargarVendedores() As Task(Of Boolean)
        Dim resp As ApiResponse
        Dim listaVend As List(Of Vendedor)

        ' Vendor queries return a tuple: Item1 is the ApiResponse status and Item2 is the list,
        ' which is used only when the status is OK.
        Dim result = Await Task.Run(Function() ApiFacturacion.GetVendedores(0, Nothing, 0, 0, 0, False))
        resp = result.Item1
        listaVend = result.Item2

        If resp.Resultado = ApiEstado.OK Then
            ListaVendedores = listaVend

            txbVendedor.ListaDatos = ListaVendedores

        Else
            PeldenixMensaje.Mostrar(resp.DetalleTexto, "Error consultando Vendedores", MessageBoxButton.OK, MessageBoxImage.Error)
        End If


        Return True
    End Function

    ''' <summary>
    ''' Fills the bodega selector inside the movement panel, not a field on this form.
    ''' </summary>
    Private Async Function CargarBodegas() As Task(Of Boolean)
        Dim resp As ApiResponse = Nothing
        Dim listaBod As List(Of Bodegas)

        Dim result = Await Task.Run(Function() ApiFacturacion.GetBodegas(0, 0, Nothing, Nothing))
        resp = result.Item1
        listaBod = result.Item2

        If resp.Resultado = ApiEstado.OK Then
            pnlMovimiento.txbBodega.ListaDatos = listaBod
        Else
            PeldenixMensaje.Mostrar(resp.DetalleTexto, "Error consultando Bodegas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' On OK, both the form's own list and the panel's list point to the same product list that
    ''' came back from the API.
    ''' </summary>
    Private Async Function CargarListaProductos() As Task(Of Boolean)
        Dim resp As ApiResponse
        Dim listaProds As List(Of Producto)
        Dim resultado = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, True, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))
        resp = resultado.Item1
        listaProds = resultado.Item2
        If resp.Resultado = ApiEstado.OK Then
            ListaProductos = listaProds
            pnlMovimiento.ListaProductos = Me.ListaProductos
        Else
            PeldenixMensaje.Mostrar(resp.DetalleTexto, "Error consultando la Lista de Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Fetches the office's comprobantes and shows them in a search window. Cancelling closes this
    ''' form and returns False, which stops UserControl_Loaded before the menus and observer are set
    ''' up.
    ''' </summary>
    Private Async Function SeleccionarComprobante() As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Cargando...")

        ' The loading overlay is removed before the selection window opens, so the window is not
        ' covered by it.
        Dim resComp = Await Task.Run(Function() ApiContabilidad.GetComprobante(Nothing, 0, Parametros.OficinaIngreso.Codigo, True, 10, False, False))
        Dim comps = resComp.Item2

        PeldenixCargando.RemoveCargando(Me)

        Dim cols As New ListaColumnaGrilla
        cols.Add(New ColumnaGrilla() With
                 {
                   .Dato = "Codigo",
                   .Titulo = "",
                   .Visible = False
                 })

        cols.Add(New ColumnaGrilla() With
                 {
                 .Dato = "TipoComprobante",
                 .Titulo = "Tipo"
                 })

        cols.Add(New ColumnaGrilla() With
                 {
                 .Dato = "IdComprobante",
                 .Titulo = "Cod."
                 })

        cols.Add(New ColumnaGrilla() With
                 {
                 .Dato = "DescripcionComprobante",
                 .Titulo = "Nombre",
                 .AutoAncho = True
                 })

        Dim busqueda = New PeldenixBusqueda With {
                                             .Datos = comps,
                                             .Columnas = cols}
        Dim resultado = PeldenixVentana.Mostrar(busqueda,
                                             "Seleccione comprobante, Oficina: " & CStr(Parametros.OficinaIngreso.Codigo) & "-" & Parametros.OficinaIngreso.Nombre,
                                             Me, 0, 0, False, False, 0, SizeToContent.Manual)
        ' The returned value only signals whether a choice was made. The chosen comprobante itself
        ' is read from busqueda.ItemSeleccionado.
        If IsNothing(resultado) Then
            PeldenixVentana.Cerrar(Nothing, Me)
            Return False
        Else
            ComprobanteActual = busqueda.ItemSeleccionado
            Await MostrarDatosComp()
            txbTercero.Enfocar()
            Return True
        End If

    End Function

    ''' <summary>
    ''' Shows the current comprobante in the header and resets the date to the working date. With
    ''' recargar it first fetches the comprobante again by type and id, so NumeroSiguiente reflects
    ''' the last save. If that fetch returns nothing, the old object is kept.
    ''' </summary>
    Private Async Function MostrarDatosComp(Optional recargar As Boolean = False) As Task(Of Boolean)
        If Not IsNothing(ComprobanteActual) Then
            If recargar Then
                Dim resComp = Await Task.Run(Function() ApiContabilidad.GetComprobante(ComprobanteActual.TipoComprobante, ComprobanteActual.IdComprobante, 0, Nothing, 0, False, False))
                If resComp.Item2.Count > 0 Then
                    ComprobanteActual = resComp.Item2(0)
                End If
            End If

            ' A default client is pre-filled only when the comprobante has a positive one.
            ' Otherwise the client field is left as it was.
            If ComprobanteActual.TerceroPredeterminado > 0 Then
                txbTercero.ValordelControl = ComprobanteActual.TerceroPredeterminado
            End If
            txbFecha.ValordelControl = Parametros.FechaTrabajo
            txbComprobante.ValordelControl = ComprobanteActual.CodigoConTipo
            txbNumeroComprobante.ValordelControl = ComprobanteActual.NumeroSiguiente
        End If
        Return True
    End Function

#End Region

#Region "Editar Movimiento"
    ''' <summary>
    ''' Hands the line to the movement panel, which loads it into its fields for editing. A later
    ''' AgregarItem event with EditandoItem set writes it back through PnlMovimiento_AgregarItem.
    ''' </summary>
    Private Async Sub EditarMovimiento(movimiento As RemisionDetalle)
        If Not IsNothing(movimiento) Then
            Await pnlMovimiento.CargarMovimientoEnForm(movimiento)
        End If
    End Sub
#End Region

#Region "Guardar"

    ''' <summary>
    ''' The sequence is: validate, build the header, require at least one line, optionally confirm
    ''' the vendor, then save. It returns False only when vendor confirmation fails and True on
    ''' every other path, including errors already shown to the user.
    ''' </summary>
    Private Async Function Guardar() As Task(Of Boolean)
        Dim validado = ValidarDocumento()
        EstaModificando = False
        If validado Then

            RemisionActual = GetRemision()
            If RemisionActual.Movimientos.Count > 0 Then
                ' The vendor popup is shown only when the user lacks
                ' PuedeFacturarSinValidarVendedor and the inventory parameter ValidaVendFactura is
                ' on.
                If Not PuedeFacturarSinValidarVendedor Then
                    If Parametros.ParametrosInventario.ValidaVendFactura Then
                        Dim vendedor = ValidaVendedor()
                        If vendedor = 0 Then
                            PeldenixMensaje.Mostrar("El documento no fue guardado",
                                                 "Error al Validar Vendedor",
                                                 MessageBoxButton.OK,
                                                 MessageBoxImage.Error)
                            pnlMovimiento.EnfocarControlProducto()
                            Return False
                        Else
                            ' The vendor returned by the popup overrides whatever was typed in the
                            ' vendor field.
                            RemisionActual.Vendedor = vendedor
                        End If
                    End If
                End If

                PeldenixCargando.SetCargando(Me, "Guardando Remision...")

                Dim resultado = Await Task.Run(Function() ApiFacturacion.GuardarRemision(RemisionActual))

                PeldenixCargando.RemoveCargando(Me)

                If resultado.Item1.Resultado = ApiEstado.OK Then
                    ' The server's copy is adopted only when it carries a positive Secuencial, so
                    ' the Imprimir call right after prints the stored document.
                    If resultado.Item2.Secuencial > 0 Then
                        RemisionActual = resultado.Item2
                    End If
                    Imprimir()
                    ' Clearing runs after printing because LimpiarFormulario replaces
                    ' RemisionActual with a new, unsaved Remision.
                    LimpiarFormulario()
                    ApiContabilidad.ListaComprobantes = New List(Of Comprobante)
                    ' Reloading with recargar = True refreshes the displayed next comprobante
                    ' number after this save.
                    Await MostrarDatosComp(True)

                    Observable.Notify(TiposEventosObservables.RemisionActualizado)
                    txbTercero.Enfocar()
                    PeldenixMensaje.Mostrar("Remision Guardada Correctamente", "OK", MessageBoxButton.OK, MessageBoxImage.Information)
                Else
                    PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error al guardar Remision", MessageBoxButton.OK, MessageBoxImage.Error)
                    pnlMovimiento.EnfocarControlProducto()
                End If
            Else
                PeldenixMensaje.Mostrar("La Remision no tiene items, agregue alguno para continuar", "Datos Invalidos", MessageBoxButton.OK, MessageBoxImage.Error)
                pnlMovimiento.EnfocarControlProducto()
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' The modify permission is checked only when a loaded remision is being saved again. New
    ''' documents rely on the save button already being enabled by PuedeCrear.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        If EstaModificando Then
            If PuedeModificar Then
                Await Guardar()
            Else
                PeldenixMensaje.Mostrar("Transaccion no autorizada (3069) no se puede modificar la Remision.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            Await Guardar()
        End If
    End Sub

#End Region

#Region "Cargar Documento"

    ''' <summary>
    ''' Makes the given remision the current document and shows its header and lines. Header fields
    ''' are filled only for a saved remision (Secuencial above 0).
    ''' </summary>
    Private Async Sub CargarDocumento(remision As Remision)
        RemisionActual = remision
        If remision.Secuencial > 0 Then
            txbFecha.ValordelControl = RemisionActual.FechaRemision
            txbComprobante.ValordelControl = RemisionActual.TipoComp
            txbNumeroComprobante.ValordelControl = RemisionActual.Seccomp
            txbTercero.ValordelControl = RemisionActual.Tercero
            txbVendedor.ValordelControl = RemisionActual.Vendedor
            txbComentario.ValordelControl = RemisionActual.Comentario
        End If
        gridMovimientos.Datos = RemisionActual.Movimientos
        pnlMovimiento.LimpiarFormularioMovimiento(True, True)
        ' The panel is pointed at the loaded document's line list. Without this it would keep
        ' working on the list of the document that was replaced.
        pnlMovimiento.ControlDocumento.ListaMovimientos = RemisionActual.Movimientos
        txbFecha.Enfocar()

        ' A voided remision is shown read-only: editing the lines and voiding are both disabled,
        ' and lbInfo is displayed.
        If RemisionActual.Anulado Then
            lbInfo.Visibility = Windows.Visibility.Visible
            btnAnular.Visibility = Windows.Visibility.Collapsed
            pnlMovimiento.IsEnabled = False
            gridMovimientos.IsEnabled = False
        Else
            lbInfo.Visibility = Windows.Visibility.Collapsed
            btnAnular.Visibility = Windows.Visibility.Visible
            pnlMovimiento.IsEnabled = True
            gridMovimientos.IsEnabled = True
        End If
        ' The client's contracts are loaded before the stored contract number is put into
        ' txbContrato.
        If Not String.IsNullOrWhiteSpace(RemisionActual.NumContrato) Then
            Await ConsultarContratosCliente(RemisionActual.Tercero)
            txbContrato.ValordelControl = RemisionActual.NumContrato
        End If
        btnImprimir.Visibility = Windows.Visibility.Visible
    End Sub

#End Region
#Region "Anular"

    ''' <summary>
    ''' Only saved remisiones (Secuencial above 0) can be voided, and invoiced ones are refused.
    ''' After a successful void the form is cleared.
    ''' </summary>
    Private Async Sub BtnAnular_Click(sender As Object, e As RoutedEventArgs)
        If RemisionActual.Secuencial > 0 Then
            If Not RemisionActual.Facturado Then
                Dim result = PeldenixMensaje.Mostrar("¿Esta seguro que desea Anular la Remision?",
                                                  "Confirmacion",
                                                  MessageBoxButton.YesNo,
                                                  MessageBoxImage.Question)
                If result = MessageBoxResult.Yes Then
                    Dim resApi = Await Task.Run(Function() ApiFacturacion.AnularRemision(RemisionActual))

                    If resApi.Resultado = ApiEstado.OK Then
                        PeldenixMensaje.Mostrar("Remision Anulada Correctamente",
                                             "OK",
                                             MessageBoxButton.OK,
                                             MessageBoxImage.Information)
                        LimpiarFormulario()
                    Else
                        PeldenixMensaje.Mostrar(resApi.DetalleTexto,
                                             "Error al Anular Remision",
                                             MessageBoxButton.OK,
                                             MessageBoxImage.Error)

                    End If
                End If
            Else
                PeldenixMensaje.Mostrar("No se puede Anular la Remision porque ya fue facturada", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

#End Region
#Region "Limpiar"

    ''' <summary>
    ''' Loads the active contracts of a client. The contracts panel is shown only when there is at
    ''' least one. On an API error, the previous list and visibility stay as they were.
    ''' </summary>
    Private Async Function ConsultarContratosCliente(cliente As Integer) As Task(Of Boolean)
        Dim resAPi As ApiResponse
        Dim contratos As List(Of Contratos)
        Dim Resultado = Await Task.Run(Function() ApiFacturacion.GetContratos(0, cliente, Nothing, True))

        resAPi = Resultado.Item1
        contratos = Resultado.Item2

        If resAPi.Resultado = ApiEstado.OK Then
            If contratos.Count > 0 Then
                txbContrato.ListaDatos = contratos
                pnlContratosCliente.Visibility = Windows.Visibility.Visible
            Else
                txbContrato.ListaDatos = Nothing
                pnlContratosCliente.Visibility = Windows.Visibility.Collapsed
            End If
        Else
            PeldenixMensaje.Mostrar(resAPi.DetalleTexto, "Error consultando Contratos del Cliente", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Leaving the client field reloads that client's contracts. Nothing happens if no client was
    ''' picked.
    ''' </summary>
    Private Async Sub txbTercero_SaleControl(sender As Object, e As EventArgs)
        Dim tercero = CType(txbTercero.ItemSeleccionado, ClientesEstabConsulta)
        If Not IsNothing(tercero) Then
            Await ConsultarContratosCliente(tercero.Identificacion)
        End If
    End Sub

    ''' <summary>
    ''' Returns the form to a new, empty document. It undoes the date minimum lowered by
    ''' BuscarRemision, clears the edit flag and contracts, and starts a new Remision.
    ''' </summary>
    Private Async Sub LimpiarFormulario()
        txbFecha.ValorMinimo = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, Parametros.FechaTrabajo.Day)
        txbFecha.ValordelControl = Parametros.FechaTrabajo
        txbComprobante.ValordelControl = Nothing
        txbNumeroComprobante.ValordelControl = Nothing
        txbTercero.ValordelControl = Nothing
        txbVendedor.ValordelControl = Nothing
        txbComentario.ValordelControl = Nothing

        txbContrato.ValordelControl = Nothing
        txbContrato.ListaDatos = Nothing

        EstaModificando = False

        pnlContratosCliente.Visibility = Windows.Visibility.Collapsed
        RemisionActual = New Remision
        ' Re-links the panel to the new document's line list, so items added afterwards go to the
        ' new remision.
        pnlMovimiento.ControlDocumento.ListaMovimientos = RemisionActual.Movimientos
        ' Refills the comprobante code, next number and default client, which were blanked above.
        ' The date is reset to the working date again.
        Await MostrarDatosComp()
        pnlMovimiento.LimpiarFormularioMovimiento(True, True)
        gridMovimientos.Datos = Nothing

        ' Runs on the now-empty list, so the totals show zero and RemisionActual's money fields
        ' start at zero.
        CalcularTotales()

        lbInfo.Visibility = Windows.Visibility.Collapsed
        btnGuardar.IsEnabled = PuedeCrear
        btnAnular.Visibility = Windows.Visibility.Collapsed
        btnImprimir.Visibility = Windows.Visibility.Collapsed

        pnlMovimiento.IsEnabled = True
        gridMovimientos.IsEnabled = True
    End Sub

#End Region



End Class
