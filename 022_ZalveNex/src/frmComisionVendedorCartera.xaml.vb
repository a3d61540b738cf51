' Lets the user query and print the commissions earned by collectors on payments, filtered by
' office, work-month date range, collector code range and commission range configuration. On the
' first Loaded event it builds the grid columns and sets the default dates. It then loads offices,
' sellers and commission ranges one after another behind a loading overlay, and registers itself
' as an observer so later change events reload those lists. Consultar validates the filters, calls
' the accounting API on a background thread and fills the grid. Imprimir validates again and
' builds the report from listaComisiones, the list kept by the last successful query. The seller
' list supplies default codes for the collector range fields.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports DevExpress.XtraReports.UI
Imports VelraRo
Imports VelraRo.Seguridad
Imports ElreNor
Imports ZalvaBex
Imports MelnoLia
Imports AlbeNor

Public Class frmComisionVendedorCartera
    Implements IObserver

    ''' <summary>
    ''' First day of the working month taken from Parametros.FechaTrabajo; a work date on day 17 of
    ''' any month gives day 1 of that same month and year.
    ''' </summary>
    Private ReadOnly fechaDesde As New DateTime(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
    ''' <summary>
    ''' Last day of the working month, found by moving to day 1 of the next month and stepping back
    ''' one day; this handles month lengths and leap years, so a February work date in a leap year
    ''' gives day 29.
    ''' </summary>
    Private ReadOnly fechaHasta As DateTime = New DateTime(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1).AddMonths(1).AddDays(-1)
    ''' <summary>
    ''' Guards UserControl_Loaded so its setup runs once, because WPF can raise Loaded again when
    ''' the control is put back into the visual tree.
    ''' </summary>
    Private CargoForm As Boolean
    ''' <summary>
    ''' Replaced by CargarVendedores only when the API returns rows; its first and last items give
    ''' the default collector codes when the range fields are left empty.
    ''' </summary>
    Private listaVendedores As New List(Of Vendedor)

    ''' <summary>
    ''' Result of the last successful query; Imprimir sends this list to the report, while the
    ''' filter values it prints are read again from the controls at print time.
    ''' </summary>
    Private listaComisiones As New List(Of ConsultaComisionVendedor)
    ''' <summary>
    ''' Inicializador, llama a InicializeComponent() autogenerado por las propiedades Build Action y Custom Tool que posea.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

#Region "       Inicializar Controles"

    ''' <summary>
    ''' Cargar Imágenes dentro de los botones
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ' Relative pack URIs that point to icons embedded in the AlbeNor assembly.
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        imgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Crear el grid de las comisiones del vendedor
    ''' </summary>
    Private Sub CrearGrillaComisiones()
        ' Each Dato is the field name shown in that column and Titulo is its header text; the two
        ' AutoAncho columns hold the long client name and movement detail.
        Dim cols As New ListaColumnaGrilla
        cols.Add(New ColumnaGrilla With {.Dato = "Oficina", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Numero,
                                         .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center
                                         })
        cols.Add(New ColumnaGrilla With {.Dato = "Tipo", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto,
                                         .AlineacionHeader = HorizontalAlignment.Center
                                         })
        cols.Add(New ColumnaGrilla With {.Dato = "IdComprobante", .Titulo = "Id Comp", .TipoDato = TipoDatoGrilla.Texto,
                                         .AlineacionHeader = HorizontalAlignment.Center
                                         })
        cols.Add(New ColumnaGrilla With {.Dato = "NumeroComprobante", .Titulo = "# Comp", .TipoDato = TipoDatoGrilla.Texto,
                                         .AlineacionHeader = HorizontalAlignment.Center
                                         })
        cols.Add(New ColumnaGrilla With {.Dato = "FechadeAbono", .Titulo = "Fecha Abono", .TipoDato = TipoDatoGrilla.Fecha,
                                         .AlineacionHeader = HorizontalAlignment.Center
                                         })

        cols.Add(New ColumnaGrilla With {.Dato = "CuentaAbono", .Titulo = "Cuenta Abono", .TipoDato = TipoDatoGrilla.Texto,
                                         .AlineacionHeader = HorizontalAlignment.Center
                                         })

        cols.Add(New ColumnaGrilla With {.Dato = "Cliente", .Titulo = "Cliente", .TipoDato = TipoDatoGrilla.Texto,
                                         .AlineacionHeader = HorizontalAlignment.Center
                                         })
        cols.Add(New ColumnaGrilla With {.Dato = "NombreCliente", .Titulo = "Nombre Cliente", .TipoDato = TipoDatoGrilla.Texto,
                                         .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True
                                         })
        cols.Add(New ColumnaGrilla With {.Dato = "DetalleMovimiento", .Titulo = "Detalle Movimiento", .TipoDato = TipoDatoGrilla.Texto,
                                         .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True
                                         })

        cols.Add(New ColumnaGrilla With {.Dato = "DocumentoCxC", .Titulo = "DocumentoCxC", .TipoDato = TipoDatoGrilla.Texto,
                                         .AlineacionHeader = HorizontalAlignment.Center
                                         })
        cols.Add(New ColumnaGrilla With {.Dato = "Cuota", .Titulo = "Cuota", .TipoDato = TipoDatoGrilla.Texto,
                                         .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center
                                         })
        cols.Add(New ColumnaGrilla With {.Dato = "ValorAbono", .Titulo = "Valor Abono", .TipoDato = TipoDatoGrilla.Moneda,
                                         .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right
                                         })
        cols.Add(New ColumnaGrilla With {.Dato = "FechaDocumentoCxC", .Titulo = "FechaDocCxC", .TipoDato = TipoDatoGrilla.Fecha,
                                         .AlineacionHeader = HorizontalAlignment.Center
                                         })
        cols.Add(New ColumnaGrilla With {.Dato = "FechaVencimientoCxC", .Titulo = "FechaVenceCxC", .TipoDato = TipoDatoGrilla.Fecha,
                                         .AlineacionHeader = HorizontalAlignment.Center
                                         })
        cols.Add(New ColumnaGrilla With {.Dato = "Cobrador", .Titulo = "Cobrador", .TipoDato = TipoDatoGrilla.Texto,
                                         .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center
                                         })
        cols.Add(New ColumnaGrilla With {.Dato = "DiasVencido", .Titulo = "Dias", .TipoDato = TipoDatoGrilla.Texto,
                                         .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center
                                         })
        cols.Add(New ColumnaGrilla With {.Dato = "BaseComision", .Titulo = "Base", .TipoDato = TipoDatoGrilla.Moneda,
                                         .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right
                                         })
        cols.Add(New ColumnaGrilla With {.Dato = "PorcentajeComision", .Titulo = "%", .TipoDato = TipoDatoGrilla.Texto,
                                         .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right
                                         })
        cols.Add(New ColumnaGrilla With {.Dato = "ValorComision", .Titulo = "Comisión", .TipoDato = TipoDatoGrilla.Texto,
                                         .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right
                                         })

        ' The full definition is assigned in one step after all columns have been added.
        gridComisiones.Columnas = cols
    End Sub

#End Region

#Region "       Eventos Formulario"

    ''' <summary>
    ''' Al presionar Enter en la configuración se enfoca el botón Consultar
    ''' </summary>
    Private Sub txbConfiguracion_PresionaTecla(sender As Object, e As KeyEventArgs)
        ' Only moves focus to Consultar; the query still needs a click on the button.
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnConsultar)
        End If
    End Sub

    ''' <summary>
    ''' Limpiar los controles del formulario
    ''' </summary>
    Private Sub Limpiar()
        ' Restores the login office and the working-month range, then clears the collector range
        ' and configuration. The grid, the checkboxes and listaComisiones are left unchanged, and
        ' printing stays disabled until the next successful query.
        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        txbFechaDesde.ValordelControl = fechaDesde
        txbFechaHasta.ValordelControl = fechaHasta
        txbCobradorDesde.ValordelControl = Nothing
        txbCobradorHasta.ValordelControl = Nothing
        txbConfiguracion.ValordelControl = Nothing
        btnImprimir.IsEnabled = False
    End Sub

    ''' <summary>
    ''' Succeso al dar clic en el botón Limpiar
    ''' </summary>
    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    ''' <summary>
    ''' Succeso al dar clic en el botón Consultar
    ''' </summary>
    Private Sub btnConsultar_Click(sender As Object, e As RoutedEventArgs)
        Consultar()
    End Sub

    ''' <summary>
    ''' Succeso al dar clic en el botón Imprimir
    ''' </summary>
    Private Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)
        Imprimir()
    End Sub

    ''' <summary>
    ''' Succeso al dar clic en el botón Salir
    ''' </summary>
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Closing is handed to PeldenixVentana with this control as the window to close.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Desactivar los otros checkbox de opcion de liquidación
    ''' </summary>
    Private Sub chbUsarVendedorCliente_Checked(sender As Object, e As RoutedEventArgs)
        ' Keeps the two seller-as-collector options mutually exclusive: checking one clears the
        ' other, and both may still be left unchecked.
        If chbUsarVendedorFactura.IsChecked Then
            chbUsarVendedorFactura.IsChecked = False
        End If
    End Sub

    ''' <summary>
    ''' Desactivar los otros checkbox de opcion de liquidación
    ''' </summary>
    Private Sub chbUsarVendedorFactura_Checked(sender As Object, e As RoutedEventArgs)
        ' Mirror of the handler above, for the invoice seller option.
        If chbUsarVendedorCliente.IsChecked Then
            chbUsarVendedorCliente.IsChecked = False
        End If
    End Sub

    ''' <summary>
    ''' When focus leaves an empty "from" field, it is filled with the code of the first seller in
    ''' the list as returned by the API; nothing happens if the list is empty.
    ''' </summary>
    Private Sub txbVendedorDesde_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCobradorDesde.ValordelControl) Then
            If listaVendedores.Count > 0 Then
                txbCobradorDesde.ValordelControl = listaVendedores.First.CodVendedor
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as the handler above, but it fills the "to" field with the last seller, so leaving both
    ''' fields empty covers the whole list.
    ''' </summary>
    Private Sub txbVendedorHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCobradorHasta.ValordelControl) Then
            If listaVendedores.Count > 0 Then
                txbCobradorHasta.ValordelControl = listaVendedores.Last.CodVendedor
            End If
        End If
    End Sub

