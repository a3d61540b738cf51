' Configures an invoicing and inventory-document form according to the document type code in
' TipoDoc, which selects the branches in every method here that has any. That code decides the
' movement grid's columns, the row coloring, the labels and visibility that each mode sets, and
' which toolbar buttons the user's permissions enable. The Modo methods only reconfigure controls
' and the movement panel's ControlDocumento flags, so TipoDoc must already hold its final value
' before they, CrearGrillaMovimientos, IniciarTimers or ValidarTransaccion run.
' CantidadMovimientosLocal counts unfinished documents of the same type in the offline database to
' badge the movements button. Two DispatcherTimers are prepared; their Tick handlers run on the UI
' thread.
Imports System.Runtime.CompilerServices
Imports Newtonsoft.Json
Imports ZalvaBex
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports DevExpress.Data.Filtering
Imports MelnoLia.Facturacion
Imports System.Drawing.Printing
Imports BrariNor
Imports AlbeNor
Imports MaterialDesignThemes.Wpf
Imports RenraVik
Imports System.Printing
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging

Partial Public Class frmFacturacionVentas
    Inherits UserControl
    Implements IObserver


    ''' <summary>
    ''' Created at construction, so this and the next two properties are not Nothing until something
    ''' replaces them.
    ''' </summary>
    Public Property OrdenFacturar As New OrdenCompra
    Public Property CotizacionFacturar As New Cotizacion
    Public Property DocumentoActual As New DocumentoInventario
    ''' <summary>
    ''' This property and the three after it have no initializer and stay Nothing until other code
    ''' assigns them.
    ''' </summary>
    Private Property ComprobanteActual As Comprobante
    Private Property ResolucionActual As ComprobantesResDian
    Private Property DocumentoDevolver As DocumentoInventarioConsulta
    Private Property DocumentoFacturado As DocumentoInventarioConsulta
    ''' <summary>
    ''' These display flags all start True; in this code only ModoDocumentoSoporte changes one,
    ''' clearing mostrarDescuentos.
    ''' </summary>
    Private mostrarDescuentos As Boolean = True
    Private mostrarImpuestos As Boolean = True
    Private mostrarNoBaseImpuestos As Boolean = True
    Private mostrarSubTotalSinImpuestos As Boolean = True
    Private mostrarFletesYOtrosBaseImpuestos As Boolean = True
    ''' <summary>
    ''' Holds a blank timer from its declaration; IniciarTimers swaps in a new one with a Tick
    ''' handler only when TipoDoc is not "NA".
    ''' </summary>
    Private TimerFacturaVencidas As New System.Windows.Threading.DispatcherTimer
    Private editoSecDocumento As Boolean = False

    ''' <summary>
    ''' Overwrites the listaDocumentosLocales field with the filtered list, so after this call the
    ''' field holds only unfinished documents whose TipoDocumento equals TipoDoc, not the whole
    ''' table.
    ''' </summary>
    Private Sub CantidadMovimientosLocal()
        '' Se trae lista de documentos locales
        Me.listaDocumentosLocales = PeldenixOffline.DatabaseSesion.DatabaseActual.TraerListadeTabla(Of DocumentoInventario)("DatosDocumentos")

        '' Se filtra los documentos que no estan terminados y son del mismo tipo que el formulario
        Me.listaDocumentosLocales = (From d In Me.listaDocumentosLocales
                                     Where d.Terminado = False And d.TipoDocumento = TipoDoc).ToList

        '' Se muestra la cantidad de documentos locales en el boton de movimientos
        Me.countMovimientos.Badge = Me.listaDocumentosLocales.Count
    End Sub

    ''' <summary>
    ''' Builds a new timer object on every call rather than reusing the existing one, and attaches a
    ''' fresh Tick handler to it.
    ''' </summary>
    Private Sub IniciarTimers()
        ''Iniciar Timer de actualizacion numero siguiente
        TimerActualizaNumSiguiente = New System.Windows.Threading.DispatcherTimer()
        AddHandler TimerActualizaNumSiguiente.Tick, AddressOf DispatcherTimer_Tick
        ' TimeSpan(0, 0, 5) is hours, minutes, seconds, so DispatcherTimer_Tick fires every 5
        ' seconds on the UI dispatcher from Start onward.
        TimerActualizaNumSiguiente.Interval = New TimeSpan(0, 0, 5)
        TimerActualizaNumSiguiente.Start()

        ''Iniciar Timer para facturas vencidas
        If TipoDoc <> "NA" Then
            TimerFacturaVencidas = New System.Windows.Threading.DispatcherTimer()
            AddHandler TimerFacturaVencidas.Tick, AddressOf TimerFacturasVencidas_Tick
            ' The five-argument TimeSpan is days, hours, minutes, seconds, milliseconds, giving a
            ' 500 ms interval; Start is not called in this method.
            TimerFacturaVencidas.Interval = New TimeSpan(0, 0, 0, 0, 500)
        End If
    End Sub
    ''' <summary>
    ''' Relative pack URIs load the icons from the AlbeNor assembly's embedded resources, so that
    ''' assembly must be referenced at runtime.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ''Imagenes botones
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnResumenImpuestos.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Documentos_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        ImgBtnHistorico.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/VerDocumento_32x32.png", UriKind.Relative))
        ImgbtnDevolucionMovs.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnCargar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/VerLista_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnRecupera.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Upload_32x32.png", UriKind.Relative))
        ImgBtnAnular.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ImgBtnImportarMovs.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Insertar_32x32.png", UriKind.Relative))
        ImgBtnInformacionCaja.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/CajaRegistradora_32x32.png", UriKind.Relative))
    End Sub
    ''' <summary>
    ''' Column order follows the Add calls, and each Dato names the row field the column shows. For
    ''' example, "VE" gets 12 columns (Item through ValUnidad, then Descuento, Valor, ValorIva,
    ''' ValorTotal, Detalle). "CO" gets 14, adding VrNoBase and Fletes. "NA" gets 10, adding
    ''' NombreDC but dropping the three value columns.
    ''' </summary>
    Private Sub CrearGrillaMovimientos()
        Dim listaColumnas As New ListaColumnaGrilla
        listaColumnas.Add(New ColumnaGrilla With {
                          .Dato = "Item",
                          .Titulo = "Item",
                          .TipoDato = TipoDatoGrilla.Texto,
                          .AlineacionHeader = Windows.HorizontalAlignment.Center,
                          .Alineacion = Windows.HorizontalAlignment.Center})
        ' NombreDC is added only for "NA"; the row formatting built by CrearCondicionesGrilla
        ' reads this field.
        If TipoDoc = "NA" Then
            listaColumnas.Add(New ColumnaGrilla With {
                              .Dato = "NombreDC",
                              .Titulo = "Tipo",
                              .TipoDato = TipoDatoGrilla.Texto,
                              .AlineacionHeader = Windows.HorizontalAlignment.Center,
                              .Alineacion = Windows.HorizontalAlignment.Left})
        End If

        listaColumnas.Add(New ColumnaGrilla With {
                          .Dato = "Producto",
                          .Titulo = "Producto",
                          .TipoDato = TipoDatoGrilla.Texto,
                          .AlineacionHeader = Windows.HorizontalAlignment.Center
                          })
        listaColumnas.Add(New ColumnaGrilla With {
                          .Dato = "ImagenPromoIMP",
                           .Titulo = "*",
                           .TipoDato = TipoDatoGrilla.Imagen,
                  .AlineacionHeader = Windows.HorizontalAlignment.Center,
                  .Alineacion = Windows.HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {
                          .Dato = "ProductoDescripcion",
                           .Titulo = "Nombre Producto",
                           .TipoDato = TipoDatoGrilla.Texto,
                           .AlineacionHeader = Windows.HorizontalAlignment.Center,
                           .AutoAncho = True})
        listaColumnas.Add(New ColumnaGrilla With {
                          .Dato = "Talla",
                          .Titulo = "Talla",
                          .TipoDato = TipoDatoGrilla.Texto,
                          .AlineacionHeader = Windows.HorizontalAlignment.Center,
                          .Alineacion = Windows.HorizontalAlignment.Center,
                          .Ancho = 35})
        listaColumnas.Add(New ColumnaGrilla With {
                          .Dato = "CantidadPresentacion",
                          .Titulo = "Cantidad",
                          .TipoDato = TipoDatoGrilla.Numero,
                          .AlineacionHeader = Windows.HorizontalAlignment.Center,
                          .Alineacion = Windows.HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {
                          .Dato = "ValUnidad",
                          .Titulo = "Valor Unidad",
                          .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                          .AlineacionHeader = Windows.HorizontalAlignment.Center,
                          .Alineacion = Windows.HorizontalAlignment.Right})

        ' Any code other than "NA" gets the discount, pre-tax value and tax columns.
        If TipoDoc <> "NA" Then
            ''Columnas de valores innecesarias para los ajustes y traslados
            listaColumnas.Add(New ColumnaGrilla With {
                              .Dato = "ValorDescuento",
                              .Titulo = "Descuento",
                              .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                              .AlineacionHeader = Windows.HorizontalAlignment.Center,
                              .Alineacion = Windows.HorizontalAlignment.Right})
            listaColumnas.Add(New ColumnaGrilla With {
                              .Dato = "Valor",
                              .Titulo = "Valor sin Imp.",
                              .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                              .AlineacionHeader = Windows.HorizontalAlignment.Center,
                              .Alineacion = Windows.HorizontalAlignment.Right})
            listaColumnas.Add(New ColumnaGrilla With {
                              .Dato = "ValorIva",
                              .Titulo = "Valor Impuestos",
                              .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                              .AlineacionHeader = Windows.HorizontalAlignment.Center,
                              .Alineacion = Windows.HorizontalAlignment.Right})
        End If

        If TipoDoc = "CO" Then
            listaColumnas.Add(New ColumnaGrilla With {
                              .Dato = "VrNoBase",
                              .Titulo = "No Base",
                              .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                              .AlineacionHeader = Windows.HorizontalAlignment.Center,
                              .Alineacion = Windows.HorizontalAlignment.Right})
            listaColumnas.Add(New ColumnaGrilla With {
                              .Dato = "Fletes",
                              .Titulo = "Fletes",
                              .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                              .AlineacionHeader = Windows.HorizontalAlignment.Center,
                              .Alineacion = Windows.HorizontalAlignment.Right})
        End If

        listaColumnas.Add(New ColumnaGrilla With {
                          .Dato = "ValorTotal",
                          .Titulo = "Total",
                          .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                          .AlineacionHeader = Windows.HorizontalAlignment.Center,
                          .Alineacion = Windows.HorizontalAlignment.Right
                          })
        listaColumnas.Add(New ColumnaGrilla With {
                          .Dato = "Detalle",
                          .Titulo = "Det.",
                          .TipoDato = TipoDatoGrilla.Texto,
                          .AlineacionHeader = HorizontalAlignment.Left,
                          .Alineacion = HorizontalAlignment.Left,
                          .Ancho = 30})

        ' The conditions go onto the grid before the column list is assigned; both steps run only
        ' for "NA", matching the NombreDC column added above.
        If TipoDoc = "NA" Then
            '' Crear grilla formateo
            CrearCondicionesGrilla()
        End If

        ' The grid receives the finished list in one assignment, after every conditional column
        ' has been added.
        Me.gridMovimientos.Columnas = listaColumnas
    End Sub

    ''' <summary>
    ''' Each call adds two more conditions to FormatoCondiciones, so calling it twice duplicates
    ''' them.
    ''' </summary>
    Private Sub CrearCondicionesGrilla()
        ' ApplyToRow colors the whole row when the row's NombreDC equals the text exactly. Any
        ' other value, including an empty one, gets no special background.
        Dim conditionEntrada As New DevExpress.Xpf.Grid.FormatCondition() With {
            .ApplyToRow = True,
            .FieldName = "NombreDC",
            .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal,
            .Value1 = "ENTRADA"}
        conditionEntrada.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {
            .Background = CType(New System.Windows.Media.BrushConverter().ConvertFrom("#baffc0"), System.Windows.Media.SolidColorBrush)
        }

        Dim conditionSalida As New DevExpress.Xpf.Grid.FormatCondition() With {
            .ApplyToRow = True,
            .FieldName = "NombreDC",
            .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal,
            .Value1 = "SALIDA"}
        conditionSalida.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {
            .Background = CType(New System.Windows.Media.BrushConverter().ConvertFrom("#ffd9d9"), System.Windows.Media.SolidColorBrush)
        }


        Me.gridMovimientos.FormatoCondiciones.Add(conditionEntrada)
        Me.gridMovimientos.FormatoCondiciones.Add(conditionSalida)
    End Sub

    ''' <summary>
    ''' The three context-menu entries appear in the order added; their handlers are other methods
    ''' of this class.
    ''' </summary>
    Private Sub AgregarBotonesGrilla()
        '' Agregar boton Editar
        Dim btnEditar As New DevExpress.Xpf.Bars.BarButtonItem With {
            .Content = "Editar Item",
            .Glyph = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/EditarDatos_32x32.png", UriKind.Relative))
        }
        AddHandler btnEditar.ItemClick, AddressOf MenuEditar_ItemClick
        Me.gridMovimientos.AccionesMenu.Add(btnEditar)

        '' Agregar boton Quitar
        Dim btnQuitar As New DevExpress.Xpf.Bars.BarButtonItem With {
            .Content = "Quitar Item",
            .Glyph = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        }
        AddHandler btnQuitar.ItemClick, AddressOf MenuQuitar_ItemClick
        Me.gridMovimientos.AccionesMenu.Add(btnQuitar)

        '' Agregar boton Exportar
        Dim btnExportar As New DevExpress.Xpf.Bars.BarButtonItem With {
            .Content = "Exportar lista Items",
            .Glyph = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        }
        AddHandler btnExportar.ItemClick, AddressOf MenuExportar_ItemClick
        Me.gridMovimientos.AccionesMenu.Add(btnExportar)
    End Sub

    ''' <summary>
    ''' Returns True only for "CO" and "DS"; every other code, including "DC", counts as not a
    ''' purchase.
    ''' </summary>
    Private Function EsDocumentoDeCompra()
        Return TipoDoc = "CO" OrElse TipoDoc = "DS"
    End Function

    ''' <summary>
    ''' Shared by sale-side codes: it hides the invoice date and shows the Cargar and Cotizacion
    ''' buttons, then adds settings for "VE" or "DV" only.
    ''' </summary>
    Private Sub ModoVenta()
        Me.txbTercero.TextoLabel = "Cliente:"
        Me.txbNumero.MensajedeAyuda = "Digite el secuencial del documento actual"
        Me.txbFechaFactura.Visibility = Visibility.Collapsed
        Me.btnCargar.Visibility = Visibility.Visible
        Me.btnCotizacion.Visibility = Visibility.Visible
        Me.pnlMovimiento.ControlDocumento.PedirDatosIndividualizado = True
        If TipoDoc = "VE" Then
            ' Only "VE" turns on stock validation and promotion lookup in the movement panel's
            ' document control.
            Me.pnlMovimiento.ControlDocumento.ValidarExistenciaProductos = True
            Me.pnlMovimiento.ControlDocumento.ConsultarPromociones = True
        ElseIf TipoDoc = "DV" Then
            ' For "DV" the document and customer labels are both set to width 70 so they line up.
            ' The return panel and its search button are shown, and the invoice-type panel is
            ' hidden.
            Me.txbComp.Titulo = "Documento:"
            Me.txbComp.AnchoLabel = New GridLength(70)
            Me.txbTercero.AnchoLabel = New GridLength(70)
            Me.pnlDevolucion.Visibility = Visibility.Visible
            Me.btnDevolucionMovs.Visibility = Visibility.Visible
            Me.pnlTipoFactura.Visibility = Visibility.Collapsed
        End If
    End Sub

    Private Sub ModoCompra()
        Me.txbTercero.TextoLabel = "Proveedor:"
        Me.txbTercero.AnchoLabel = New GridLength(70)
        Me.txbNumero.MensajedeAyuda = "Digite el numero de documento del proveedor"
        ' Defaults the supplier invoice date to Parametros.FechaTrabajo; the field stays visible
        ' here, unlike in ModoVenta.
        Me.txbFechaFactura.ValordelControl = Parametros.FechaTrabajo        '' Se agrega campo fecha de factura
        Me.txbVendedor.Visibility = Visibility.Collapsed
        ' Shows the no-base and freight totals, which match the VrNoBase and Fletes grid columns
        ' that CrearGrillaMovimientos adds for "CO".
        Me.lbNoBase.Visibility = Visibility.Visible
        Me.lbTextoValorNoBase.Visibility = Visibility.Visible
        Me.lbTotalFlete.Visibility = Visibility.Visible
        Me.lbTextoFlete.Visibility = Visibility.Visible
        Me.colVendedor.Width = New GridLength(1, GridUnitType.Auto)
        Me.pnlMovimiento.ControlDocumento.PedirDatosIndividualizado = True
        Me.pnlMovimiento.PermiteModificarNombreProducto = False
        Me.pnlMovimiento.lbTextoPrecioUnitario.Text = "Precio Unitario Con Imptos:"
        Me.lbNombreSaldoCartera.Text = "Saldo Por Pagar"
        Me.lbTotalCartera.Text = "Total a Pagar:"
        If TipoDoc = "CO" Then

            ' Collapsing txbComp and setting its label width to 0 removes its space entirely. The
            ' number field then becomes the supplier's "Factura:" entry with a 70-wide label.
            Me.txbComp.Visibility = Visibility.Collapsed
            Me.txbComp.AnchoLabel = New GridLength(0)
            Me.txbNumero.AnchoLabel = New GridLength(70)
            Me.txbNumero.Titulo = "Factura:"
            Me.colFactura.Width = New GridLength(1, GridUnitType.Auto)
            Me.btnCargar.Visibility = Visibility.Visible
            Me.btnRemision.Visibility = Visibility.Collapsed
            Me.btnCotizacion.Visibility = Visibility.Collapsed
        ElseIf TipoDoc = "DC" Then
            ' "DC" keeps txbComp and shows the return panel and its search button.
            Me.txbComp.AnchoLabel = New GridLength(70)
            Me.pnlDevolucion.Visibility = Visibility.Visible
            Me.btnDevolucionMovs.Visibility = Visibility.Visible
        End If
    End Sub

    ''' <summary>
    ''' Relabels the movement panel's price and total as costs. It also lets each line switch
    ''' between entry and exit and turns on stock validation.
    ''' </summary>
    Private Sub ModoAjuste()
        Me.txbTercero.TextoLabel = "Tercero:"
        Me.txbNumero.MensajedeAyuda = "Digite el secuencial del documento actual"
        Me.txbFechaFactura.Visibility = Visibility.Collapsed
        Me.txbVendedor.Visibility = Visibility.Collapsed
        Me.pnlDivisa.Visibility = Visibility.Collapsed
        Me.colVendedor.Width = New GridLength(1, GridUnitType.Auto)
        Me.pnlMovimiento.lbTextoPrecioUnitario.Text = "Costo Unitario:"
        Me.pnlMovimiento.lbTextoValorTotal.Text = "Costo Total:"
        Me.pnlMovimiento.PermiteCambioEntraSale = True
        Me.pnlMovimiento.ControlDocumento.ValidarExistenciaProductos = True
        Me.btnImportarMovs.Visibility = Visibility.Visible
    End Sub

    Private Sub ModoDocumentoSoporte()
        ' Sets NumeroFormato to 21.
        Me.NumeroFormato = 21
        ' Must be cleared before the next assignment copies it into PermiteDescuentos; reversing
        ' the order would leave discounts enabled in the panel.
        Me.mostrarDescuentos = False
        Me.lbFormDocumento.Text = "Datos de la Factura de Compra"
        Me.pnlMovimiento.Titulo = "Movimientos de la Compra"
        Me.pnlMovimiento.PermiteDescuentos = Me.mostrarDescuentos
        Me.pnlMovimiento.ControlDocumento.PedirDatosIndividualizado = True
        ' Tells the shared document control it is running in this form, on top of asking for
        ' individualized data.
        Me.pnlMovimiento.ControlDocumento.EsFormularioDocumentoSoporte = True
        Me.lbNombreSaldoCartera.Text = "Saldo Por Pagar"
        Me.lbTotalCartera.Text = "Total a Pagar:"
        Me.txbTercero.TextoLabel = "Proveedor:"
        Me.txbTercero.AnchoLabel = New GridLength(70)
        Me.txbVendedor.Visibility = Visibility.Collapsed
        Me.txbNumero.MensajedeAyuda = "Digite el secuencial del documento actual"
        ' Shows the supplier's own document number next to the secuencial entered in txbNumero,
        ' and the invoice date defaults to the working date.
        Me.txbNumProveedor.Visibility = Visibility.Visible
        Me.txbFechaFactura.ValordelControl = Parametros.FechaTrabajo
        Me.txbComp.AnchoLabel = New GridLength(70)
        Me.colVendedor.Width = New GridLength(1, GridUnitType.Auto)
    End Sub

    ''' <summary>
    ''' Each case sets Enabled only on the buttons it names; the others, and every button for codes
    ''' with no case such as "NA", keep their current state.
    ''' </summary>
    Private Sub ValidarTransaccion()
        ' Any exception while reading the permission properties is caught and discarded, leaving
        ' the buttons set so far unchanged.
        Try
            Select Case TipoDoc
                Case "CO"
                    Me.btnGuardar.IsEnabled = Me.PuedeGuardarCompra
                    Me.btnAnular.IsEnabled = Me.PuedeAnularFactCompra
                Case "VE"
                    Me.btnImprimir.IsEnabled = Me.PuedeimprimirVenta
                    Me.btnGuardar.IsEnabled = Me.PuedeGuardarVenta
                    ' AnularfactVenta is read without the Me. prefix the neighboring permission
                    ' properties use.
                    Me.btnAnular.IsEnabled = AnularfactVenta
                Case "DV"
                    Me.btnGuardar.IsEnabled = Me.PuedeGuardarDevolucionVenta
                Case "DC"
                    Me.btnGuardar.IsEnabled = Me.PuedeGuardarDevolucionCompra
                Case "DS"
                    Me.btnGuardar.IsEnabled = Me.PuedeGuardarDocumentoSoporte
                Case Else
            End Select
        Catch ex As Exception
        End Try
    End Sub

End Class
