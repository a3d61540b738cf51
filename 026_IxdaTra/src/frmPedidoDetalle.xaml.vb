' Shows one order in a detail form and moves it through the states PENDIENTE, ACEPTADO,
' DESPACHADO, FINALIZADO and RECHAZADO. On load it sets the button icons and grid columns. If an
' order was handed in, it fills the labels and grid and derives EstadoPedido, which decides both
' which buttons show and the colour of the state badge. Each action button asks for confirmation,
' calls the orders API on a background task behind a loading overlay, and then GuardarEstadoPedido
' stores a history entry and reloads the order's state. Accepting first saves either an order or,
' in FACTURA mode, a sales inventory document built from the order lines. Each successful change
' notifies ActualizarPedidos so that other views can reload.
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports RenraVik
Imports ZalveNex
Imports MelnoLia
Imports AlbeNor

''' <summary>
''' Detail view of a single order. The caller sets PedidoActual and EmpresaActual before the control
''' loads; the Loaded handler reads them only once.
''' </summary>
Public Class frmPedidoDetalle

    ''' <summary>
    ''' Order being shown and changed. The code assumes its Detalles list is not Nothing.
    ''' GuardarEstadoPedido updates its Estado and UltimoEstado in place after a state change.
    ''' </summary>
    Public PedidoActual As Pedido
    ''' <summary>
    ''' Company settings. They are read only when accepting, to choose between ORDEN and FACTURA. If
    ''' this is Nothing, accepting stops with an error message.
    ''' </summary>
    Public EmpresaActual As EmpresaParams
    ''' <summary>
    ''' State that drives the buttons and badge colour. It is UltimoEstado when that has text,
    ''' otherwise Estado. It is recomputed by SetDetallesPedido and after each successful
    ''' GuardarEstadoPedido.
    ''' </summary>
    Private EstadoPedido As String

    ''' <summary>
    ''' Columns are defined before SetDetallesPedido assigns the grid data, so the rows bind to a
    ''' grid that already knows its columns. With no order set, the labels stay empty and the
    ''' buttons keep their markup defaults, because ValidarBotones never runs.
    ''' </summary>
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        CargarImagenesFormulario()
        CrearGrillaPedidos()

        If Not IsNothing(PedidoActual) Then
            SetDetallesPedido()
        End If

    End Sub

    Private Sub CargarImagenesFormulario()

        ' Relative pack URIs into the AlbeNor assembly. Each icon must be compiled there
        ' as a resource, or the image stays blank.
        Me.ImgBtnRechazar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cancelar_32x32.png", UriKind.Relative))
        Me.ImgBtnAceptar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Aceptar_32x32.png", UriKind.Relative))
        Me.ImgBtnFinalizar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/EventoCompletado_32x32.png", UriKind.Relative))
        Me.ImgBtnDespachar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Despachar_32x32.png", UriKind.Relative))
        Me.ImgBtnReimprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        Me.ImgBtnHistorico.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Historico_32x32.png", UriKind.Relative))
        Me.ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub

    ''' <summary>
    ''' Each column's Dato is a property name on the detail rows. Columns appear in the order they
    ''' are added. Cantidad and Existencia use the text type but are right-aligned. The three money
    ''' columns use the currency type.
    ''' </summary>
    Private Sub CrearGrillaPedidos()

        Dim Lista As New ListaColumnaGrilla
        Lista.Add(New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ' Only the description column sizes itself automatically, so it takes up the leftover
        ' width.
        Lista.Add(New ColumnaGrilla With {.Dato = "NombreProducto", .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        Lista.Add(New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Lista.Add(New ColumnaGrilla With {.Dato = "Existencia", .Titulo = "Existencia", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Lista.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Subtotal", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Lista.Add(New ColumnaGrilla With {.Dato = "ValorIva", .Titulo = "Iva", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Lista.Add(New ColumnaGrilla With {.Dato = "ValorTotal", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})

        Me.gridPedidoDetalle.Columnas = Lista
        ' Stretches the grid's built-in search panel across the full width of the view.
        Me.gridPedidoDetalle.grid.View.SearchPanelHorizontalAlignment = HorizontalAlignment.Stretch

    End Sub

    ''' <summary>
    ''' Hides or disables every action first and then turns on only what the current state allows,
    ''' so no button stays visible from an earlier state. An unknown or empty state leaves
    ''' everything hidden and reprinting disabled. For example, PENDIENTE shows only Aceptar and
    ''' Rechazar, while RECHAZADO shows only Histórico.
    ''' </summary>
    Private Sub ValidarBotones()

        Me.btnAceptar.Visibility = Visibility.Collapsed
        Me.btnRechazar.Visibility = Visibility.Collapsed
        Me.btnFinalizar.Visibility = Visibility.Collapsed
        Me.btnDespachar.Visibility = Visibility.Collapsed
        Me.btnHistorico.Visibility = Visibility.Collapsed
        ' Reimprimir is always visible and is only enabled or disabled, unlike the other buttons,
        ' which are collapsed.
        Me.btnReimprimir.IsEnabled = False

        Select Case Me.EstadoPedido
            Case "PENDIENTE"
                Me.btnAceptar.Visibility = Visibility.Visible
                Me.btnRechazar.Visibility = Visibility.Visible

            Case "ACEPTADO"
                Me.btnFinalizar.Visibility = Visibility.Visible
                Me.btnDespachar.Visibility = Visibility.Visible
                Me.btnHistorico.Visibility = Visibility.Visible
                Me.btnReimprimir.IsEnabled = True

            Case "DESPACHADO"
                Me.btnFinalizar.Visibility = Visibility.Visible
                Me.btnHistorico.Visibility = Visibility.Visible
                Me.btnReimprimir.IsEnabled = True

            Case "FINALIZADO"
                Me.btnHistorico.Visibility = Visibility.Visible
                Me.btnReimprimir.IsEnabled = True

            Case "RECHAZADO"
                Me.btnHistorico.Visibility = Visibility.Visible

        End Select

    End Sub

    ''' <summary>
    ''' Example: UltimoEstado "" and Estado "PENDIENTE" give EstadoPedido "PENDIENTE"; UltimoEstado
    ''' "DESPACHADO" takes precedence over Estado.
    ''' </summary>
    Private Sub SetDetallesPedido()

        Me.EstadoPedido = If(String.IsNullOrWhiteSpace(Me.PedidoActual.UltimoEstado), Me.PedidoActual.Estado, Me.PedidoActual.UltimoEstado)

        Me.lbNombre.Text = Me.PedidoActual.NombreCliente
        Me.lbEstado.Text = Me.EstadoPedido
        Me.lbDireccion.Text = Me.PedidoActual.PedidoDireccion
        Me.lbTelefono.Text = Me.PedidoActual.PedidoTelefono
        Me.lbFecha.Text = Me.PedidoActual.Fecha
        Me.lbFormaPago.Text = Me.PedidoActual.PagoForma
        Me.lbPagado.Text = If(Me.PedidoActual.PagoRealizado, "SI, YA PAGADO", "NO")
        ' The custom format's comma and period are group and decimal placeholders, so the
        ' separators shown follow the current culture. With es-CO, 100000 prints as "$100.000,00".
        Me.lbValor.Text = Me.PedidoActual.Valor.ToString("$#,##0.00")
        Me.lbValorIvaPedido.Text = Me.PedidoActual.VrIva.ToString("$#,##0.00")
        Me.lbValorTransporte.Text = Me.PedidoActual.VrTransporte.ToString("$#,##0.00")
        ' The header total is worked out from the order's own fields, not from the lines. Example:
        ' Valor 100000, VrIva 19000 and VrTransporte 5000 give "$124,000.00" under an
        ' invariant-style culture.
        Me.lbTotal.Text = (Me.PedidoActual.Valor + Me.PedidoActual.VrIva + Me.PedidoActual.VrTransporte).ToString("$#,##0.00")
        Me.lbObservaciones.Text = Me.PedidoActual.Observaciones

        Me.gridPedidoDetalle.Datos = Me.PedidoActual.Detalles

        ' Order of calls: the line totals come first, then the buttons and colour, which both read
        ' the EstadoPedido set above.
        Me.CalcularTotal()
        Me.ValidarBotones()
        Me.CambiarColorEstado()

    End Sub

    ''' <summary>
    ''' Sums the detail lines into the footer labels. With no lines, the labels keep whatever text
    ''' they already had. Example: lines of quantity 2 and 3, with ValorTotal 50000 and 70000, give
    ''' a quantity of 5 and a final value of "$120,000.00".
    ''' </summary>
    Private Sub CalcularTotal()

        If Me.PedidoActual.Detalles.Count > 0 Then

            Dim TotalCantidad As Decimal = Me.PedidoActual.Detalles.Sum(Function(e) e.Cantidad)
            Dim SubTotal As Decimal = Me.PedidoActual.Detalles.Sum(Function(s) s.Valor)
            Dim TotalIva As Decimal = Me.PedidoActual.Detalles.Sum(Function(a) a.ValorIva)
            Dim Total As Decimal = Me.PedidoActual.Detalles.Sum(Function(f) f.ValorTotal)

            ' Setear Datos
            Me.lbCantidad.Text = TotalCantidad
            Me.lbValorSubTotal.Text = SubTotal.ToString("$#,##0.00")
            Me.lbValorIvaTotal.Text = TotalIva.ToString("$#,##0.00")
            Me.lbValorFinal.Text = Total.ToString("$#,##0.00")

        End If

    End Sub

    ''' <summary>
    ''' Paints the badge behind the state label. Every known state uses white text on a state
    ''' colour. Any other value falls to a transparent background with black text, so the label
    ''' stays readable.
    ''' </summary>
    Private Sub CambiarColorEstado()

        Select Case Me.EstadoPedido
            Case "PENDIENTE"
                Dim brush As New SolidColorBrush()
                ' A custom colour parsed from a hex string through the WPF ColorConverter. Only
                ' PENDIENTE uses a non-named brush.
                brush.Color = DirectCast(ColorConverter.ConvertFromString(("#FF3CA1E0")), Color)

                Me.brEstado.Background = brush
                Me.lbEstado.Foreground = System.Windows.Media.Brushes.White

            Case "ACEPTADO"
                Me.brEstado.Background = System.Windows.Media.Brushes.Green
                Me.lbEstado.Foreground = System.Windows.Media.Brushes.White

            Case "RECHAZADO"
                Me.brEstado.Background = System.Windows.Media.Brushes.LightCoral
                Me.lbEstado.Foreground = System.Windows.Media.Brushes.White

            Case "FINALIZADO"
                Me.brEstado.Background = System.Windows.Media.Brushes.Gray
                Me.lbEstado.Foreground = System.Windows.Media.Brushes.White

            Case "DESPACHADO"
                Me.brEstado.Background = System.Windows.Media.Brushes.MediumPurple
                Me.lbEstado.Foreground = System.Windows.Media.Brushes.White

            Case Else
                Me.brEstado.Background = System.Windows.Media.Brushes.Transparent
                Me.lbEstado.Foreground = System.Windows.Media.Brushes.Black

        End Select

    End Sub

    ''' <summary>
    ''' Builds the single payment row that goes into the document's Otros list. It always has class
    ''' "FP", one instalment and establishment 0. The value is the order's Valor plus VrIva, and
    ''' VrTransporte is added when the company bills delivery. Example: 100000 + 19000 gives 119000,
    ''' or 124000 with FacturarDomicilio and transport 5000.
    ''' </summary>
    Private Function AgregarRetenciones() As DocumentoOtros

        Dim Other As New DocumentoOtros With {.Clase = "FP",
                                              .Valor = Me.PedidoActual.Valor + Me.PedidoActual.VrIva,
                                              .tercero = CLng(Me.PedidoActual.DatosCliente.Identificacion),
                                              .TerEstab = 0,
                                              .Cuota = 1}

        ' The payment code comes from the company settings. ONLINE takes the same code as DATAFONO
        ' but keeps its own name. Any unrecognised form is treated as cash.
        Select Case Me.PedidoActual.PagoForma
            Case "EFECTIVO"
                Other.Codigo = CShort(Me.PedidoActual.DatosEmpresa.EmpFPefectivo)
                Other.Nombre = "Efectivo"

            Case "DATAFONO"
                Other.Codigo = CShort(Me.PedidoActual.DatosEmpresa.EmpFPdatafono)
                Other.Nombre = "Datafono"

            Case "ONLINE"
                Other.Codigo = CShort(Me.PedidoActual.DatosEmpresa.EmpFPdatafono)
                Other.Nombre = "Pago Online"

            Case Else
                Other.Codigo = CShort(Me.PedidoActual.DatosEmpresa.EmpFPefectivo)
                Other.Nombre = "Efectivo"

        End Select

        If Me.PedidoActual.DatosEmpresa.FacturarDomicilio Then
            Other.Valor += Me.PedidoActual.VrTransporte
        End If

        Return Other

    End Function

    Private Sub BtnReimprimir_Click(sender As Object, e As RoutedEventArgs)
        Me.Imprimir()
    End Sub

    ''' <summary>
    ''' Opens the state history popup for the current order. It passes no result handling, so
    ''' nothing here refreshes when the popup closes.
    ''' </summary>
    Private Sub BtnHistorico_Click(sender As Object, e As RoutedEventArgs)

        PeldenixVentana.Mostrar(New frmPopUpPedidoEstado With {.PedidoActual = Me.PedidoActual}, "Estados del Pedido", Me, 0, 0, False, False, 0, SizeToContent.Manual)

    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Closes the hosting window and returns Nothing as its result.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Records a state change and refreshes the form from the server. The first step asks the user
    ''' for observations. Then it saves a PedidoEstado entry stamped with the local time, and then
    ''' it reloads the order to get its new Estado and UltimoEstado. It returns True only when both
    ''' API calls report Ok. Each failure shows the API's own detail text and returns False. On
    ''' failure the form's state and buttons are left untouched.
    ''' </summary>
    Private Async Function GuardarEstadoPedido(IdPedido As Integer, Estado As String) As Task(Of Boolean)

        Dim Respuesta As Boolean = False

        ' The popup's return value becomes the observation text through CStr. Whatever the popup
        ' returns when it is dismissed is stored as is.
        Dim Observaciones = PeldenixVentana.Mostrar(New frmPopUpEstadoObservacion, "Observaciones del Estado", Me, 0, 0, False, False, 0, SizeToContent.Manual)
        ' ************************************************************************
        Dim GuardarEstadoRespuesta As (ApiResponse, PedidoEstado) = Nothing

        Dim NewEstado As New PedidoEstado With {.Pedido = IdPedido,
                                                .Estado = Estado,
                                                .Hora = Date.Now,
                                                .Observaciones = CStr(Observaciones)}

        PeldenixCargando.SetCargando(Me, "Actualizando Estado del Pedido")
        ' The API call runs off the UI thread so the overlay can render. The overlay is removed
        ' before the result is inspected, so a failure message never appears underneath it.
        GuardarEstadoRespuesta = Await Task.Run(Function() ApiPedidos.GuardarPedidoEstado(NewEstado))
        PeldenixCargando.RemoveCargando(Me)

        If GuardarEstadoRespuesta.Item1.Resultado = ApiEstado.Ok Then
            ' Consultar Datos del Pedido
            ' ************************************************************************
            Dim Respuesta2 As (ApiResponse, Pedido) = Nothing
            PeldenixCargando.SetCargando(Me, "Cargando...")
            ' The reload asks only for the order itself (the first flag is True), since only its
            ' two state fields are copied back.
            Respuesta2 = Await Task.Run(Function() ApiPedidos.GetPedidoPorCodigo(IdPedido, True, False, False, False, False))
            PeldenixCargando.RemoveCargando(Me)

            If Respuesta2.Item1.Resultado = ApiEstado.Ok Then
                Respuesta = True

                ' Actualizar estado del pedido //
                Me.PedidoActual.Estado = Respuesta2.Item2.Estado
                Me.PedidoActual.UltimoEstado = Respuesta2.Item2.UltimoEstado
                ' Uses the same precedence rule as SetDetallesPedido, so the badge and buttons
                ' match what a fresh load would show.
                Me.EstadoPedido = If(String.IsNullOrWhiteSpace(Me.PedidoActual.UltimoEstado), Me.PedidoActual.Estado, Me.PedidoActual.UltimoEstado)
                Me.lbEstado.Text = Me.EstadoPedido

                Me.ValidarBotones()
                Me.CambiarColorEstado()

                Dim EventoMensaje As String = $"Su pedido cambio de estado a: '{Estado}'. "
                If Not String.IsNullOrWhiteSpace(NewEstado.Observaciones) Then
                    EventoMensaje &= $"{vbLf}Observaciones: {NewEstado.Observaciones}"
                End If

                ' Only acceptance opens the print flow. It prints the order by its Id as document
                ' type "PEDIDO", right after the state has been recorded.
                If Estado = "ACEPTADO" Then
                    ' Imprimir Documento
                    Dim NewFlujoImpresion As New ZalveNex.frmDocumentoPrint

                    NewFlujoImpresion.SecuencialDocumento = Me.PedidoActual.Id
                    NewFlujoImpresion.TipoDoc = "PEDIDO"
                    PeldenixVentana.Mostrar(NewFlujoImpresion, "Imprimir Pedido", Me, 0, 0, False, False, 0, SizeToContent.Manual)
                End If


            Else
                PeldenixMensaje.Mostrar(Respuesta2.Item1.DetalleTexto, "Error al Consultando Pedido", MessageBoxButton.OK, MessageBoxImage.Error)
                Respuesta = False
            End If


        Else
            PeldenixMensaje.Mostrar(GuardarEstadoRespuesta.Item1.DetalleTexto, "Error al Actualizar estado del Pedido", MessageBoxButton.OK, MessageBoxImage.Error)
            Respuesta = False
        End If

        Return Respuesta

    End Function

    ''' <summary>
    ''' Builds the sales ("VE") document for FACTURA mode and returns Nothing after showing an error
    ''' when a required lookup fails. The steps are: header from the order and company settings,
    ''' accounting voucher, billing resolution, client lookup or creation, one movement per detail
    ''' line, an optional delivery line, and one payment row. The steps run in sequence, each
    ''' awaiting the previous one.
    ''' </summary>
    Private Async Function CrearDocumento() As Task(Of DocumentoInventario)

        ' Crear documento
        Dim Documento As DocumentoInventario = New DocumentoInventario With {.TipoDocumento = "VE",
                                                                             .FechaDocumento = Date.Now,
                                                                             .FechaFactura = Date.Now,
                                                                             .FechaVencimiento = Date.Now,
                                                                             .Movimientos = New List(Of MovimientoInventario),
                                                                             .Otros = New List(Of DocumentoOtros),
                                                                             .Valor = Math.Round(Me.PedidoActual.Valor, 2),
                                                                             .ValorIva = Math.Round(Me.PedidoActual.VrIva, 2),
                                                                             .Comentario = Me.PedidoActual.Observaciones,
                                                                             .Tercero = CLng(Me.PedidoActual.DatosCliente.Identificacion),
                                                                             .Oficina = CByte(Me.PedidoActual.DatosEmpresa.EmpOficina),
                                                                             .Bodega = Me.PedidoActual.DatosEmpresa.EmpBodega,
                                                                             .Vendedor = CShort(Me.PedidoActual.DatosEmpresa.EmpVendedor),
                                                                             .TipoComprobante = Me.PedidoActual.DatosEmpresa.EmpTipoComp,
                                                                             .IdTipoComprobante = CShort(Me.PedidoActual.DatosEmpresa.EmpIdComp),
                                                                             .CC = Me.PedidoActual.DatosEmpresa.EmpCentroCosto}

        ' Consultar el tipo de comprobante en la Contabilidad
        Dim Respuesta2 As (ApiResponse, Comprobante) = Await Task.Run(Function() ApiContabilidad.GetComprobantePorCodigo(Me.PedidoActual.DatosEmpresa.EmpTipoComp, Me.PedidoActual.DatosEmpresa.EmpIdComp))
        '**************************************************************************************************
        If Not IsNothing(Respuesta2.Item2) Then

            ' Obtener resolucion de facturacion
            Dim Respuesta3 As (ApiResponse, List(Of ComprobantesResDian)) = Await Task.Run(Function() ApiContabilidad.GetComprobanteResDian(Respuesta2.Item2.Codigo, True, 0))

            If Respuesta3.Item2.Count > 0 Then
                ' When the API returns several active resolutions, the first one in the list is
                ' used for the prefix, number and sequence.
                Dim DatosResolucion As ComprobantesResDian = Respuesta3.Item2.First

                ' Asignar resolucion
                Documento.Prefijo = DatosResolucion.Prefijo
                Documento.NumeroResolucion = DatosResolucion.Resolucion
                Documento.ResolucionSecuencial = DatosResolucion.Secuencia
            Else
                PeldenixMensaje.Mostrar(Respuesta3.Item1.DetalleTexto, "Error al consultar resolucion", MessageBoxButton.OK, MessageBoxImage.Error)
                Return Nothing
            End If

        Else
            PeldenixMensaje.Mostrar(Respuesta2.Item1.DetalleTexto, "Error al consultar comprobante", MessageBoxButton.OK, MessageBoxImage.Error)
            Return Nothing
        End If

        ' Pasar los datos del cliente
        Dim DatosTercero As New Cliente
        ' Looks up the client by identification. If a match is found, the first one is used. If
        ' not, a new client is created from the order's customer data plus fixed defaults for the
        ' fields the order does not carry.
        Dim Resultado2 As (ApiResponse, List(Of Cliente)) = Await Task.Run(Function() ApiGeneral.GetTercero(Me.PedidoActual.DatosCliente.Identificacion, Nothing, Nothing))

        If Resultado2.Item2.Count > 0 Then
            DatosTercero = Resultado2.Item2.First
        Else
            Dim NewTercero As New Cliente With {.TipoIdentificacion = 13,
                                                .Identificacion = Me.PedidoActual.DatosCliente.Identificacion,
                                                .PrimerApellido = Me.PedidoActual.DatosCliente.Apellido,
                                                .PrimerNombre = Me.PedidoActual.DatosCliente.Nombre,
                                                .Email = Me.PedidoActual.DatosCliente.Correo,
                                                .Municipio = "18001",
                                                .Genero = "M",
                                                .TipoPersona = "N",
                                                .MunicipioNacimiento = "18001",
                                                .Direccion = Me.PedidoActual.DatosCliente.Direccion,
                                                .Telefono1 = Me.PedidoActual.DatosCliente.Telefono,
                                                .UltimaActualizacion = Date.Now,
                                                .CodigoPostal = "18001",
                                                .LugarExpedicionDocumento = "18001"}

            ' Crear Tercero
            Dim RespuestaTercero As ApiResponse = Await Task.Run(Function() ApiGeneral.GuardarCliente(NewTercero))

            ' Only an ERROR result stops the flow. Any other value goes on to add the lines.
            If RespuestaTercero.Resultado = ApiEstado.ERROR Then
                PeldenixMensaje.Mostrar(RespuestaTercero.DetalleTexto, "Error al Guardar Tercero", MessageBoxButton.OK, MessageBoxImage.Error)
                Return Nothing
            End If

            DatosTercero = NewTercero

        End If

        ' Agregar detalles
        For Each Detalle As PedidoDetalle In Me.PedidoActual.Detalles

            Dim Mov As MovimientoInventario = Await Me.AgregarMovimientoInventario(Detalle, DatosTercero)
            Documento.Movimientos.Add(Mov)

        Next

        ' Agregar costo envio
        If Me.PedidoActual.DatosEmpresa.FacturarDomicilio Then
            Dim MovenvioDomicilio As MovimientoInventario = Await Me.AgregarMovimientoDomicilio(DatosTercero)
            Documento.Movimientos.Add(MovenvioDomicilio)
        End If

        ' Agregar  retencion
        Documento.Otros.Add(Me.AgregarRetenciones())

        Return Documento

    End Function

    ''' <summary>
    ''' Builds one inventory movement for an order line. Location, cost centre and price list come
    ''' from the company settings. The product data and matching presentation are looked up, then
    ''' the prices. Everything is passed to the pricing helper, whose returned movement replaces the
    ''' local one. Failed lookups do not stop it; the helper then gets an empty presentation or no
    ''' price configuration.
    ''' </summary>
    Private Async Function AgregarMovimientoInventario(detalle As PedidoDetalle, tercero As Cliente) As Task(Of MovimientoInventario)
        Dim MovInventario As MovimientoInventario = New MovimientoInventario With {.Oficina = Me.PedidoActual.DatosEmpresa.EmpOficina,
                                                                                   .Bodega = Me.PedidoActual.DatosEmpresa.EmpBodega,
                                                                                   .CC = Me.PedidoActual.DatosEmpresa.EmpCentroCosto,
                                                                                   .ListaPrecio = Me.PedidoActual.DatosEmpresa.EmpListaPrecios,
                                                                                   .ProductoDescripcion = detalle.NombreProducto
                                                                                   }

        ' The VAT type comes from the line's own presentation data, not from the product fetched
        ' below. PresentacionDatos must therefore be loaded on each detail.
        MovInventario.TipoIva = detalle.PresentacionDatos.PorcentajeIva


        Dim Producto As (ApiResponse, ZalvaBex.Producto) = Await Task.Run(Function() ApiFacturacion.GetDatosProducto(detalle.Producto))

        Dim Presentacion As New ZalvaBex.Presentacion
        If Producto.Item1.Resultado = ApiEstado.Ok Then
            MovInventario.DatosProducto = Producto.Item2

            Dim Presentaciones As List(Of ZalvaBex.Presentacion) = Producto.Item2.Presentaciones
            ' A line whose presentation code is not among the product's presentations keeps a new,
            ' empty Presentacion.
            If Presentaciones.Exists(Function(p) p.CodigoPresentacion = detalle.Presentacion) Then
                Presentacion = Presentaciones.First(Function(p) p.CodigoPresentacion = detalle.Presentacion)
            End If
        End If

        Dim Precios As (ApiResponse, PreciosPresentacion) = Await Task.Run(Function() ApiFacturacion.GetPrecioProducto(detalle.Producto, detalle.Presentacion, Parametros.FechaTrabajo, Me.PedidoActual.DatosEmpresa.EmpOficina, CLng(Me.PedidoActual.DatosCliente.Identificacion), Me.PedidoActual.DatosEmpresa.EmpBodega, Nothing))
        If Precios.Item1.Resultado = ApiEstado.Ok Then
            MovInventario.PreciosConfig = Precios.Item2
        End If

        'Calcular precios con IVA y formatear
        MovInventario = HelpersFacturacion.CalcularPreciosBacked(MovInventario, Parametros.EmpresaIngreso, Presentacion, Parametros.ParametrosInventario, detalle.Cantidad,
                                                      0, 0, 0, 0, detalle.ValorTotal,
                                                      "TOTAL", "VE", False, tercero)

        Return MovInventario

    End Function

    ''' <summary>
    ''' Builds the delivery line as a single unit of the company's delivery product. Its sale value
    ''' is the company's VrTransporte rounded to two decimals, and it runs through the same pricing
    ''' helper as the order lines.
    ''' </summary>
    Private Async Function AgregarMovimientoDomicilio(tercero As Cliente) As Task(Of MovimientoInventario)

        Dim MovDomicilio As MovimientoInventario = New MovimientoInventario With {.CantidadPresentacion = 1,
                                                                                  .UnidadPresentacion = 1,
                                                                                  .Cantidad = 1,
                                                                                  .Oficina = CShort(Me.PedidoActual.DatosEmpresa.EmpOficina),
                                                                                  .ListaPrecio = CDec(Me.PedidoActual.DatosEmpresa.EmpListaPrecios),
                                                                                  .Bodega = CShort(Me.PedidoActual.DatosEmpresa.EmpBodega),
                                                                                  .CC = Me.PedidoActual.DatosEmpresa.EmpCentroCosto,
                                                                                  .ValorVenta = Math.Round(Me.PedidoActual.DatosEmpresa.VrTransporte, 2)}


        Dim Presentacion As New ZalvaBex.Presentacion
        Dim RespuestaProducto As (ApiResponse, ZalvaBex.Producto) = Await Task.Run(Function() ApiFacturacion.GetDatosProducto(Me.PedidoActual.DatosEmpresa.ProdDomicilio))
        Dim DatosProd As ZalvaBex.Producto

        ' The product counts as found when its object is present. Otherwise the movement has no
        ' description or product data, and the price query runs with an empty presentation's code.
        If Not IsNothing(RespuestaProducto.Item2) Then
            DatosProd = RespuestaProducto.Item2

            MovDomicilio.ProductoDescripcion = DatosProd.Nombre
            MovDomicilio.DatosProducto = DatosProd

            If DatosProd.Presentaciones.Count > 0 Then
                ' The delivery product's first presentation is the one priced.
                Presentacion = DatosProd.Presentaciones.First
            End If
        End If


        Dim Precios As (ApiResponse, PreciosPresentacion) = Await Task.Run(Function() ApiFacturacion.GetPrecioProducto(Me.PedidoActual.DatosEmpresa.ProdDomicilio, Presentacion.CodigoPresentacion, Parametros.FechaTrabajo, Me.PedidoActual.DatosEmpresa.EmpOficina, CLng(Me.PedidoActual.DatosCliente.Identificacion), Me.PedidoActual.DatosEmpresa.EmpBodega, Nothing))
        If Precios.Item1.Resultado = ApiEstado.Ok Then
            MovDomicilio.PreciosConfig = Precios.Item2
        End If

        'Calcular precios con IVA y formatear
        MovDomicilio = HelpersFacturacion.CalcularPreciosBacked(MovDomicilio, Parametros.EmpresaIngreso, Presentacion, Parametros.ParametrosInventario, 1,
                                                    0, 0, 0, 0, MovDomicilio.ValorVenta,
                                                    "TOTAL", "VE", False, tercero)


        Return MovDomicilio

    End Function


    ''' <summary>
    ''' Accepting is a three-step chain and stops at the first failure. First the order is saved in
    ''' ORDEN mode or the invoice document in FACTURA mode. Second, the order's state is set to
    ''' ACEPTADO. Third, the state history is recorded, which also prints. CrearDocumentoOK turns
    ''' False only when CrearDocumento returns Nothing; that case gets its own message.
    ''' </summary>
    Private Async Sub BtnAceptar_Click(sender As Object, e As RoutedEventArgs)

        Dim CrearDocumentoOK As Boolean = True

        If PeldenixMensaje.Mostrar("¿Esta seguro que desea ACEPTAR el pedido?", "Estado Pedido", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
            ' *************************************************************************************
            ' Aceptar Pedido
            ' *************************************************************************************

            ' iniciar formACTUALLA ACEPTAR Y SI ESTA OK ACTUALIZAR ESTADO DEL PEDIDO
            If Not IsNothing(Me.EmpresaActual) Then

                Dim RespuestaPedido As New ApiResponse

                ' Only ORDEN and FACTURA are handled. For any other value, RespuestaPedido stays
                ' the new, empty ApiResponse created above, and its Resultado decides whether the
                ' chain continues.
                Select Case Me.EmpresaActual.FormaFactura
                    ' ***************************************************************************************************
                    Case "ORDEN"
                        ' Generar Orden

                        PeldenixCargando.SetCargando(Me, "Generando Orden...")
                        RespuestaPedido = Await Task.Run(Function() RenraVik.ApiPedidos.GuardarOrdenPedido(Me.PedidoActual))
                        PeldenixCargando.RemoveCargando(Me)

                    Case "FACTURA"
                        ' Solo si tiene empresa y cliente
                        If Not IsNothing(Me.PedidoActual.DatosCliente) And Not IsNothing(Me.PedidoActual.DatosEmpresa) Then
                            ' Facturar Pedido

                            ' Consultar si existe el tercero

                            PeldenixCargando.SetCargando(Me, "Facturando Pedido...")
                            Dim Documento As DocumentoInventario = Await Me.CrearDocumento()

                            If Not IsNothing(Documento) Then
                                Dim RespuestaDocumento As (ApiResponse, DocumentoInventario) = Nothing

                                ' ##############################################################################################
                                Dim RequestDoc As New RequestDocumentoInventario With {.Documento = Documento,
                                                                                       .NumeroDocumentoAutomatico = True,
                                                                                       .Contabilizar = True}

                                RespuestaDocumento = Await Task.Run(Function() ApiFacturacion.GuardarDocumento(RequestDoc))

                                RespuestaPedido = RespuestaDocumento.Item1
                            Else
                                CrearDocumentoOK = False
                            End If

                            PeldenixCargando.RemoveCargando(Me)

                        Else
                            PeldenixMensaje.Mostrar("No se encontraron datos del cliente o de la empresa", "Error al Guardar Tercero", MessageBoxButton.OK, MessageBoxImage.Error)
                        End If

                End Select

                If CrearDocumentoOK Then
                    If RespuestaPedido.Resultado = ApiEstado.Ok Then
                        ' ******************************************************************************
                        ' Actualizar estado del pedido
                        ' ******************************************************************************
                        PeldenixCargando.SetCargando(Me, "Aceptando Pedido")
                        ' The order's state is set before GuardarEstadoPedido stores the history
                        ' entry and reloads. The reload then returns ACEPTADO, and the form
                        ' switches to its accepted-state buttons.
                        Dim Respuesta As ApiResponse = Await Task.Run(Function() RenraVik.ApiPedidos.ActualizarEstado(Me.PedidoActual.Id, "ACEPTADO"))
                        PeldenixCargando.RemoveCargando(Me)

                        If Respuesta.Resultado = ApiEstado.Ok Then
                            Dim PedidoAceptado As Boolean = Await Me.GuardarEstadoPedido(Me.PedidoActual.Id, "ACEPTADO")

                            If PedidoAceptado Then
                                ' Tells subscribed observers to reload their order lists. This
                                ' happens only after the whole chain has succeeded.
                                Observable.Notify(TiposEventosObservables.ActualizarPedidos)
                            Else
                                PeldenixMensaje.Mostrar("Pedido No Fue Aceptado", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                            End If

                        Else
                            PeldenixMensaje.Mostrar(Respuesta.DetalleTexto, "Pedido No Fue Aceptado", MessageBoxButton.OK, MessageBoxImage.Error)
                        End If

                    Else
                        PeldenixMensaje.Mostrar(RespuestaPedido.DetalleTexto, "Error Facturando Pedido", MessageBoxButton.OK, MessageBoxImage.Error)
                    End If
                Else
                    PeldenixMensaje.Mostrar("No se pudo crear el documento", "Error Creando Documento", MessageBoxButton.OK, MessageBoxImage.Error)
                End If

            Else
                PeldenixMensaje.Mostrar("No se encontraron datos de la empresa", "Error al Aceptar Pedido", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Same pattern as finishing: confirm, set the state through ActualizarEstado, then record the
    ''' history entry with observations. Success notifies the order lists and shows a confirmation
    ''' message.
    ''' </summary>
    Private Async Sub BtnRechazar_Click(sender As Object, e As RoutedEventArgs)
        If PeldenixMensaje.Mostrar("¿Esta seguro que desea RECHAZAR el pedido?", "Estado Pedido", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
            ' *************************************************************************************
            ' Rechazar Pedido
            ' *************************************************************************************
            PeldenixCargando.SetCargando(Me, "Rechazando Pedido")
            Dim Respuesta As ApiResponse = Await Task.Run(Function() RenraVik.ApiPedidos.ActualizarEstado(Me.PedidoActual.Id, "RECHAZADO"))
            PeldenixCargando.RemoveCargando(Me)

            If Respuesta.Resultado = ApiEstado.Ok Then
                Dim PedidoRechazado As Boolean = Await Me.GuardarEstadoPedido(Me.PedidoActual.Id, "RECHAZADO")

                If PedidoRechazado Then
                    Observable.Notify(TiposEventosObservables.ActualizarPedidos)
                    PeldenixMensaje.Mostrar("Pedido Rechazado", "OK")
                Else
                    PeldenixMensaje.Mostrar("Pedido No Fue Rechazado", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            Else
                PeldenixMensaje.Mostrar(Respuesta.DetalleTexto, "Pedido No Fue Rechazado", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

    Private Async Sub BtnFinalizar_Click(sender As Object, e As RoutedEventArgs)

        If PeldenixMensaje.Mostrar("¿Esta seguro que desea FINALIZAR el pedido?", "Estado Pedido", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
            ' *************************************************************************************
            ' Finalizar Pedido
            ' *************************************************************************************
            PeldenixCargando.SetCargando(Me, "Finalizando Pedido")
            ' A failure here skips GuardarEstadoPedido, so no observation popup appears and the
            ' form keeps its current state.
            Dim Respuesta As ApiResponse = Await Task.Run(Function() ApiPedidos.ActualizarEstado(Me.PedidoActual.Id, "FINALIZADO"))
            PeldenixCargando.RemoveCargando(Me)

            If Respuesta.Resultado = ApiEstado.Ok Then
                Dim PedidoFinalizado As Boolean = Await Me.GuardarEstadoPedido(Me.PedidoActual.Id, "FINALIZADO")

                If PedidoFinalizado Then
                    Observable.Notify(TiposEventosObservables.ActualizarPedidos)
                    PeldenixMensaje.Mostrar("Pedido Finalizado", "OK")
                Else
                    PeldenixMensaje.Mostrar("Pedido No Fue Finalizado", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            Else
                PeldenixMensaje.Mostrar(Respuesta.DetalleTexto, "Pedido No Fue Finalizado", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other actions, dispatching does not call ActualizarEstado. It only records the
    ''' DESPACHADO history entry through GuardarEstadoPedido and then takes the state from the
    ''' reloaded order.
    ''' </summary>
    Private Async Sub BtnDespachar_Click(sender As Object, e As RoutedEventArgs)

        If PeldenixMensaje.Mostrar("¿Esta seguro que desea DESPACHAR el pedido?", "Estado Pedido", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
            ' *************************************************************************************
            ' Despachar Pedido
            ' *************************************************************************************
            Dim PedidoDespachado As Boolean = Await Me.GuardarEstadoPedido(Me.PedidoActual.Id, "DESPACHADO")

            If PedidoDespachado Then
                Observable.Notify(TiposEventosObservables.ActualizarPedidos)
                PeldenixMensaje.Mostrar("Pedido Despachado", "OK")
            Else
                PeldenixMensaje.Mostrar("Pedido No Fue Despachado", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Async Sub, so callers cannot await it. The click handler returns at once while the load and
    ''' the report build continue. It reloads the order with a different set of flags than
    ''' GuardarEstadoPedido does, then builds a DevExpress report on a background task and opens it
    ''' in a preview. If the load fails, nothing is shown and no message appears.
    ''' </summary>
    Private Async Sub Imprimir()

        If Not IsNothing(Me.PedidoActual) Then
            ' --------------------------------------------
            ' CONSULTA DOCUMENTO
            ' --------------------------------------------
            PeldenixCargando.SetCargando(Me, "Cargando...")
            Dim Respuesta As (ApiResponse, Pedido) = Await Task.Run(Function() ApiPedidos.GetPedidoPorCodigo(Me.PedidoActual.Id, False, True, False, True, True))
            PeldenixCargando.RemoveCargando(Me)

            If Respuesta.Item1.Resultado = ApiEstado.Ok Then
                ' --------------------------------------------
                ' IMPRIMIRR TRASLADO
                ' --------------------------------------------
                PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
                ' The report is built off the UI thread from the reloaded order and the session's
                ' report settings. The preview is opened on the UI thread after the overlay is
                ' removed.
                Dim Report As DevExpress.XtraReports.UI.XtraReport = Await Task.Run(Function() ReportControllerPedidos.GetRptPedido(Parametros.GetReportSesion, Respuesta.Item2))

                PeldenixCargando.RemoveCargando(Me)
                PeldenixRptVisualizar.PrevisualizarReporte(Report, Nothing, True)
            End If
        End If

    End Sub

End Class