#End Region

#Region "       Cargar Listas"

    ''' <summary>
    ''' Fetches the sellers off the UI thread. When the API returns rows, they replace
    ''' listaVendedores and become the data source of both range fields. An empty result keeps the
    ''' previous list, and a failure shows the API detail text. It returns True in every case, so
    ''' callers only await its completion.
    ''' </summary>
    Private Async Function CargarVendedores() As Task(Of Boolean)
        Dim resp = Await Task.Run(Function() ApiFacturacion.GetVendedores(0, Nothing, 0, 0, 0, False))
        If resp.Item1.Resultado = ApiEstado.Ok Then
            If resp.Item2.Count > 0 Then
                listaVendedores = resp.Item2
                If listaVendedores.Count > 0 Then
                    txbCobradorDesde.ListaDatos = listaVendedores
                    txbCobradorHasta.ListaDatos = listaVendedores
                End If
            End If
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error Consultando Vendedores", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Loads the commission range configurations into txbConfiguracion. An empty result leaves the
    ''' previous source in place, and an error only shows a message. It always returns True.
    ''' </summary>
    Private Async Function CargarRangosComision() As Task(Of Boolean)
        Dim resp = Await Task.Run(Function() ApiFacturacion.GetRangoComision(0))
        If resp.Item1.Resultado = ApiEstado.Ok Then
            If resp.Item2.Count > 0 Then
                txbConfiguracion.ListaDatos = resp.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error Consultando Rangos de Comision", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Unlike the other loaders, the office list is assigned even when it is empty.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim resp = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, Nothing))
        If resp.Item1.Resultado = ApiEstado.Ok Then
            txbOficina.ListaDatos = resp.Item2
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error consultando las oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

