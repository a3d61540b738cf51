' Builds a sales-commission table per salesperson for a chosen office, date range, commission
' configuration and salesperson code range, and shows it in a grid with a total, an Excel export
' and a printable report. On the first Loaded event the control sets up the button icons, the grid
' columns and default dates for the working month. It then loads the office, salesperson and
' configuration lists in that order and subscribes to Observable, which later triggers reloads of
' the same lists. Search clears ListaComisiones and Consultar refills it. The grid, the total
' label and the report all read that same list.
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor
Imports System.ComponentModel
Imports MelnoLia
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging

Public Class frmComisionVendedorVentas
    Implements IObserver

#Region "Atributos"
    ''' <summary>
    ''' First day of the month of Parametros.FechaTrabajo. It is computed once, when the control is
    ''' constructed, so a later change of the working date does not move the default range.
    ''' </summary>
    Private ReadOnly FechaDesde As New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
    ''' <summary>
    ''' Last day of that month, found as the first of the month plus one month minus one day. This
    ''' handles 28, 29, 30 and 31-day months without a table; a working date in a 30-day month gives
    ''' day 30.
    ''' </summary>
    Private ReadOnly FechaHasta As Date = (New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1).AddMonths(1).AddDays(-1))
    ''' <summary>
    ''' Set only at the end of UserControl_Loaded so the setup and the Observable.Attach run once
    ''' even if Loaded is raised again.
    ''' </summary>
    Private CargoForm As Boolean
    ''' <summary>
    ''' Filled by CargarVendedores. Its first and last entries supply the default range in the Enter
    ''' handlers, so the order returned by the API decides those defaults.
    ''' </summary>
    Private ListaVendedores As New List(Of Vendedor)
    ''' <summary>
    ''' Rows built by Consultar, bound to the grid, summed by CalcularTotalGrilla and passed to the
    ''' report. Only btnBuscar_Click clears it, because Consultar only appends.
    ''' </summary>
    Private ListaComisiones As New List(Of ComisionVendedorVentas)
#End Region

#Region "Metodos Generales"
    ''' <summary>
    ''' Icons are relative pack URIs into the AlbeNor assembly's Recursos folder, so the images must
    ''' stay embedded there under these exact paths.
    ''' </summary>
    Private Sub CargarImagenesBotones()
        imgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        imgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        imgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each Dato matches a property name that Consultar sets on ComisionVendedorVentas. Renaming
    ''' either side leaves that column without data.
    ''' </summary>
    Private Sub CrearGrillaComisiones()
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {.Dato = "Vend", .Titulo = "Vend", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "NombreVendedor", .Titulo = "Nombre Vendedor", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "Tipo", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "NombreProducto", .Titulo = "Nombre Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        ' Porcentaje is shown with two decimals. Consultar divides it by 100 before applying it,
        ' so 2.5 here means 2.5 percent.
        columnas.Add(New ColumnaGrilla With {.Dato = "Porcentaje", .Titulo = "%", .FormatoDato = "0.00", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "BaseMinima", .Titulo = "Base Minima", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "VentaCantidad", .Titulo = "VE Cant", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "VentaValor", .Titulo = "VE Valor", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "VentaIva", .Titulo = "VE Iva", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "VentaTotal", .Titulo = "VE Total", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "DevolucionCantidad", .Titulo = "DV Cant", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "DevolucionValor", .Titulo = "DV Valor", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "DevolucionIva", .Titulo = "DV Iva", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "DevolucionTotal", .Titulo = "DV Total", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "TotalCantidad", .Titulo = "Total Cant", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "TotalValor", .Titulo = "Total Valor", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "TotalIva", .Titulo = "Total Iva", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "TotalTotal", .Titulo = "Total", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "BaseCalculo", .Titulo = "Base Calculo", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ' ValorComision is also the field named in the filter expression built by
        ' chbExcluirVendedores_Checked.
        columnas.Add(New ColumnaGrilla With {.Dato = "ValorComision", .Titulo = "Valor Comision", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})

        gridComisiones.Columnas = columnas
    End Sub

    ''' <summary>
    ''' When the office box is left blank, it falls back to the entry office, so leaving the field
    ''' empty does not block a search.
    ''' </summary>
    Private Sub txbOficina_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
    End Sub

    ''' <summary>
    ''' Enter on an empty "from" box fills in the code of the first loaded salesperson; with no
    ''' salespersons loaded nothing happens. Focus is not moved here.
    ''' </summary>
    Private Sub txbVendedorDesde_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            If String.IsNullOrWhiteSpace(txbVendedorDesde.ValordelControl) Then
                If ListaVendedores.Count > 0 Then
                    txbVendedorDesde.ValordelControl = CInt(ListaVendedores.First.CodVendedor)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter on an empty "to" box fills in the last salesperson's code. Focus then moves to the
    ''' search button on every Enter, filled or not.
    ''' </summary>
    Private Sub txbVendedorHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            If String.IsNullOrWhiteSpace(txbVendedorHasta.ValordelControl) AndAlso ListaVendedores.Count > 0 Then
                txbVendedorHasta.ValordelControl = CInt(ListaVendedores.Last.CodVendedor)
            End If
            Helpers.EnfocarControlAsync(btnBuscar)
        End If
    End Sub

    ''' <summary>
    ''' Restores the fields to their load-time defaults and disables export and report.
    ''' ListaComisiones itself is left as is; the next search clears it.
    ''' </summary>
    Private Sub Limpiar()
        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        txbFechaDesde.ValordelControl = FechaDesde
        txbFechaHasta.ValordelControl = FechaHasta
        txbConfiguracion.ValordelControl = Nothing
        txbVendedorDesde.ValordelControl = Nothing
        txbVendedorHasta.ValordelControl = Nothing
        lbValorTotal.Text = "$0.00"
        chbExcluirVendedores.IsChecked = False
        gridComisiones.Datos = Nothing
        btnExportar.IsEnabled = False
        btnInforme.IsEnabled = False
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    ''' <summary>
    ''' The total comes from ListaComisiones, not from the visible grid rows, so the exclusion
    ''' filter does not change it. Datos is Nothing exactly when Consultar found no rows. Example:
    ''' commissions 1000 and 234.5 format as "$1,234.50".
    ''' </summary>
    Private Sub CalcularTotalGrilla()
        If IsNothing(gridComisiones.Datos) = False Then
            Dim total As Decimal = 0
            total = ListaComisiones.Sum(Function(v) v.ValorComision)

            lbValorTotal.Text = total.ToString("$#,##0.00")
        Else
            lbValorTotal.Text = "$0.00"
        End If
    End Sub

    ''' <summary>
    ''' The list must be emptied first because Consultar appends rows without clearing.
    ''' </summary>
    Private Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        ListaComisiones.Clear()
        Consultar()
    End Sub

    ''' <summary>
    ''' With the box checked the grid keeps only rows whose ValorComision is above zero. When
    ''' IsChecked is False the empty string removes the filter and every row shows again.
    ''' </summary>
    Private Sub chbExcluirVendedores_Checked(sender As Object, e As RoutedEventArgs)
        Dim filtro = ""
        If chbExcluirVendedores.IsChecked Then
            If Not String.IsNullOrWhiteSpace(filtro) Then filtro += " OR "
            filtro += "([ValorComision] > 0)"
        End If

        gridComisiones.grid.FilterString = filtro
    End Sub

    Private Sub btnExportar_Click(sender As Object, e As RoutedEventArgs)
        ' Exports the grid as currently shown, so the active filter applies to the file.
        gridComisiones.ExportarExcel("", Nothing)
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Order matters. Grid columns exist before any data, and the office list is loaded before the
    ''' entry office code is put in the box. Observable.Attach runs only after all three lists are
    ''' in place.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then

            CargarImagenesBotones()
            CrearGrillaComisiones()

            txbFechaDesde.ValordelControl = FechaDesde
            txbFechaHasta.ValordelControl = FechaHasta

            'oficinas
            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            Await CargarOficinas()
            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo

            'vendedores
            PeldenixCargando.SetText("Cargando Vendedores...", Me)
            Await CargarVendedores()

            'rango
            PeldenixCargando.SetText("Cargando Configuraciones...", Me)
            Await CargarConfiguraciones()
            PeldenixCargando.RemoveCargando(Me)

            ' Subscribing here lets later change notifications call UpdateFromObservable.
            Observable.Attach(Me)
            txbOficina.Enfocar()
            ' Set last, so if an awaited load throws the flag stays False and a later Loaded
            ' repeats the setup.
            CargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Each notification reloads only its own list; other event types are ignored. As an Async Sub,
    ''' the notifier does not wait for the reload to finish.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()

            Case TiposEventosObservables.ActualizarVendedores
                Await CargarVendedores()

            Case TiposEventosObservables.ActualizarRangoComision
                Await CargarConfiguraciones()

        End Select
    End Sub

    ''' <summary>
    ''' Always returns True. On failure it only shows the error, and the office box keeps whatever
    ''' list it had before.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim resOfi = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, Nothing))
        If resOfi.Item1.Resultado = ApiEstado.OK Then
            Me.txbOficina.ListaDatos = resOfi.Item2
        Else
            PeldenixMensaje.Mostrar(resOfi.Item1.DetalleTexto,
                                 "Error Cargando Oficinas",
                                 MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Both salesperson boxes get the same list instance that the Enter handlers read for their
    ''' defaults. On failure the previous list stays.
    ''' </summary>
    Private Async Function CargarVendedores() As Task(Of Boolean)
        Dim resVend = Await Task.Run(Function() ApiFacturacion.GetVendedores(0, Nothing, 0, 0, 0, False))
        If resVend.Item1.Resultado = ApiEstado.OK Then
            ListaVendedores = resVend.Item2
            Me.txbVendedorDesde.ListaDatos = ListaVendedores
            Me.txbVendedorHasta.ListaDatos = ListaVendedores
        Else
            PeldenixMensaje.Mostrar(resVend.Item1.DetalleTexto,
                                 "Error Cargando Vendedores",
                                 MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Only a successful, non-empty result replaces the items, and it then selects the first
    ''' configuration. A reload from Observable therefore resets the user's choice to the first
    ''' entry.
    ''' </summary>
    Private Async Function CargarConfiguraciones() As Task(Of Boolean)

        Dim resConf = Await Task.Run(Function() ApiFacturacion.GetRangoComisionVenta(0))
        If resConf.Item1.Resultado = ApiEstado.OK Then
            If resConf.Item2.Count > 0 Then
                Me.txbConfiguracion.ItemsSource = resConf.Item2
                Me.txbConfiguracion.ValordelControl = resConf.Item2.First().CodigoConfiguracion
            End If
        Else
            PeldenixMensaje.Mostrar(resConf.Item1.DetalleTexto,
                                 "Error Cargando Configuraciones",
                                 MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True

    End Function

    ''' <summary>
    ''' Validates every required field before stopping, so each empty one is flagged in the same
    ''' pass. With valid input, Consultar fetches the salespersons in range, the configuration lines
    ''' and the sales. It builds one commission row per salesperson and configuration line, then
    ''' binds the rows and updates the total.
    ''' </summary>
    Private Async Sub Consultar()
        Dim CdConf As Integer
        Dim VendDesde = 0
        Dim VendHasta = 0
        Dim OficinaConsult = 0
        Dim FechaDesdeCons As New Date
        Dim FechaHastaCosult As New Date
        Dim ErrorCampos As Boolean = False

        'FECHAS
        FechaDesdeCons = CDate(txbFechaDesde.ValordelControl)
        FechaHastaCosult = CDate(txbFechaHasta.ValordelControl)

        'OFICINA 
        If Not String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then : OficinaConsult = txbOficina.ValordelControl
        Else : txbOficina.TieneErrorControl = True : ErrorCampos = True
        End If

        'CONFIG 
        If Not String.IsNullOrWhiteSpace(txbConfiguracion.ValordelControl) Then : CdConf = CInt(txbConfiguracion.ValordelControl)
        Else : txbConfiguracion.TieneErrorControl = True : ErrorCampos = True
        End If

        'VEND DESDE
        If Not String.IsNullOrWhiteSpace(txbVendedorDesde.ValordelControl) Then : VendDesde = CInt(txbVendedorDesde.ValordelControl)
        Else : txbVendedorDesde.TieneErrorControl = True : ErrorCampos = True
        End If
        'VEND HASTA
        If Not String.IsNullOrWhiteSpace(txbVendedorHasta.ValordelControl) Then : VendHasta = CInt(txbVendedorHasta.ValordelControl)
        Else : txbVendedorHasta.TieneErrorControl = True : ErrorCampos = True
        End If
        ' The three API calls run one after another, each on a worker thread. The loading
        ' indicator stays up until the last one finishes.
        If Not ErrorCampos Then
            PeldenixCargando.SetCargando(Me, "Consultando Comisiones de Ventas...")


            ' Only salespersons whose codes fall in VendDesde..VendHasta are returned. Each of
            ' them gets rows even without sales.
            Dim RespVen = Await Task.Run(Function() ApiFacturacion.GetVendedores(0, Nothing, 0, VendDesde, VendHasta, False))
            Dim ResConf = Await Task.Run(Function() ApiFacturacion.GetRangoConfiguracionVenta(CdConf))
            ' Sales come back for the whole salesperson range in one call and are split per
            ' salesperson in the loop below.
            Dim resVentas = Await Task.Run(Function() ApiFacturacion.GetVentasVendedores(OficinaConsult, FechaDesdeCons, FechaHastaCosult, VendDesde, VendHasta))

            PeldenixCargando.RemoveCargando(Me)

            ' Results are checked in the order salespersons, configuration, sales. Only the first
            ' failing call's message is shown, and the grid is left untouched.
            If RespVen.Item1.Resultado = ApiEstado.OK Then
                If ResConf.Item1.Resultado = ApiEstado.OK Then
                    If resVentas.Item1.Resultado = ApiEstado.OK Then
                        ' Produces a cross product of salespersons and configuration lines: for
                        ' example, 3 salespersons and 4 lines give 12 rows.
                        For Each rowVendedor As Vendedor In RespVen.Item2

                            Dim LsVentasVend = resVentas.Item2.Where(Function(v) v.Vendedor = rowVendedor.CodVendedor).ToList
                            Dim RowComision As New ComisionVendedorVentas

                            For Each row As RangoComisionVentasConfig In ResConf.Item2

                                RowComision.Vend = rowVendedor.CodVendedor
                                RowComision.NombreVendedor = rowVendedor.Nombre
                                RowComision.Tipo = row.Tipo
                                RowComision.Codigo = row.Codigo.ToString
                                RowComision.NombreProducto = row.Descripcion
                                RowComision.Porcentaje = row.Porcentaje
                                RowComision.BaseMinima = row.BaseMinima

                                ' A salesperson with no sales keeps only the identifying fields
                                ' and the configured percentage and minimum; all amounts stay at
                                ' their defaults.
                                If LsVentasVend.Count > 0 Then
                                    Dim ListVentasFiltradas As New List(Of VentasVendedor)
                                    ' Tipo picks the match key: C is category, M is brand, and P
                                    ' or S is product. Any other type counts all of that
                                    ' salesperson's sales.
                                    If row.Tipo = "C" Then
                                        ListVentasFiltradas = LsVentasVend.Where(Function(c) c.Categoria = row.Codigo).ToList
                                    ElseIf row.Tipo = "M" Then
                                        ListVentasFiltradas = LsVentasVend.Where(Function(c) c.Marca = row.Codigo).ToList
                                    ElseIf row.Tipo = "P" Or row.Tipo = "S" Then
                                        ListVentasFiltradas = LsVentasVend.Where(Function(c) c.Producto = row.Codigo).ToList
                                    Else
                                        ListVentasFiltradas = LsVentasVend
                                    End If
                                    ' If no sales match the line, the amount fields and
                                    ' ValorComision stay at their defaults.
                                    If ListVentasFiltradas.Count > 0 Then

                                        '//////////////////////////////////////////////
                                        Dim VentaCantidad = ListVentasFiltradas.Where(Function(c) c.TipoDoc = "VE").Sum(Function(c) c.Cantidad)
                                        Dim VentaValor = ListVentasFiltradas.Where(Function(c) c.TipoDoc = "VE").Sum(Function(c) c.ValorVenta)
                                        Dim VentaIva = ListVentasFiltradas.Where(Function(c) c.TipoDoc = "VE").Sum(Function(c) c.ValorIva)
                                        Dim VentaTotal = ListVentasFiltradas.Where(Function(c) c.TipoDoc = "VE").Sum(Function(c) c.ValorTotal)

                                        Dim DevCantidad = ListVentasFiltradas.Where(Function(c) c.TipoDoc = "DV").Sum(Function(c) c.Cantidad)
                                        Dim DevValor = ListVentasFiltradas.Where(Function(c) c.TipoDoc = "DV").Sum(Function(c) c.ValorVenta)
                                        Dim DevIva = ListVentasFiltradas.Where(Function(c) c.TipoDoc = "DV").Sum(Function(c) c.ValorIva)
                                        Dim DevTotal = ListVentasFiltradas.Where(Function(c) c.TipoDoc = "DV").Sum(Function(c) c.ValorTotal)
                                        '//////////////////////////////////////////////

                                        Dim ValorTotalValor As Decimal = VentaValor - DevValor
                                        ' The net value excludes IVA. Example: VentaValor 1000 and
                                        ' DevValor 200 give 800; with BaseMinima 300 the base is
                                        ' 500.
                                        Dim BaseCalculo As Decimal = ValorTotalValor - row.BaseMinima

                                        RowComision.VentaCantidad = VentaCantidad
                                        RowComision.VentaValor = VentaValor
                                        RowComision.VentaIva = VentaIva
                                        RowComision.VentaTotal = VentaTotal

                                        RowComision.DevolucionCantidad = DevCantidad
                                        RowComision.DevolucionValor = DevValor
                                        RowComision.DevolucionIva = DevIva
                                        RowComision.DevolucionTotal = DevTotal

                                        RowComision.TotalCantidad = VentaCantidad - DevCantidad
                                        RowComision.TotalValor = ValorTotalValor
                                        RowComision.TotalIva = VentaIva - DevIva
                                        RowComision.TotalTotal = VentaTotal - DevTotal

                                        ' A net below the minimum clamps to zero instead of giving
                                        ' a negative commission; for example, BaseMinima 900
                                        ' against 800 gives 0.
                                        RowComision.BaseCalculo = IIf(BaseCalculo < 0, 0, BaseCalculo)

                                        Dim ValorComision As Decimal = 0

                                        ' The commission is Porcentaje percent of BaseCalculo, so
                                        ' 2.5 on 500 gives 12.5. A zero or negative percentage
                                        ' yields 0.
                                        If row.Porcentaje > 0 Then
                                            ValorComision = (row.Porcentaje / 100) * RowComision.BaseCalculo
                                        End If

                                        RowComision.ValorComision = ValorComision
                                    End If
                                End If

                                Me.ListaComisiones.Add(RowComision)
                                ' A fresh object is needed because the one just added is still
                                ' referenced by the list; reusing it would overwrite that row.
                                RowComision = New ComisionVendedorVentas

                            Next

                        Next

                        If Me.ListaComisiones.Count > 0 Then
                            ' Datos is cleared before it is reassigned, because ListaComisiones is
                            ' the same object on every search and the grid must see a new
                            ' assignment.
                            Me.gridComisiones.Datos = Nothing
                            Me.gridComisiones.Datos = Me.ListaComisiones
                            Me.btnInforme.IsEnabled = True
                            Me.btnExportar.IsEnabled = True
                        Else
                            Me.gridComisiones.Datos = Nothing
                            Me.btnInforme.IsEnabled = False
                            Me.btnExportar.IsEnabled = False
                        End If

                        ' Called after binding, because it reads Datos to decide between summing
                        ' and showing "$0.00".
                        CalcularTotalGrilla()
                    Else
                        PeldenixMensaje.Mostrar(resVentas.Item1.DetalleTexto,
                                     "Error Cargando Comisiones",
                                     MessageBoxButton.OK, MessageBoxImage.Error)
                    End If
                Else
                    PeldenixMensaje.Mostrar(ResConf.Item1.DetalleTexto,
                                     "Error Cargando Configuraciones",
                                     MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            Else
                PeldenixMensaje.Mostrar(RespVen.Item1.DetalleTexto,
                                     "Error Cargando Vendedores",
                                     MessageBoxButton.OK, MessageBoxImage.Error)
            End If

        End If

    End Sub

    Private Async Sub btnInforme_Click(sender As Object, e As RoutedEventArgs)
        If Me.ListaComisiones.Count > 0 Then
            ' Dates are read from the boxes at click time, so edits made after the last search
            ' reach the report while the rows do not change.
            Dim FechaDesde = Me.txbFechaDesde.ValordelControl
            Dim FechaHasta = Me.txbFechaHasta.ValordelControl
            ' The selected configuration item is passed as a RangoComisionVentas alongside the
            ' computed rows.
            Dim objRngVentas As RangoComisionVentas = Me.txbConfiguracion.SelectedItem
            Dim rptVendVentas As DevExpress.XtraReports.UI.XtraReport
            PeldenixCargando.SetCargando(Me, "Generando Informe...")
            ' The report is built on a worker thread and then previewed once the loading indicator
            ' is removed.
            rptVendVentas = Await Task.Run(Function() ReportControllerFacturacion.GetRptInformeComisionesVendedorVentas(Parametros.GetReportSesion, FechaDesde, FechaHasta, Me.ListaComisiones, objRngVentas))
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(rptVendVentas, Nothing, True)
        End If
    End Sub

#End Region

End Class
