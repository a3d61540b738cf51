Imports System.Windows
Imports System.Windows.Controls
Imports ZalvaBex
Imports AlbeNor

Public Class frmBuscarDocumentoAuxiliar
    ''' <summary>
    ''' FechaDesde and FechaHasta seed the date pickers on load and are overwritten from them by
    ''' Buscar; until the caller sets them they hold the default DateTime value.
    ''' </summary>
    Property FechaDesde As DateTime = New DateTime
    Property FechaHasta As DateTime = New DateTime
    ''' <summary>
    ''' Must be exactly "Orden", "Remision" or "Cotizacion"; no Select Case here has a Case Else, so
    ''' any other value makes loading, searching and selecting do nothing.
    ''' </summary>
    Property TipoBusqueda As String
    ''' <summary>
    ''' With 1, order grids get the Facturado and Vendedor columns; with 0, the order status filter
    ''' is locked to not invoiced. The value is also passed to the order query and to the order item
    ''' popup.
    ''' </summary>
    Property EsCliente As Integer
    ''' <summary>
    ''' Switches the dialog into invoicing mode: fixed search filters, a hidden status panel, and
    ''' post-processing of the selected document before it is returned.
    ''' </summary>
    Property Facturacion As Boolean
    ''' <summary>
    ''' Only used for orders: a value above zero is preselected in the third-party box after the
    ''' client list loads.
    ''' </summary>
    Property Tercero As Integer

    ''' <summary>
    ''' Stays Nothing unless Facturacion is set, in which case each selection sets it to False
    ''' before fetching; it is passed as the details flag to the order and remission fetches.
    ''' </summary>
    Dim traeDetallesFacturados As Boolean? = Nothing

    ''' <summary>
    ''' Order grid; Secuencial and Items are added with Visible = False, so they are defined on the
    ''' grid but not displayed.
    ''' </summary>
    Private Sub CrearGrillaOrden()

        'Agrega las columnas que se desean mostrar en la grilla
        Dim Columnas As ListaColumnaGrilla = New ListaColumnaGrilla
        Columnas.Add(New ColumnaGrilla With {.Dato = "Secuencial", .Titulo = "Secuencial", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Visible = False})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Items", .Titulo = "Items", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Visible = False})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Documento", .Titulo = "Num Orden", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Fecha", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Cliente", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N0", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre Cliente", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Total", .Titulo = "Valor Total", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Anulado", .Titulo = "Anulado", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        'Columnas adicionales para clientes
        If EsCliente = 1 Then
            Columnas.Add(New ColumnaGrilla With {.Dato = "Facturado", .Titulo = "Fact", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            Columnas.Add(New ColumnaGrilla With {.Dato = "Vendedor", .Titulo = "Vendedor", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        End If

        gridDocumentos.Columnas = Columnas
        ' Sorting refers to the column by its Dato name, so renaming a Dato requires updating this
        ' call.
        gridDocumentos.grid.SortBy("Fecha")
    End Sub

    ''' <summary>
    ''' Remission grid; it has no status columns, and its rows are ordered by document number rather
    ''' than by date.
    ''' </summary>
    Private Sub CrearGrillaRemision()

        'Agrega las columnas que se desean mostrar en la grilla
        Dim Columnas As ListaColumnaGrilla = New ListaColumnaGrilla
        Columnas.Add(New ColumnaGrilla With {.Dato = "Documento", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Fecha", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "TerceroEstablecimiento", .Titulo = "Establecimiento", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N0", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N0", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Columnas.Add(New ColumnaGrilla With {.Dato = "NumContrato", .Titulo = "Contrato", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Total", .Titulo = "Total", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})

        gridDocumentos.Columnas = Columnas
        gridDocumentos.grid.SortBy("Documento")
    End Sub

    ''' <summary>
    ''' Quotation rows use their own field names (Cliente, NombreCliente, ValorTotal), so these Dato
    ''' values differ from the order and remission grids.
    ''' </summary>
    Private Sub CrearGrillaCotizacion()

        'Agrega las columnas que se desean mostrar en la grilla
        Dim Columnas As ListaColumnaGrilla = New ListaColumnaGrilla
        Columnas.Add(New ColumnaGrilla With {.Dato = "TipoComp", .Titulo = "Comp", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "SecComp", .Titulo = "Num", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Cliente", .Titulo = "Nit Cliente", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N0", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Columnas.Add(New ColumnaGrilla With {.Dato = "NombreCliente", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Fecha", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "ValorTotal", .Titulo = "Valor Total", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})

        gridDocumentos.Columnas = Columnas
        gridDocumentos.grid.SortBy("Fecha")
    End Sub

    ''' <summary>
    ''' The pickers are copied into the properties first because every Buscar* method reads
    ''' Me.FechaDesde and Me.FechaHasta, not the controls.
    ''' </summary>
    Private Sub Buscar()
        Try
            'Carga las fechas actualmente selecionadas
            Me.FechaDesde = txbFechaDesde.ValordelControl
            Me.FechaHasta = txbFechaHasta.ValordelControl

            Select Case Me.TipoBusqueda
                Case "Orden"
                    Me.BuscarOrden()
                Case "Remision"
                    Me.BuscarRemision()
                Case "Cotizacion"
                    Me.BuscarCotizacion()
            End Select

        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub BtnBuscar_Click(sender As Object, e As Windows.RoutedEventArgs)
        Me.Buscar()
    End Sub

    ''' <summary>
    ''' The detail fetch here is called directly rather than through Task.Run, unlike the searches.
    ''' If nothing is selected, the method does nothing beyond setting the flag.
    ''' </summary>
    Private Sub SeleccionarOrden()
        Dim OrdenSelecionada As BusquedaOrdenCompra = gridDocumentos.ItemSeleccionado

        If Me.Facturacion Then Me.traeDetallesFacturados = False

        If Not IsNothing(OrdenSelecionada) Then
            AlbeNor.PeldenixCargando.SetCargando(Me, "Cargando Documento...")

            Dim Consulta = ApiFacturacion.GetOrdenPorSecuencial(OrdenSelecionada.Secuencial, Me.traeDetallesFacturados)

            'Oculta Pantalla de cargando
            AlbeNor.PeldenixCargando.RemoveCargando(Me)

            If Consulta.Item1.Resultado = VelraRo.ApiEstado.OK Then
                Dim Orden = Consulta.Item2

                'Abre el popUp de seleccion de items si es facturacion
                If Me.Facturacion Then
                    Dim Ventana = New frmPopUpItemsSeleccionar With {.DocumentoConsulta = Orden, .TipoDocumento = "Orden", .EsCliente = Me.EsCliente}
                    Dim Respuesta = PeldenixVentana.Mostrar(Ventana, "Seleccionar Items", Me, 0, 0, False, False, 0, SizeToContent.Manual)

                    'Si la respuesta es valida, cierra la ventana dejando pasar la orden transformada
                    If Not IsNothing(Respuesta) Then
                        PeldenixVentana.Cerrar(Respuesta, Me)
                    Else
                        'Cierra la ventana simplemente
                        PeldenixVentana.Cerrar(Nothing, Me)
                    End If

                    'Si no solo cierra la ventana dejando pasar la orden
                Else
                    ' Outside invoicing mode the fetched order is returned unchanged.
                    PeldenixVentana.Cerrar(Orden, Me)
                End If

            Else
                ' On a failed fetch the window stays open, so the user can pick another row.
                PeldenixMensaje.Mostrar(Consulta.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Works the same way as SeleccionarOrden, but reads the key from Sec, and the popup receives
    ''' only DocumentoConsulta and TipoDocumento.
    ''' </summary>
    Private Sub SeleccionarRemision()
        Dim RemisionSelecionada As BusquedaRemision = gridDocumentos.ItemSeleccionado

        If Me.Facturacion Then Me.traeDetallesFacturados = False
        If Not IsNothing(RemisionSelecionada) Then
            AlbeNor.PeldenixCargando.SetCargando(Me, "Cargando Documento...")

            Dim Consulta = ApiFacturacion.GetRemisionPorSecuencial(RemisionSelecionada.Sec, Me.traeDetallesFacturados)

            AlbeNor.PeldenixCargando.RemoveCargando(Me)

            If Consulta.Item1.Resultado = VelraRo.ApiEstado.OK Then
                Dim Remision = Consulta.Item2

                'Abre el popUp de seleccion de items si es facturacion
                If Me.Facturacion Then
                    Dim Ventana = New frmPopUpItemsSeleccionar With {.DocumentoConsulta = Remision, .TipoDocumento = "Remision"}
                    Dim Respuesta = PeldenixVentana.Mostrar(Ventana, "Seleccionar Items", Me, 0, 0, False, False, 0, SizeToContent.Manual)

                    'Si la respuesta es valida, cierra la ventana dejando pasar la remision transformada
                    If Not IsNothing(Respuesta) Then
                        PeldenixVentana.Cerrar(Respuesta, Me)
                    Else
                        'Cierra la ventana simplemente
                        PeldenixVentana.Cerrar(Nothing, Me)
                    End If

                Else
                    PeldenixVentana.Cerrar(Remision, Me)
                End If

            Else
                PeldenixMensaje.Mostrar(Consulta.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shared by the Seleccionar button and the grid's SeleccionaItem event, so both paths behave
    ''' the same.
    ''' </summary>
    Private Sub SeleccionaBusqueda()
        Select Case Me.TipoBusqueda
            Case "Orden"
                Me.SeleccionarOrden()
            Case "Remision"
                Me.SeleccionarRemision()
            Case "Cotizacion"
                Me.SeleccionarCotizacion()
        End Select
    End Sub

    Private Sub BtnSeleccionar_Click(sender As Object, e As Windows.RoutedEventArgs)
        SeleccionaBusqueda()
    End Sub


    Private Sub GridDocumentos_SeleccionaItem(sender As Object, e As EventArgs)
        Me.SeleccionaBusqueda()
    End Sub

    ''' <summary>
    ''' Closing with Nothing gives the caller the same result as cancelling the item popup.
    ''' </summary>
    Private Sub BtnCancelar_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' The dates are pushed into the pickers before anything else, so the pickers show the caller's
    ''' range and the first search uses that same range.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As Windows.RoutedEventArgs)
        Me.txbFechaDesde.ValordelControl = Me.FechaDesde
        Me.txbFechaHasta.ValordelControl = Me.FechaHasta

        'Muestra u oculta las opciones de facturacion
        If Facturacion = True Then
            Me.pnlEstadoDocumento.Visibility = Windows.Visibility.Collapsed
        End If

        Select Case Me.TipoBusqueda
            Case "Orden"
                Me.CrearGrillaOrden()

                ' The client list is awaited before Tercero is assigned, so the list is in place
                ' when the value is set. Orders are not searched on load; the user has to press
                ' Buscar.
                Await CargarClientes()

                If Tercero > 0 Then
                    Me.txbTercero.ValordelControl = Me.Tercero
                End If

                ' Supplier mode locks the filter to not invoiced: the radio is checked and the
                ' panel disabled, so BuscarOrden sends OrdenFacturado = False.
                If Me.EsCliente = 0 Then
                    Me.rbnNoFacturado.IsChecked = True
                    Me.pnlEstadoDocumento.IsEnabled = False
                End If


                Me.txbTercero.Enfocar()

            Case "Remision"
                Me.CrearGrillaRemision()
                ' Remissions and quotations are searched at once with the caller's dates. The
                ' third-party box is then hidden because those queries take no third-party filter.
                Me.BuscarRemision()

                Me.txbTercero.Visibility = Windows.Visibility.Collapsed
                Me.txbFechaDesde.Enfocar()
            Case "Cotizacion"
                Me.pnlEstadoDocumento.Visibility = Windows.Visibility.Collapsed
                Me.CrearGrillaCotizacion()
                Me.BuscarCotizacion()

                Me.txbTercero.Visibility = Windows.Visibility.Collapsed
                Me.txbFechaDesde.Enfocar()
        End Select
    End Sub


#Region "Consulta"

    ''' <summary>
    ''' Loads every third party into the box's list on a worker thread. The result is always True,
    ''' so a failed load is reported only through the message box.
    ''' </summary>
    Private Async Function CargarClientes() As Task(Of Boolean)
        Dim Consulta = Await Task.Run(Function() BelneLio.ApiGeneral.GetTercero(0, Nothing, Nothing))

        If Consulta.Item1.Resultado = VelraRo.ApiEstado.OK Then
            Me.txbTercero.ListaDatos = Consulta.Item2
        Else
            PeldenixMensaje.Mostrar(Consulta.Item1.DetalleTexto, "Error consultando Terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Each filter is a nullable Boolean where Nothing means "no filter". For example, with
    ''' Facturacion set, the query gets OrdenEstado = False and OrdenFacturado = False, while
    ''' OrdenActualizado stays Nothing.
    ''' </summary>
    Private Async Sub BuscarOrden()

        Dim OrdenEstado As Boolean? = Nothing
        Dim OrdenFacturado As Boolean? = Nothing
        Dim OrdenActualizado As Boolean? = Nothing
        Dim OrdenSecuencia As Long = 0

        If Not Me.Facturacion Then
            If Me.rbnActualizado.IsChecked = True Then
                OrdenActualizado = True
            End If

            If Me.rbnNoActualizado.IsChecked = True Then
                OrdenActualizado = False
            End If

            If Me.rbnFacturado.IsChecked = True Then
                OrdenFacturado = True
            End If

            If Me.rbnNoFacturado.IsChecked = True Then
                OrdenFacturado = False
            End If

            ' The annulled radio can only set OrdenEstado to True; no radio here sets it to False
            ' outside invoicing mode.
            If Me.rbnAnulado.IsChecked = True Then
                OrdenEstado = True
            End If
        Else
            OrdenEstado = False
            OrdenFacturado = False
        End If


        ' A blank third-party box leaves 0; otherwise the box's value is converted to Long and
        ' sent as the seventh query argument.
        If Not String.IsNullOrWhiteSpace(Me.txbTercero.ValordelControl) Then
            OrdenSecuencia = Me.txbTercero.ValordelControl
        End If

        AlbeNor.PeldenixCargando.SetCargando(Me, "Consultando...")

        ' The query runs on a worker thread between SetCargando and RemoveCargando, and it
        ' captures the current property dates.
        Dim Consulta = Await Task.Run(Function() ApiFacturacion.GetBusquedaOrdenCompra(Me.EsCliente, Me.FechaDesde, Me.FechaHasta, OrdenFacturado, OrdenEstado, OrdenActualizado, OrdenSecuencia, 0))
        AlbeNor.PeldenixCargando.RemoveCargando(Me)

        ' A successful result replaces the whole grid contents; a failed one leaves the previous
        ' rows and shows the API detail text.
        If Consulta.Item1.Resultado = VelraRo.ApiEstado.OK Then
            Me.gridDocumentos.Datos = Consulta.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(Consulta.Item1.DetalleTexto, "Error consultando Ordenes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Builds the same nullable status filters as BuscarOrden, but sends no third party and no
    ''' EsCliente to the remission query.
    ''' </summary>
    Private Async Sub BuscarRemision()
        Dim Facturado As Boolean? = Nothing
        Dim Anulado As Boolean? = Nothing
        Dim Actualizado As Boolean? = Nothing

        If Not Me.Facturacion Then
            If Me.rbnActualizado.IsChecked = True Then
                Actualizado = True
            End If

            If Me.rbnNoActualizado.IsChecked = True Then
                Actualizado = False
            End If

            If Me.rbnFacturado.IsChecked = True Then
                Facturado = True
            End If

            If Me.rbnNoFacturado.IsChecked = True Then
                Facturado = False
            End If

            If Me.rbnAnulado.IsChecked = True Then
                Anulado = True
            End If
        Else
            Facturado = False
            Anulado = False
        End If

        AlbeNor.PeldenixCargando.SetCargando(Me, "Consultando...")

        Dim Consulta = Await Task.Run(Function() ApiFacturacion.GetBusquedaRemision(Me.FechaDesde, Me.FechaHasta, Facturado, Anulado, Actualizado))

        AlbeNor.PeldenixCargando.RemoveCargando(Me)

        If Consulta.Item1.Resultado = VelraRo.ApiEstado.OK Then
            Me.gridDocumentos.Datos = Consulta.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(Consulta.Item1.DetalleTexto, "Error consultando Remisiones", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Quotations are filtered only by the date range; the status radios are not read.
    ''' </summary>
    Private Async Sub BuscarCotizacion()
        AlbeNor.PeldenixCargando.SetCargando(Me, "Consultando...")

        Dim Consulta = Await Task.Run(Function() ApiFacturacion.GetBusquedaCotizacion(Me.FechaDesde, Me.FechaHasta))

        AlbeNor.PeldenixCargando.RemoveCargando(Me)

        If Consulta.Item1.Resultado = VelraRo.ApiEstado.OK Then
            Me.gridDocumentos.Datos = Consulta.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(Consulta.Item1.DetalleTexto, "Error consultando Cotizaciones", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    Private Async Sub SeleccionarCotizacion()
        Dim CotizacionSelecionada As BusquedaCotizacion = gridDocumentos.ItemSeleccionado

        If Not IsNothing(CotizacionSelecionada) Then
            AlbeNor.PeldenixCargando.SetCargando(Me, "Cargando...")

            Dim Consulta = Await Task.Run(Function() ApiFacturacion.GetCotizacionPorSecuencial(CotizacionSelecionada.Secuencial))

            AlbeNor.PeldenixCargando.RemoveCargando(Me)

            If Consulta.Item1.Resultado = VelraRo.ApiEstado.OK Then
                Dim Cotizacion = Consulta.Item2

                'Transforma la cotizacion en documento de inventario si es facturacion
                If Me.Facturacion Then
                    Dim CotizacionInventarioTransformado = CType(Cotizacion, ZalvaBex.Cotizacion).ToDocumentoInv(Parametros.EmpresaIngreso, Parametros.ParametrosInventario)

                    'Si tiene movientos
                    If CotizacionInventarioTransformado.Movimientos.Count > 0 Then
                        PeldenixVentana.Cerrar(CotizacionInventarioTransformado, Me)
                    Else
                        PeldenixMensaje.Mostrar("La cotizacion seleccionada no tiene ningun movimiento que relacione productos del sistema, no se pueden agregar los movimientos", "Movimientos Invalidos", MessageBoxButton.OK, MessageBoxImage.Error)
                    End If

                Else
                    PeldenixVentana.Cerrar(Cotizacion, Me)
                End If

            Else
                PeldenixMensaje.Mostrar(Consulta.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

        End If
    End Sub

#End Region

End Class