#End Region

#Region "       Metodos Formularios"

    ''' <summary>
    ''' Consultar las comisiones de los cobradores según los filtros del formulario
    ''' </summary>
    Private Async Sub Consultar()
        ' Each required field is checked in turn and flagged on its own, so every empty field is
        ' marked in one pass rather than only the first. The query runs only when none of them is
        ' empty.
        Dim oficina As Integer = 0
        Dim fechaD As Date
        Dim fechaH As Date
        Dim codVendedorD As Integer = 0
        Dim codVendedorH As Integer = 0
        Dim configuracion As Integer
        Dim cobrarFactura As Boolean
        Dim mostrarSinCobrador As Boolean
        Dim clientes As Boolean
        Dim facturas As Boolean
        Dim hayError As Boolean = False

        oficina = 0
        codVendedorD = 0
        codVendedorH = 0
        configuracion = 0

        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            hayError = True
            txbOficina.TieneErrorControl = True
        Else
            ' The control value is converted to Integer implicitly; the code fields are expected
            ' to hold numeric codes.
            oficina = txbOficina.ValordelControl
        End If

        If String.IsNullOrWhiteSpace(txbCobradorDesde.ValordelControl) Then
            hayError = True
            txbCobradorDesde.TieneErrorControl = True
        Else
            codVendedorD = txbCobradorDesde.ValordelControl
        End If

        If String.IsNullOrWhiteSpace(txbCobradorHasta.ValordelControl) Then
            hayError = True
            txbCobradorHasta.TieneErrorControl = True
        Else
            codVendedorH = txbCobradorHasta.ValordelControl
        End If

        If String.IsNullOrWhiteSpace(txbConfiguracion.ValordelControl) Then
            hayError = True
            txbConfiguracion.TieneErrorControl = True
        Else
            configuracion = CInt(txbConfiguracion.ValordelControl)
        End If

        ' The dates are not checked for emptiness here, unlike the code fields above.
        fechaD = txbFechaDesde.ValordelControl
        fechaH = txbFechaHasta.ValordelControl

        ' These four flags are passed to the API in this order after the range filters, and it
        ' applies the liquidation rules.
        cobrarFactura = chbUsarCobradorFactura.IsChecked
        mostrarSinCobrador = chbMostrarPagoSinCobrador.IsChecked
        clientes = chbUsarVendedorCliente.IsChecked
        facturas = chbUsarVendedorFactura.IsChecked

        If Not hayError Then
            ' The overlay covers the form while the API runs on the thread pool, so the UI stays
            ' responsive. It is removed before the result is inspected, so an error message is not
            ' hidden behind it.
            PeldenixCargando.SetCargando(Me, "Consultando...")
            Dim resp = Await Task.Run(Function() ApiContabilidad.GetComisionesVendedor(oficina, fechaD, fechaH, codVendedorD, codVendedorH, configuracion, cobrarFactura, mostrarSinCobrador, clientes, facturas))
            PeldenixCargando.RemoveCargando(Me)

            If resp.Item1.Resultado = ApiEstado.Ok Then
                ' Printing is enabled after any successful response, including one with no rows,
                ' so an empty report can still be previewed.
                listaComisiones = resp.Item2
                btnImprimir.IsEnabled = True
                If listaComisiones.Count > 0 Then
                    gridComisiones.Datos = listaComisiones
                    ' The grid is sorted by CuentaAbono first and then by Cliente, in that order
                    ' of calls.
                    gridComisiones.grid.SortBy("CuentaAbono")
                    gridComisiones.grid.SortBy("Cliente")
                Else
                    ' An empty result clears the grid instead of leaving the rows of a previous
                    ' query on screen.
                    gridComisiones.Datos = Nothing
                End If
            Else
                PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error Consultando Comisiones", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Imprimir el reporte de comisiones consultadas
    ''' </summary>
    Private Async Sub Imprimir()
        ' Repeats the same filter validation as Consultar, because the controls may have changed
        ' since the last query.
        Dim oficina As Integer
        Dim codVendedorD As Integer
        Dim codVendedorH As Integer
        Dim configuracion As Integer
        Dim hayError As Boolean = False

        oficina = 0
        codVendedorD = 0
        codVendedorH = 0
        configuracion = 0

        'Parametros para imprimir
        Dim parametrosReporte As String = ""

        Dim fechaD = txbFechaDesde.ValordelControl
        Dim fechaH = txbFechaHasta.ValordelControl

        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            hayError = True
            txbOficina.TieneErrorControl = True
        Else
            oficina = txbOficina.ValordelControl
        End If

        If String.IsNullOrWhiteSpace(txbCobradorDesde.ValordelControl) Then
            hayError = True
            txbCobradorDesde.TieneErrorControl = True
        Else
            codVendedorD = txbCobradorDesde.ValordelControl
        End If

        If String.IsNullOrWhiteSpace(txbCobradorHasta.ValordelControl) Then
            hayError = True
            txbCobradorHasta.TieneErrorControl = True
        Else
            codVendedorH = txbCobradorHasta.ValordelControl
        End If

        If String.IsNullOrWhiteSpace(txbConfiguracion.ValordelControl) Then
            hayError = True
            txbConfiguracion.TieneErrorControl = True
        Else
            configuracion = CInt(txbConfiguracion.ValordelControl)
        End If

        ' Each checked option adds a fixed sentence followed by a comma. For example, checking the
        ' first and third options gives "Liquidar utilizando el cobrador de la factura,Utilizar
        ' Vendedor asignado al cliente como cobrador,", trailing comma included. With no option
        ' checked the text stays empty.
        If chbUsarCobradorFactura.IsChecked Then
            parametrosReporte += "Liquidar utilizando el cobrador de la factura,"
        End If

        If chbMostrarPagoSinCobrador.IsChecked Then
            parametrosReporte += "Mostrar pagos que no se liquidan por falta de cobrador,"
        End If

        If chbUsarVendedorCliente.IsChecked Then
            parametrosReporte += "Utilizar Vendedor asignado al cliente como cobrador,"
        End If

        If chbUsarVendedorFactura.IsChecked Then
            parametrosReporte += "Utilizar vendedor de la factura como cobrador,"
        End If

        ' Leaves before the overlay is shown, so invalid input never leaves a loading indicator
        ' behind.
        If hayError Then
            Exit Sub
        End If

        PeldenixCargando.SetCargando(Me, "Cargando Reporte...")
        ' The report is built on a background thread from the session report info, the rows of the
        ' last query and the current filter values, with the dates converted through CDate.
        Dim rpt = Await Task.Run(Function() ReportControllerContabilidad.GetRptComisionesVendedor(CType(Parametros.GetReportSesion, ReportSesionInfo), listaComisiones, oficina, CDate(fechaD), CDate(fechaH), codVendedorD, codVendedorH, configuracion, parametrosReporte))

        ' The preview is opened before the overlay is removed, so the form stays covered until the
        ' viewer call returns.
        PeldenixRptVisualizar.PrevisualizarReporte(rpt, Nothing, True)
        PeldenixCargando.RemoveCargando(Me)
    End Sub


