' Finds sales documents for one office, one or all third parties, a payment method and a date
' range. It lowers each movement's sale value by a percentage, recomputes IVA and the other tax,
' and saves every document again. On load, the form fills the lookup lists and the IVA rates. The
' search fills the grid and ListaDocumentos, and only then is the recalculation button shown.
' Recalculation takes the grid's filtered rows, changes them in place in DescontarIva, then sends
' them one by one in GuardarDocumentos. Limpiar runs after a save with no errors.
Imports System.Windows
Imports System.Windows.Controls

Imports AlbeNor
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports System.Windows.Threading
Imports System.Windows.Documents
Imports System.Threading.Tasks

Public Class frmPopUpRecalcularIvaVentas
    ''' <summary>
    ''' Holds the documents from the last search. The recalculate click replaces it with the grid's
    ''' filtered rows, and DescontarIva changes those same objects before GuardarDocumentos sends
    ''' them.
    ''' </summary>
    Private ListaDocumentos As New List(Of DocumentoInventario)
    ''' <summary>
    ''' Filled once on load. DescontarIva looks up the other-tax rate here by CodIva, so it stays
    ''' empty if that load failed.
    ''' </summary>
    Private ListaTipoIva As New List(Of IvaTipo)
    ''' <summary>Header of the filter group boxes, bound in the XAML (EncabezadoFilVen: filtros de ventas).</summary>
    Public ReadOnly Property EncabezadoFilVen As String = "Filtros Ventas"

    ''' <summary>
    ''' Runs once on load, before any data is bound. Each Dato names a DocumentoInventario property,
    ''' so the Valor and ValorIva columns show the totals that DescontarIva overwrites.
    ''' </summary>
    Private Sub CrearGridDocumentos()
        Dim columnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "Secuencial", .Titulo = "Sec Doc.", .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "TipoDocumento", .Titulo = "Tipo Doc.", .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "FechaDocumento", .Titulo = "Fecha Doc.", .TipoDato = TipoDatoGrilla.Fecha},
            New ColumnaGrilla With {.Dato = "TotalMovimientos", .Titulo = "Total Mov.", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "ValorIva", .Titulo = "Valor IVA", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right}
                }

        GridRegistroDocumentos.Columnas = columnas
    End Sub

    ''' <summary>
    ''' The sale value is cut by PorcentajeDesto percent and the main IVA is rebuilt from the
    ''' movement's TipoIva. ValorIva holds the main IVA plus the other tax, so the difference taken
    ''' below isolates the main part. Nothing happens when the list is empty.
    ''' </summary>
    Private Sub DescontarIva(PorcentajeDesto As Decimal)
        If ListaDocumentos.Count > 0 Then
            Dim NuevoValorMovimiento As Decimal
            Dim NuevoValorIvaMovimiento As Decimal
            Dim NuevoValorIvaOtroMovimiento As Decimal

            Dim ValorIvaDescontado As Decimal = 0
            Dim NumeroMovimientosAfectados As Integer = 0

            For i As Integer = 0 To ListaDocumentos.Count - 1
                Dim Documento As DocumentoInventario = ListaDocumentos(i)
                Dim TotalValorMovimientosDocumento As Decimal = 0
                Dim TotalIvaMovimientosDocumento As Decimal = 0

                For j As Integer = 0 To Documento.Movimientos.Count - 1
                    Dim Movimiento As MovimientoInventario = Documento.Movimientos(j)
                    Dim ValorIvaMovimiento As Decimal = Movimiento.ValorOtroImpuesto
                    ' For ValorIva 190 and ValorOtroImpuesto 0 the difference is 190, a pure main
                    ' IVA that takes the first branch.
                    Dim DiferenciaIvas As Decimal = Movimiento.ValorIva - ValorIvaMovimiento

                    If DiferenciaIvas > 0 Then
                        ' Math.Round uses banker's rounding here, so a value of 1005 cut by 10%
                        ' gives 904.5, which rounds to 904, not 905.
                        NuevoValorMovimiento = Math.Round(Movimiento.ValorVenta - (Movimiento.ValorVenta * (PorcentajeDesto / 100)), 0)
                        NuevoValorIvaMovimiento = Math.Round(NuevoValorMovimiento * (Movimiento.TipoIva / 100), 0)
                        ' The running total counts how far the main IVA moved. For a sale of 1000
                        ' at 19% cut by 10%: the new value is 900, the new IVA is 171, and 190 −
                        ' 171 adds 19.
                        ValorIvaDescontado += Math.Abs(DiferenciaIvas - NuevoValorIvaMovimiento)

                        Movimiento.ValorVenta = NuevoValorMovimiento
                        Movimiento.ValorIva = NuevoValorIvaMovimiento

                        TotalValorMovimientosDocumento += NuevoValorMovimiento
                        TotalIvaMovimientosDocumento += NuevoValorIvaMovimiento
                    ElseIf DiferenciaIvas = 0 And Parametros.EmpresaIngreso.ResponsableIVA Then
                        NuevoValorMovimiento = Math.Round(Movimiento.ValorVenta - (Movimiento.ValorVenta * (PorcentajeDesto / 100)), 0)
                        NuevoValorIvaMovimiento = 0
                        ValorIvaDescontado += Math.Abs(DiferenciaIvas - NuevoValorIvaMovimiento)
                        DiferenciaIvas = 0

                        Movimiento.ValorVenta = NuevoValorMovimiento

                        TotalValorMovimientosDocumento += NuevoValorMovimiento
                        TotalIvaMovimientosDocumento += NuevoValorIvaMovimiento
                    Else
                        NuevoValorMovimiento = Movimiento.ValorVenta
                        NuevoValorIvaMovimiento = DiferenciaIvas
                        TotalValorMovimientosDocumento += NuevoValorMovimiento
                        TotalIvaMovimientosDocumento += NuevoValorIvaMovimiento
                    End If

                    ' The other tax is recalculated only for a rate found in ListaTipoIva with
                    ' FormaAplica = 0. Any other rate keeps its old amount. If ListaTipoIva is
                    ' empty, the movement keeps its old other-tax amount.
                    If ValorIvaMovimiento > 0 Then
                        NuevoValorIvaOtroMovimiento = ValorIvaMovimiento

                        If ListaTipoIva.Count > 0 Then
                            Dim TipoIva = (From p In ListaTipoIva Where p.CodIva = Movimiento.TablaConsumo).FirstOrDefault

                            If Not IsNothing(TipoIva) Then
                                If TipoIva.FormaAplica = 0 Then
                                    NuevoValorIvaOtroMovimiento = Math.Round(NuevoValorMovimiento * (TipoIva.PorceVentas / 100), 2)
                                End If
                            End If
                        End If

                        Movimiento.ValorOtroImpuesto = NuevoValorIvaOtroMovimiento
                        Movimiento.ValorIva = NuevoValorIvaMovimiento + NuevoValorIvaOtroMovimiento
                        TotalIvaMovimientosDocumento += NuevoValorIvaOtroMovimiento
                    End If

                    ' Incremented for every movement in every document, whichever branch ran, so
                    ' the displayed count is the number of movements visited.
                    NumeroMovimientosAfectados += 1
                Next

                ' The document header is overwritten with the sums of the rebuilt movements,
                ' including the other tax added above.
                Documento.Valor = TotalValorMovimientosDocumento
                Documento.ValorIva = TotalIvaMovimientosDocumento

                ' Each entry in Otros gets the document's grand total, value plus all IVA. A
                ' document with an empty Otros leaves just the header changed.
                For Each item In Documento.Otros
                    item.Valor = TotalValorMovimientosDocumento + TotalIvaMovimientosDocumento
                Next
            Next

            ' The summary boxes are filled before anything is saved, so they show the in-memory
            ' result even if saving later fails.
            txbNumDocumentosRecalcula.ValordelControl = ListaDocumentos.Count
            txbMovAfectados.ValordelControl = NumeroMovimientosAfectados
            txbTotalIvaDescontado.ValordelControl = ValorIvaDescontado
        End If
    End Sub

    ''' <summary>
    ''' Only the rows that pass the grid's current filter are recalculated and saved. Documents
    ''' hidden by the filter are dropped from ListaDocumentos.
    ''' </summary>
    Private Sub btnRecalculaIva_Click(sender As Object, e As RoutedEventArgs)
        ListaDocumentos = GridRegistroDocumentos.GetDatosFiltrados(Of DocumentoInventario)

        If Not IsNothing(ListaDocumentos) Then
            If PeldenixMensaje.Mostrar($"¿Desea Procesar los Documentos?{vbCrLf} -Este Proceso se puede Demorar...", "", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                Dim PorcentajeDescuento As Decimal = 0
                ' Text that fails to parse leaves the percentage at 0, which the check below
                ' rejects. Any other value, whatever its sign, goes on.
                Decimal.TryParse(txbPorcentaje.ValordelControl, PorcentajeDescuento)

                If PorcentajeDescuento = 0 Then
                    txbPorcentaje.TieneErrorControl = True
                    PeldenixMensaje.Mostrar("El porcentaje de iva a descontar debe ser mayor que Cero(0).", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Else
                    DescontarIva(PorcentajeDescuento)
                    ' GuardarDocumentos is an Async Sub, so this handler returns as soon as the
                    ' first save is awaited.
                    GuardarDocumentos()
                End If
            End If
        End If
    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        BusquedaDocsVEARecalcularIva()
    End Sub

    Private Sub txbFechaHasta_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Input.Key.Enter Then
            ' Enter in the end-date box moves focus to the search button.
            Helpers.EnfocarControlAsync(btnBuscar)
        End If
    End Sub

    ''' <summary>
    ''' Puts the form back to its starting state. The percentage returns to 1 and the office to the
    ''' login office. The search is enabled and the recalculation button is hidden again, so a new
    ''' search is needed before another recalculation.
    ''' </summary>
    Private Sub Limpiar()
        ListaDocumentos = New List(Of DocumentoInventario)
        txbOficina.Enfocar()
        txbPorcentaje.ValordelControl = 1

        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo

        txbFormaPago.ValordelControl = Nothing
        txbNombreTercero.ValordelControl = Nothing
        ChbTodosTercero.IsChecked = False

        txbNumDocumentosRecalcula.ValordelControl = Nothing
        txbMovAfectados.ValordelControl = Nothing
        txbTotalIvaDescontado.ValordelControl = Nothing
        btnRecalculaIva.Visibility = Visibility.Collapsed
        btnBuscar.IsEnabled = True

        GridRegistroDocumentos.Datos = Nothing

        ' The range covers the whole month of the working date. The end is the first day of the
        ' next month minus one day, so a February working date in a leap year ends on day 29.
        txbFechaDesde.ValordelControl = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
        txbFechaHasta.ValordelControl = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1).AddMonths(1).AddDays(-1)
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    ''' <summary>
    ''' Choosing all third parties clears the third-party box and locks it, so the search sends
    ''' IdTercero 0.
    ''' </summary>
    Private Sub rbtTodosTercero_Checked(sender As Object, e As RoutedEventArgs)
        txbNombreTercero.ValordelControl = Nothing
        txbNombreTercero.IsEnabled = False
    End Sub

    Private Sub rbtTodosTercero_Unchecked(sender As Object, e As RoutedEventArgs)
        txbNombreTercero.IsEnabled = True
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' DataContext is set to the form so the XAML binding to EncabezadoFilVen resolves. The lookups
    ''' load one after another under a single loading overlay whose text changes at each step.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        DataContext = Me
        CrearGridDocumentos()

        PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
        Await CargarOficinas()

        ' The office is set after its list arrives, so the value can match an item in ListaDatos.
        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo

        PeldenixCargando.SetText("Cargando Terceros...", Me)
        Await CargarTerceros()

        PeldenixCargando.SetText("Cargando Formas de Pago...", Me)
        Await CargarFormasPago()

        PeldenixCargando.SetText("Cargando Tipo Iva...", Me)
        Await CargarTipoIva()

        PeldenixCargando.RemoveCargando(Me)

        txbOficina.Enfocar()

        btnRecalculaIva.Visibility = Visibility.Collapsed
        txbFechaDesde.ValordelControl = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
        txbFechaHasta.ValordelControl = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1).AddMonths(1).AddDays(-1)
    End Sub

    ''' <summary>
    ''' Always returns True. A failed call only shows the API message and leaves the office list
    ''' unset. The other loaders below follow the same pattern.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim RespuestaNeg As (ApiResponse, List(Of Oficina)) = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))

        If RespuestaNeg.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = RespuestaNeg.Item2
        Else
            PeldenixMensaje.Mostrar(RespuestaNeg.Item1.DetalleTexto, "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Function CargarTerceros() As Task(Of Boolean)
        Dim RespuestaNeg As (ApiResponse, List(Of Cliente)) = Await Task.Run(Function() BelneLio.ApiGeneral.GetTercero(0, Nothing, Nothing))

        If RespuestaNeg.Item1.Resultado = ApiEstado.OK Then
            txbNombreTercero.ListaDatos = RespuestaNeg.Item2
        Else
            PeldenixMensaje.Mostrar(RespuestaNeg.Item1.DetalleTexto, "Error consultando terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Function CargarFormasPago() As Task(Of Boolean)
        Dim Respuesta As (ApiResponse, List(Of FormaPago)) = Await Task.Run(Function() ApiFacturacion.GetFormaPago(0, True, True, Nothing, 0))

        If Respuesta.Item1.Resultado = ApiEstado.OK Then
            txbFormaPago.ListaDatos = Respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Function CargarTipoIva() As Task(Of Boolean)
        Dim Respuesta As (ApiResponse, List(Of IvaTipo)) = Await Task.Run(Function() ApiFacturacion.GetIvaTipo(0, Nothing, Nothing))

        If Respuesta.Item1.Resultado = ApiEstado.OK Then
            ' On failure ListaTipoIva stays empty, and DescontarIva then keeps every other-tax
            ' amount unchanged.
            ListaTipoIva = Respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' All validation messages are gathered into one text and shown together, and the query runs
    ''' only when none were added. Dates that fail to parse stay at the default Date value and are
    ''' sent as they are.
    ''' </summary>
    Private Async Sub BusquedaDocsVEARecalcularIva()
        Dim Mensaje As String = ""
        Dim Oficina As Integer = 0
        Dim IdTercero As Long = 0
        Dim NumFormaPago As Short = 0
        Dim FechaDesde As Date
        Dim FechaHasta As Date

        Long.TryParse(txbNombreTercero.ValordelControl, IdTercero)
        Short.TryParse(txbFormaPago.ValordelControl, NumFormaPago)
        Date.TryParse(txbFechaDesde.ValordelControl, FechaDesde)
        Date.TryParse(txbFechaHasta.ValordelControl, FechaHasta)

        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            txbOficina.TieneErrorControl = True
            Mensaje = "-Debe seleccionar una oficina " & vbCrLf
        Else
            Integer.TryParse(txbOficina.ValordelControl, Oficina)
        End If

        ' Despite its name, this is True when the "all third parties" box is unchecked. A specific
        ' third party is required only then.
        Dim TodosTerceros = Not ChbTodosTercero.IsChecked

        If IdTercero = 0 And TodosTerceros Then
            txbNombreTercero.TieneErrorControl = True
            Mensaje &= "-Debe seleccionar un Tercero " & vbCrLf
        End If

        If NumFormaPago = 0 Then
            txbFormaPago.TieneErrorControl = True
            Mensaje &= "-Debe seleccionar una Forma de pago " & vbCrLf
        End If

        If String.IsNullOrWhiteSpace(Mensaje) Then
            PeldenixCargando.SetCargando(Me, "Consultando Documentos...")

            Dim RespuestaNeg As (ApiResponse, List(Of DocumentoInventario)) = Await Task.Run(Function() ApiFacturacion.GetDocsRecalcularIVaVenta(Oficina, IdTercero, NumFormaPago, FechaDesde, FechaHasta))

            PeldenixCargando.RemoveCargando(Me)

            If RespuestaNeg.Item1.Resultado = ApiEstado.OK Then
                ListaDocumentos = RespuestaNeg.Item2

                ' With results, the search button is disabled and the recalculation button shown.
                ' They stay that way until Limpiar runs.
                If ListaDocumentos.Count > 0 Then
                    GridRegistroDocumentos.Datos = ListaDocumentos
                    btnRecalculaIva.Visibility = Visibility.Visible
                    btnBuscar.IsEnabled = False
                Else
                    ' An empty result clears the grid but leaves ListaDocumentos as the empty list
                    ' returned by the API.
                    GridRegistroDocumentos.Datos = Nothing
                    PeldenixMensaje.Mostrar("No existe documentos que cumplen con la condiciones de Busqueda...",
                                         "Informacion", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            Else
                PeldenixMensaje.Mostrar("Error Consultado Documentos", "Informacion", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar(Mensaje, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Documents are saved one at a time, each awaited before the next. Only ERROR
    ''' responses add text to the final message.
    ''' </summary>
    Private Async Sub GuardarDocumentos()
        If ListaDocumentos.Count > 0 Then
            Dim Mensaje As String = ""

            For i As Integer = 0 To ListaDocumentos.Count - 1
                Dim Documento As DocumentoInventario = ListaDocumentos(i)
                ' Each document is saved with its existing number, since automatic numbering is
                ' off, and is also posted to accounting.
                Dim PeticionDocumento As New RequestDocumentoInventario With {.Documento = Documento, .NumeroDocumentoAutomatico = False, .Contabilizar = True}

                PeldenixCargando.SetCargando(Me, "Guardando Documentos...")

                ' The loading overlay is set and removed around each single save, so it flickers
                ' once per document.
                Dim RespuestaNeg As (ApiResponse, DocumentoInventario) = Await Task.Run(Function() ApiFacturacion.GuardarDocumento(PeticionDocumento))

                PeldenixCargando.RemoveCargando(Me)

                ' Only a response equal to ApiEstado.ERROR adds to the message. Other non-OK
                ' states are treated as success.
                If RespuestaNeg.Item1.Resultado = ApiEstado.ERROR Then
                    Mensaje &= RespuestaNeg.Item1.DetalleTexto
                End If
            Next

            ' Limpiar runs only when no errors were collected. Otherwise the changed documents
            ' stay in ListaDocumentos and the search stays disabled.
            If String.IsNullOrWhiteSpace(Mensaje) Then
                Dim Msj As String = $"Proceso Terminado."
                PeldenixMensaje.Mostrar(Msj, "", MessageBoxButton.OK, MessageBoxImage.Warning)
                Limpiar()
            Else
                PeldenixMensaje.Mostrar(Mensaje, "Error Guardando Documentos", MessageBoxButton.OK, MessageBoxImage.Warning)
            End If
        End If
    End Sub
End Class