#End Region

#Region "       Cargar Formulario"

    ''' <summary>
    ''' The order of setup matters. Offices are loaded before txbOficina gets the login office code,
    ''' so the value can match an entry in its list. Sellers and ranges follow, with the overlay
    ''' text updated at each step. Only after every list is loaded does the form attach to
    ''' Observable, so change notifications cannot reload lists while the first load is still
    ''' running.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then
            CargarImagenesFormulario()
            CrearGrillaComisiones()
            txbFechaDesde.ValordelControl = fechaDesde
            txbFechaHasta.ValordelControl = fechaHasta
            cbxRedondear.ValordelControl = "CINCUENTENA"
            ' Carga de Listas
            PeldenixCargando.SetCargando(Me, "Cargando Oficinas")
            Await CargarOficinas()
            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo

            PeldenixCargando.SetText("Cargando Vendedores", Me)
            Await CargarVendedores()


            PeldenixCargando.SetText("Cargando Rangos de Comision", Me)
            Await CargarRangosComision()

            PeldenixCargando.RemoveCargando(Me)
            Observable.Attach(Me)
            txbOficina.Enfocar()
            ' Set last, so the setup above is skipped on later Loaded events only after it has
            ' finished.
            CargoForm = True
        End If
    End Sub

#End Region

#Region "       Observable"
    ''' <summary>
    ''' Reloads only the list named by the event, and ignores any other event type. As an Async Sub
    ''' it returns to the notifier before the reload finishes. Reloading sellers does not change the
    ''' codes already typed in the range fields.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
            Case TiposEventosObservables.ActualizarVendedores
                Await CargarVendedores()
            Case TiposEventosObservables.ActualizarRangoComision
                Await CargarRangosComision()
        End Select

    End Sub
#End Region

End Class
