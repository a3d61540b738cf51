' A WPF user control that shows one of four purchase or sales reports. The report is chosen by the
' menu parameter string: an exact "compra", or a parameter containing "factura", "formapago" or
' "tipoiva". On load it reads that parameter once, hides the filters the report does not use,
' builds the columns of the main grid and, except for "tipoiva", the payment-method grid, loads
' lookup lists from the API and subscribes to Observable. Buscar reads the filters and calls one
' Consultar method, which runs the API call on the thread pool behind a loading overlay and binds
' the result tuple's Item2 to the main grid and Item3 to the payment grid. Sales results are also
' kept in list fields so printing can build dedicated reports, while purchases print straight from
' the grid. Load, search, print, checkbox and observer code test the parameter in the same order
' (compra, factura, formapago, tipoiva), so a parameter matching several substrings is handled by
' the first match.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports DevExpress.Data
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports MelnoLia
Imports AlbeNor

Public Class frmInformesComprasVentas
    Inherits UserControl
    Implements VelraRo.IObserver


    ''' <summary>
    ''' Computed once at construction from Parametros.FechaTrabajo: the first day of the working
    ''' month. Both date fields are ReadOnly, so Limpiar restores these values even if the working
    ''' date changes later.
    ''' </summary>
    Private ReadOnly FechaDesde As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
    ''' <summary>
    ''' The working date rebuilt from year, month and day only, which drops any time part. For a
    ''' working date on the 17th of a month, FechaDesde is day 1 and FechaHasta is day 17, both at
    ''' midnight.
    ''' </summary>
    Private ReadOnly FechaHasta As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, Parametros.FechaTrabajo.Day)
    ''' <summary>
    ''' Set in UserControl_Loaded from the control's tag. Every handler that tests Parametro relies
    ''' on Loaded having run first.
    ''' </summary>
    Private menuActual As AlbeNor.PeldenixMenu
    ''' <summary>
    ''' Set at the end of the first Loaded run so the one-time setup is skipped when WPF raises
    ''' Loaded again, for example after the control is re-added to the visual tree.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Holds the rows of the last successful sales-by-invoice search. Printing builds its report
    ''' from this list, not from the grid. It starts empty, so the Count check in the print handler
    ''' prints nothing before a search.
    ''' </summary>
    Private InformeVentasFactura As New List(Of InformeVentasFactura)
    ''' <summary>
    ''' Rows of the last successful payment-method search, used by the print handler in the same
    ''' way.
    ''' </summary>
    Private InformeVentasFormaPago As New List(Of InformeVentasFormaPago)
    ''' <summary>
    ''' Rows of the last successful VAT-type search. Only the print handler reads it back.
    ''' </summary>
    Private InformeVentasTipoIva As New List(Of InformeVentasTipoIva)

    ''' <summary>
    ''' Toolbar icons come from pack URIs relative to the AlbeNor assembly's embedded resources, so
    ''' that assembly must be referenced at run time.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        Me.ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        Me.ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        Me.ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Main-grid columns for the purchase report. Each Dato must match a property name on the rows
    ''' the API returns in Item2, because the grid binds by that name. The money columns use
    ''' DecimalCondicionado and right alignment.
    ''' </summary>
    Private Sub CrearGrillaInformeCompras()
        Dim ColumnasGrilla As ListaColumnaGrilla

        ColumnasGrilla = New ListaColumnaGrilla
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Identificacion", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N0", .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "NombreCliente", .Titulo = "Nombre del Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "TipoDoc", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "TipoComp", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Costo", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "ValorIva", .Titulo = "Valor Iva", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "ValorTotal", .Titulo = "Valor Compra", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})

        ' Columns are assigned before sorting so the column named in SortBy exists on the grid.
        gridInforme.Columnas = ColumnasGrilla
        gridInforme.grid.SortBy("TipoComp")

        gridInforme.Titulo = "Compras por Factura"
    End Sub

    ''' <summary>
    ''' Main-grid columns for sales by invoice. This is the only grid that defines CodVendedor, the
    ''' field CheckBox_Checked groups on when chbAgrupar is checked, and chbAgrupar stays visible
    ''' only for this report.
    ''' </summary>
    Private Sub CrearGrillaInformeVentasFactura()
        Dim ColumnasGrilla As ListaColumnaGrilla

        ColumnasGrilla = New ListaColumnaGrilla
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Identificacion", .Titulo = "Identificación", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N0", .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "NombreCliente", .Titulo = "Nombre del Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "TipoComp", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Fecha", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.FechaHora, .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Numero", .Titulo = "Numero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "TotalMov", .Titulo = "Movs", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "TipoDoc", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "CodVendedor", .Titulo = "Cod Vend.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Vendedor", .Titulo = "Vendedor", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "ValorIva", .Titulo = "Valor Iva", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "ValorTotal", .Titulo = "Valor Total", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})

        gridInforme.Columnas = ColumnasGrilla
        gridInforme.grid.SortBy("TipoComp")

        gridInforme.Titulo = "Ventas por Factura"
    End Sub

    ''' <summary>
    ''' Main-grid columns for the payment-method report. They match the invoice layout except for
    ''' the missing Estado column and the Numero header, and rows are sorted by Numero instead of
    ''' TipoComp.
    ''' </summary>
    Private Sub CrearGrillaInformeVentasFormaPago()
        Dim ColumnasGrilla As ListaColumnaGrilla

        ColumnasGrilla = New ListaColumnaGrilla
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Identificacion", .Titulo = "Identificación", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N0", .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "NombreCliente", .Titulo = "Nombre del Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "TipoComp", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Fecha", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.FechaHora, .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Numero", .Titulo = "Factura", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "TotalMov", .Titulo = "Movs", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "TipoDoc", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "CodVendedor", .Titulo = "Cod Vend.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Vendedor", .Titulo = "Vendedor", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "ValorIva", .Titulo = "Valor Iva", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "ValorTotal", .Titulo = "Valor Total", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})

        gridInforme.Columnas = ColumnasGrilla
        gridInforme.grid.SortBy("Numero")

        gridInforme.Titulo = "Facturas por Vendedor"
    End Sub

    ''' <summary>
    ''' Main-grid columns for the VAT-type report, bound to per-product fields such as Producto,
    ''' PorcIva, Cantidad and Descuento instead of per-document totals.
    ''' </summary>
    Private Sub CrearGrillaInformeVentasTipoIva()
        Dim ColumnasGrilla As ListaColumnaGrilla

        ColumnasGrilla = New ListaColumnaGrilla
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Documento", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Fecha", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.FechaHora, .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "TipodeIva", .Titulo = "Tipo de Iva", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "PorcIva", .Titulo = "% Iva", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "TablaImp", .Titulo = "TablaIva", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "ValorVenta", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "ValorIva", .Titulo = "ValorIva", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "ValorImp", .Titulo = "ValorIMP", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Descuento", .Titulo = "Descuento", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "ValorTotal", .Titulo = "ValorTotal", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "TipoDoc", .Titulo = "Tipo Doc", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "NombreIva", .Titulo = "Nombre del Iva", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})

        gridInforme.Columnas = ColumnasGrilla
        gridInforme.Titulo = "Ventas por Tipo de Iva"
        ' Columns.Item finds the column by field name, so this lookup only works after Columnas
        ' has been assigned above.
        gridInforme.grid.SortBy(gridInforme.grid.Columns.Item("Documento"), ColumnSortOrder.Ascending)
    End Sub

    ''' <summary>
    ''' Builds the secondary grid of payment-method totals. The Tipo column is added, and sorted on,
    ''' only for the "formapago" report. The two Contains checks test the same condition, so the
    ''' Tipo sort is requested only when that column exists. Other reports get just Nombre and Valor
    ''' sorted by Nombre. It reads menuActual, so it must run after Loaded has set it.
    ''' </summary>
    Private Sub CrearGrillaFormasPago()
        Dim ColumnasGrilla As ListaColumnaGrilla

        ColumnasGrilla = New ListaColumnaGrilla
        If menuActual.Parametro.Contains("formapago") Then
            ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Tipo", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        End If

        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})

        gridFormasPago.Columnas = ColumnasGrilla

        If menuActual.Parametro.Contains("formapago") Then
            gridFormasPago.grid.SortBy("Tipo")
            gridFormasPago.grid.SortBy("Nombre")
        Else
            gridFormasPago.grid.SortBy("Nombre")
        End If
    End Sub


    ''' <summary>
    ''' Resets the filters to the dates captured at construction, office 0 and empty vendor, cost
    ''' center and tax type, and unbinds both grids. The Compras, Ventas and Devoluciones checkboxes
    ''' and the stored result lists are left as they are, so a print after clearing still uses the
    ''' last search results.
    ''' </summary>
    Private Sub Limpiar()
        Me.txbFechaDesde.ValordelControl = FechaDesde
        Me.txbFechaHasta.ValordelControl = FechaHasta
        Me.txbOficina.ValordelControl = 0
        Me.txbVendedor.ValordelControl = Nothing
        Me.txbCentroCosto.ValordelControl = Nothing
        Me.txbTipoImpuesto.ValordelControl = Nothing
        cbxFormaPago.ValordelControl = "todas"
        chbAgrupar.IsChecked = False
        gridInforme.Datos = Nothing
        gridFormasPago.Datos = Nothing
    End Sub
    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub
    ''' <summary>
    ''' Reads the filters and calls the query method for the current report. Office and vendor stay
    ''' 0 when their controls are blank or whitespace, and tax type and cost center are read only
    ''' for the "tipoiva" report. The Consultar methods are Async Sub, so this returns before the
    ''' data arrives.
    ''' </summary>
    Private Sub Buscar()
        Dim FechaDesde = Me.txbFechaDesde.ValordelControl
        Dim FechaHasta = Me.txbFechaHasta.ValordelControl
        Dim Compras = Me.chbCompras.IsChecked
        Dim Ventas = Me.chbVentas.IsChecked
        Dim Devoluciones = Me.chbDevoluciones.IsChecked
        Dim oficina As Integer = 0
        Dim vendedor As Integer = 0
        Dim Impuesto As Integer = 0
        Dim centrocosto As Integer = 0

        If Not String.IsNullOrWhiteSpace(Me.txbOficina.ValordelControl) Then oficina = Me.txbOficina.ValordelControl
        If Not String.IsNullOrWhiteSpace(Me.txbVendedor.ValordelControl) Then vendedor = Me.txbVendedor.ValordelControl

        ' "compra" must match exactly, while the sales reports match by substring. The branch
        ' order therefore decides which report a parameter like "ventas_factura_formapago" runs.
        If menuActual.Parametro = "compra" Then
            ConsultarInformeCompras(FechaDesde, FechaHasta, Compras, Devoluciones, oficina)
        ElseIf menuActual.Parametro.Contains("factura") Then
            ConsultarInformeVentasFactura(FechaDesde, FechaHasta, Ventas, Devoluciones, oficina, vendedor)
        ElseIf menuActual.Parametro.Contains("formapago") Then
            ' The payment-method combo value is passed through as-is. Limpiar and Loaded set it to
            ' "todas".
            Dim formaPago = Me.cbxFormaPago.ValordelControl
            ConsultarInformeVentasFormaPago(FechaDesde, FechaHasta, Ventas, Devoluciones, oficina, vendedor, formaPago)
        ElseIf menuActual.Parametro.Contains("tipoiva") Then
            If Not String.IsNullOrWhiteSpace(Me.txbTipoImpuesto.ValordelControl) Then Impuesto = Me.txbTipoImpuesto.ValordelControl
            If Not String.IsNullOrWhiteSpace(Me.txbCentroCosto.ValordelControl) Then centrocosto = Me.txbCentroCosto.ValordelControl

            ConsultarInformeVentasTipoIva(FechaDesde, FechaHasta, Ventas, Devoluciones, oficina, Impuesto, centrocosto)
        End If
    End Sub
    Private Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Buscar()
    End Sub
    ''' <summary>
    ''' The three Unchecked handlers keep at least one of the document kind and Devoluciones
    ''' selected. Unchecking Compras or Ventas turns Devoluciones on. Unchecking Devoluciones turns
    ''' the report's main kind back on. Example: in the purchase report, unchecking Compras leaves
    ''' Devoluciones checked, and then unchecking Devoluciones re-checks Compras.
    ''' </summary>
    Private Sub chbCompras_Unchecked(sender As Object, e As RoutedEventArgs)
        If Not Me.chbDevoluciones.IsChecked Then Me.chbDevoluciones.IsChecked = True
    End Sub
    Private Sub chbVentas_Unchecked(sender As Object, e As RoutedEventArgs)
        If Not Me.chbDevoluciones.IsChecked Then Me.chbDevoluciones.IsChecked = True
    End Sub
    ''' <summary>
    ''' The purchase report pairs Devoluciones with Compras and every sales report pairs it with
    ''' Ventas, because the other checkbox is hidden.
    ''' </summary>
    Private Sub chbDevoluciones_Unchecked(sender As Object, e As RoutedEventArgs)
        If menuActual.Parametro = "compra" Then
            If Not Me.chbCompras.IsChecked Then Me.chbCompras.IsChecked = True
        Else
            If Not Me.chbVentas.IsChecked Then Me.chbVentas.IsChecked = True
        End If
    End Sub
    ''' <summary>
    ''' Exports whatever the main grid currently shows, including the user's sorting and grouping,
    ''' through the grid control's own Excel export.
    ''' </summary>
    Private Sub gridInforme_PresionaBotonExportar(sender As Object, e As System.ComponentModel.CancelEventArgs)
        gridInforme.ExportarExcel("", Nothing)
    End Sub
    Private Sub gridFormasPago_PresionaBotonExportar(sender As Object, e As System.ComponentModel.CancelEventArgs)
        gridFormasPago.ExportarExcel("", Nothing)
    End Sub
    ''' <summary>
    ''' Closes the hosting window through PeldenixVentana, passing this control as the content to
    ''' close.
    ''' </summary>
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    ''' <summary>
    ''' Reads chbAgrupar's current state instead of assuming it was checked, so the same handler can
    ''' both group and ungroup. Grouping uses CodVendedor and then expands every group so rows stay
    ''' visible.
    ''' </summary>
    Private Sub CheckBox_Checked(sender As Object, e As RoutedEventArgs)
        If Me.chbAgrupar.IsChecked Then
            gridInforme.AgregarAgrupamiento("CodVendedor")
            gridInforme.grid.ExpandAllGroups()
        Else
            gridInforme.grid.ClearGrouping()
        End If
    End Sub
    ''' <summary>
    ''' Enter on the end date jumps to Buscar only when both the payment-method combo and the cost
    ''' center box are hidden, which is true for "compra" and "factura". In the other reports one of
    ''' those controls follows, and its own Enter handler moves focus to Buscar.
    ''' </summary>
    Private Sub txbFechaHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            If Me.cbxFormaPago.Visibility = Visibility.Collapsed And Me.txbCentroCosto.Visibility = Visibility.Collapsed Then
                Helpers.EnfocarControlAsync(btnBuscar)
            End If
        End If
    End Sub
    Private Sub cbxFormaPago_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnBuscar)
        End If
    End Sub
    Private Sub txbCentroCosto_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnBuscar)
        End If
    End Sub

    ''' <summary>
    ''' Fetches the office list on the thread pool and resets the selection to office 0. On an API
    ''' error it shows the detail text and leaves the previous list. It returns True either way, so
    ''' awaiting callers only learn that the call finished, not whether it succeeded.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim responseOficinas = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))
        If responseOficinas.Item1.Resultado = ApiEstado.OK Then
            Me.txbOficina.ListaDatos = responseOficinas.Item2
            Me.txbOficina.ValordelControl = 0
        Else
            AlbeNor.PeldenixMensaje.Mostrar(responseOficinas.Item1.DetalleTexto, "Error cargando Oficinas", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Loads the vendor lookup list. Unlike the office loader, it does not reset the current
    ''' selection, and it returns True on failure too.
    ''' </summary>
    Private Async Function CargarVendedores() As Task(Of Boolean)
        Dim response = Await Task.Run(Function() ApiFacturacion.GetVendedores(0, True, 0, 0, 0, False))
        If response.Item1.Resultado = ApiEstado.OK Then
            Me.txbVendedor.ListaDatos = response.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "Error consultando vendedores", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Loads the cost center lookup list, which only the "tipoiva" report shows. It reports errors
    ''' in a message box and still returns True.
    ''' </summary>
    Private Async Function CargarCentrosCosto() As Task(Of Boolean)
        Dim response = Await Task.Run(Function() ApiContabilidad.GetCentroCosto(0, True))
        If response.Item1.Resultado = ApiEstado.OK Then
            Me.txbCentroCosto.ListaDatos = response.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "Error consultando centros de costo", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Loads the tax types offered in txbTipoImpuesto. The print handler later uses the selected
    ''' type's description as text for the VAT report.
    ''' </summary>
    Private Async Function CargarTiposImpuestos() As Task(Of Boolean)
        Dim response = Await Task.Run(Function() ApiFacturacion.GetIvaTipo(0, Nothing, Nothing))
        If response.Item1.Resultado = ApiEstado.OK Then
            Me.txbTipoImpuesto.ListaDatos = response.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "Error consultando tipos de impuesto", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Async Sub, so errors in the awaited call cannot reach Buscar. The overlay is removed before
    ''' the result is checked, so an error message appears without it. The purchase rows go only to
    ''' the grid, not to a field, which is why printing this report reads the grid.
    ''' </summary>
    Private Async Sub ConsultarInformeCompras(fechaDesde As Date, fechaHasta As Date, compras As Boolean, devoluciones As Boolean, oficina As Integer)
        PeldenixCargando.SetCargando(Me, "Cargando Informe de Compras por Factura...")
        Dim responseDocumentos = Await Task.Run(Function() ApiFacturacion.GetInformeCompraFactura(fechaDesde, fechaHasta, compras, devoluciones, oficina))
        PeldenixCargando.RemoveCargando(Me)
        If responseDocumentos.Item1.Resultado = ApiEstado.OK Then
            gridFormasPago.Datos = responseDocumentos.Item3
            gridInforme.Datos = responseDocumentos.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(responseDocumentos.Item1.DetalleTexto, "Error cargando Informe de Compras por Factura", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
    End Sub

    ''' <summary>
    ''' Stores the sales-by-invoice rows in InformeVentasFactura before binding them, so the print
    ''' handler can reuse exactly what the grid shows. The payment-method totals from Item3 fill the
    ''' second tab.
    ''' </summary>
    Private Async Sub ConsultarInformeVentasFactura(fechaDesde As Date, fechaHasta As Date, ventas As Boolean, devoluciones As Boolean, oficina As Integer, vendedor As Integer)
        PeldenixCargando.SetCargando(Me, "Cargando Informe de Ventas por Factura...")
        Dim responseInformeVentasFactura = Await Task.Run(Function() ApiFacturacion.GetInformeVentasFactura(fechaDesde, fechaHasta, ventas, devoluciones, oficina, vendedor))
        PeldenixCargando.RemoveCargando(Me)
        If responseInformeVentasFactura.Item1.Resultado = ApiEstado.OK Then
            InformeVentasFactura = responseInformeVentasFactura.Item2
            gridInforme.Datos = InformeVentasFactura
            gridFormasPago.Datos = responseInformeVentasFactura.Item3
        Else
            AlbeNor.PeldenixMensaje.Mostrar(responseInformeVentasFactura.Item1.DetalleTexto, "Error cargando Informe de Ventas por Factura", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the invoice query plus the payment-method filter. The rows are kept in
    ''' InformeVentasFormaPago for printing.
    ''' </summary>
    Private Async Sub ConsultarInformeVentasFormaPago(fechaDesde As Date, fechaHasta As Date, ventas As Boolean, devoluciones As Boolean, oficina As Integer, vendedor As Integer, formapago As String)
        PeldenixCargando.SetCargando(Me, "Cargando Informe de Ventas por Forma de Pago...")
        Dim responseInformeVentasFormaPago = Await Task.Run(Function() ApiFacturacion.GetInformeVentasFormaPago(fechaDesde, fechaHasta, ventas, devoluciones, oficina, vendedor, formapago))
        PeldenixCargando.RemoveCargando(Me)
        If responseInformeVentasFormaPago.Item1.Resultado = ApiEstado.OK Then
            InformeVentasFormaPago = responseInformeVentasFormaPago.Item2
            gridInforme.Datos = InformeVentasFormaPago
            gridFormasPago.Datos = responseInformeVentasFormaPago.Item3
        Else
            AlbeNor.PeldenixMensaje.Mostrar(responseInformeVentasFormaPago.Item1.DetalleTexto, "Error cargando Informe de Ventas por Forma de Pago", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
    End Sub
    ''' <summary>
    ''' The cost center comes from Buscar as an Integer, becomes a String in this parameter and is
    ''' turned back by CInt, so blank input arrives as 0. Only Item2 is bound, because the
    ''' payment-method tab is hidden for this report.
    ''' </summary>
    Private Async Sub ConsultarInformeVentasTipoIva(fechaDesde As Date, fechaHasta As Date, ventas As Boolean, devoluciones As Boolean, oficina As Integer, impuesto As Integer, centrocosto As String)
        PeldenixCargando.SetCargando(Me, "Cargando Informe de Ventas por Tipo de Iva...")
        Dim responseinformeVentasTipoIva = Await Task.Run(Function() ApiFacturacion.GetInformeVentasTipoIva(fechaDesde, fechaHasta, ventas, devoluciones, oficina, impuesto, CInt(centrocosto)))
        PeldenixCargando.RemoveCargando(Me)
        If responseinformeVentasTipoIva.Item1.Resultado = ApiEstado.OK Then
            InformeVentasTipoIva = responseinformeVentasTipoIva.Item2
            gridInforme.Datos = InformeVentasTipoIva
        Else
            AlbeNor.PeldenixMensaje.Mostrar(responseinformeVentasTipoIva.Item1.DetalleTexto, "Error cargando Informe de Ventas por Tipo de Iva", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
    End Sub

    ''' <summary>
    ''' Builds a printable report for the current report type. Dates, payment method and grouping
    ''' are re-read from the controls at print time, so they describe the current inputs rather than
    ''' those of the last search.
    ''' </summary>
    Private Async Sub gridInforme_PresionaBotonImprimir(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Dim reporte As DevExpress.XtraReports.UI.XtraReport = Nothing
        Dim FechaDesde = Me.txbFechaDesde.ValordelControl
        Dim FechaHasta = Me.txbFechaHasta.ValordelControl
        Dim FormaPago = Me.cbxFormaPago.ValordelControl
        Dim Agruparvend = Me.chbAgrupar.IsChecked
        ' When no office is selected, a new default Oficina is kept, so its default Codigo and
        ' Nombre go to the queries and report headers.
        Dim oficina As Oficina = New Oficina
        Dim TipodeIva As String = ""

        If Not (IsNothing(Me.txbOficina.ItemSeleccionado)) Then
            oficina = Me.txbOficina.ItemSeleccionado
        End If
        ' The tax-type label is the control's display text, taken only when an item is selected;
        ' otherwise it stays an empty string.
        If Not (IsNothing(Me.txbTipoImpuesto.ItemSeleccionado)) Then
            TipodeIva = Me.txbTipoImpuesto.DescripciondelControl
        End If

        ' Purchases have no dedicated report: a generic report is generated from the main grid's
        ' current layout and rows.
        If menuActual.Parametro = "compra" Then
            PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
            reporte = Await ReportHelper.GetReporteFromGrilla(gridInforme, "Informe de Compras por Factura", Nothing, False, "", Nothing, Nothing)
            PeldenixCargando.RemoveCargando(Me)
            AlbeNor.PeldenixRptVisualizar.PrevisualizarReporte(reporte, Nothing, True)
        ElseIf menuActual.Parametro.Contains("factura") Then
            ' Skips printing when the last invoice search returned nothing or none has run. Before
            ' building the report it fetches the daily sales summary for the same dates and
            ' office, and any API error stops the print.
            If InformeVentasFactura.Count > 0 Then
                PeldenixCargando.SetCargando(Me, "Preparando consultas reporte...")
                Dim consultaMovimientos = Await Task.Run(Function() ApiFacturacion.GetResumenDiarioVentas(CDate(FechaDesde), CDate(FechaHasta), oficina.Codigo, 0, Nothing))
                PeldenixCargando.RemoveCargando(Me)
                If consultaMovimientos.Item1.Resultado <> ApiEstado.OK Then
                    AlbeNor.PeldenixMensaje.Mostrar(consultaMovimientos.Item1.DetalleTexto, "Error consultando movimientos", MessageBoxButton.OK, MessageBoxImage.Hand)
                    Exit Sub
                End If
                Dim movimientos = consultaMovimientos.Item2
                PeldenixCargando.SetCargando(Me, "Preparando La Impresión de los movimientos...")
                ' The report joins the stored invoice rows with the fetched movements.
                ' Agruparvend.Value passes the grouping checkbox state so the report can group by
                ' vendor like the grid.
                Dim reporteVentas = Await Task.Run(Function() ReportControllerFacturacion.GetRptInformeVentasFactura(Parametros.GetReportSesion, Me.InformeVentasFactura, movimientos, CDate(FechaDesde), CDate(FechaHasta), oficina.Nombre, Agruparvend.Value))
                PeldenixCargando.RemoveCargando(Me)
                AlbeNor.PeldenixRptVisualizar.PrevisualizarReporte(reporteVentas, Nothing, True)
            End If
        ElseIf menuActual.Parametro.Contains("formapago") Then
            If InformeVentasFormaPago.Count > 0 Then
                PeldenixCargando.SetCargando(Me, "Preparando consultas reporte...")
                ' The payment-method summary is requested with the "VE" document code and the
                ' selected payment method string. An error aborts the print before any report is
                ' built.
                Dim consultaMovimientos = Await Task.Run(Function() ApiFacturacion.GetResumenFormaPago(CDate(FechaDesde), CDate(FechaHasta), "VE", oficina.Codigo, 0, CStr(FormaPago), True, Nothing))
                PeldenixCargando.RemoveCargando(Me)
                If consultaMovimientos.Item1.Resultado <> ApiEstado.OK Then
                    AlbeNor.PeldenixMensaje.Mostrar(consultaMovimientos.Item1.DetalleTexto, "Error consultando movimientos", MessageBoxButton.OK, MessageBoxImage.Hand)
                    Exit Sub
                End If
                Dim movimientos = consultaMovimientos.Item2
                PeldenixCargando.SetCargando(Me, "Preparando La Impresión de los movimientos...")
                Dim reporteVentas = Await Task.Run(Function() ReportControllerFacturacion.GetRptInformeVentasFormaPago(Parametros.GetReportSesion, Me.InformeVentasFormaPago, movimientos, CDate(FechaDesde), CDate(FechaHasta), oficina.Nombre, CStr(FormaPago)))
                PeldenixCargando.RemoveCargando(Me)
                AlbeNor.PeldenixRptVisualizar.PrevisualizarReporte(reporteVentas, Nothing, True)
            End If
        ElseIf menuActual.Parametro.Contains("tipoiva") Then
            ' The VAT report needs no extra query: it is built from the stored rows, the dates,
            ' the office name and the tax-type description.
            If InformeVentasTipoIva.Count > 0 Then
                PeldenixCargando.SetCargando(Me, "Preparando La Impresión de los movimientos...")
                Dim reporteVentas = Await Task.Run(Function() ReportControllerFacturacion.GetRptInformeVentasTipoiva(Parametros.GetReportSesion, Me.InformeVentasTipoIva, CDate(FechaDesde), CDate(FechaHasta), oficina.Nombre, TipodeIva))
                PeldenixCargando.RemoveCargando(Me)
                AlbeNor.PeldenixRptVisualizar.PrevisualizarReporte(reporteVentas, Nothing, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints the payment-method grid as shown, using the grid's title (set in Loaded) as the
    ''' report title.
    ''' </summary>
    Private Async Sub gridFormasPago_PresionaBotonImprimir(sender As Object, e As System.ComponentModel.CancelEventArgs)
        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        Dim reporte = Await ReportHelper.GetReporteFromGrilla(gridFormasPago, gridFormasPago.Titulo, Nothing, False, "", Nothing, Nothing)
        PeldenixCargando.RemoveCargando(Me)
        AlbeNor.PeldenixRptVisualizar.PrevisualizarReporte(reporte, Nothing, True)
    End Sub

    ''' <summary>
    ''' Selecting a row opens its document. The row's Secuencial is read through late binding, the
    ''' document is fetched by that number, and a sales invoice report is rendered from it. Nothing
    ''' happens when the selection is cleared.
    ''' </summary>
    Private Async Sub gridInforme_SeleccionaItem(sender As Object, e As EventArgs)
        Dim itemSeleccionado = gridInforme.ItemSeleccionado
        If IsNothing(itemSeleccionado) Then Exit Sub
        Dim response As (VelraRo.ApiResponse, DocumentoInventarioConsulta)
        PeldenixCargando.SetCargando(Me, "Consultando Documento...")
        ' CInt converts the late-bound Secuencial before the call, so a row without a numeric
        ' Secuencial fails here, not in the API.
        response = Await Task.Run(Function() ApiFacturacion.GetDocumentoPorSecuencial(CInt(itemSeleccionado.Secuencial), "", 0, Nothing))
        PeldenixCargando.RemoveCargando(Me)
        If response.Item1.Resultado = VelraRo.ApiEstado.OK Then
            PeldenixCargando.SetCargando(Me, "Generando Reporte...")
            Dim reporte = Await Task.Run(Function() ReportControllerFacturacion.GetRptFacturaDeVentas(response.Item2, Parametros.GetReportSesion, False))
            PeldenixCargando.RemoveCargando(Me)
            AlbeNor.PeldenixRptVisualizar.PrevisualizarReporte(reporte, "Documento", True)
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "Error Generando Reporte", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
    End Sub

    ''' <summary>
    ''' One-time setup, guarded by cargoForm. The menu tag must be read first, because every later
    ''' step branches on its Parametro.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not Me.cargoForm Then
            CargarImagenesFormulario()
            Me.menuActual = Helpers.GetTagPeldenixMenu(Me)

            Me.txbFechaDesde.ValordelControl = Me.FechaDesde
            Me.txbFechaHasta.ValordelControl = Me.FechaHasta

            ' Each branch checks the report's main document kind, hides the filters that report's
            ' Buscar path does not read, titles the tab and grid, and builds the grid columns.
            ' Only then does it load the lookups that report uses.
            If menuActual.Parametro = "compra" Then
                Me.chbCompras.IsChecked = True

                Me.chbVentas.Visibility = Visibility.Collapsed
                Me.chbAgrupar.Visibility = Visibility.Collapsed
                Me.txbVendedor.Visibility = Visibility.Collapsed
                Me.cbxFormaPago.Visibility = Visibility.Collapsed
                Me.txbCentroCosto.Visibility = Visibility.Collapsed
                Me.txbTipoImpuesto.Visibility = Visibility.Collapsed


                Me.tabItemInforme.Header = "Compras por Factura"
                Me.gridFormasPago.Titulo = "Formas de Pago en Compras"

                CrearGrillaInformeCompras()
                CrearGrillaFormasPago()

            ElseIf menuActual.Parametro.Contains("factura") Then
                Me.chbVentas.IsChecked = True

                Me.chbCompras.Visibility = Visibility.Collapsed
                Me.cbxFormaPago.Visibility = Visibility.Collapsed
                Me.txbCentroCosto.Visibility = Visibility.Collapsed
                Me.txbTipoImpuesto.Visibility = Visibility.Collapsed

                Me.tabItemInforme.Header = "Ventas por Factura"
                Me.gridFormasPago.Titulo = "Formas de Pago en Ventas"

                CrearGrillaInformeVentasFactura()
                CrearGrillaFormasPago()

                ' Vendors are awaited before offices, so the office load below starts only after
                ' this one finishes, and the loading overlay covers only the office load.
                Await CargarVendedores()

            ElseIf menuActual.Parametro.Contains("formapago") Then
                Me.chbVentas.IsChecked = True

                Me.chbAgrupar.Visibility = Visibility.Collapsed
                Me.chbCompras.Visibility = Visibility.Collapsed
                Me.txbCentroCosto.Visibility = Visibility.Collapsed
                Me.txbTipoImpuesto.Visibility = Visibility.Collapsed

                Me.cbxFormaPago.ValordelControl = "todas"

                Me.tabItemInforme.Header = "Ventas por Forma de Pago"
                Me.gridFormasPago.Titulo = "Formas de Pago en Ventas"

                CrearGrillaInformeVentasFormaPago()
                CrearGrillaFormasPago()

                Await CargarVendedores()
            ElseIf menuActual.Parametro.Contains("tipoiva") Then
                Me.chbVentas.IsChecked = True

                Me.chbAgrupar.Visibility = Visibility.Collapsed
                Me.chbCompras.Visibility = Visibility.Collapsed
                Me.txbVendedor.Visibility = Visibility.Collapsed
                Me.cbxFormaPago.Visibility = Visibility.Collapsed

                Me.tabItemInforme.Header = "Ventas por Tipo de Iva"
                ' The VAT report has no payment-method totals, so its whole tab is hidden and
                ' CrearGrillaFormasPago is not called.
                Me.tabItemFormaPago.Visibility = Visibility.Collapsed

                CrearGrillaInformeVentasTipoIva()

                Await CargarTiposImpuestos()
                Await CargarCentrosCosto()
            End If

            ' Offices are loaded for every report, because each one filters by office.
            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            Await CargarOficinas()

            PeldenixCargando.RemoveCargando(Me)

            ' Subscribing after the lookups are loaded means refresh notifications only arrive
            ' once the lists exist.
            Observable.Attach(Me)

            ' Devoluciones is checked last, after each branch has already checked the report's
            ' main document kind, so both start selected.
            Me.chbDevoluciones.IsChecked = True
            Me.txbOficina.Enfocar()
            Me.cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Refreshes lookup lists when other parts of the application report changes. Offices are
    ''' always reloaded. Cost centers and tax types are reloaded only in the "tipoiva" report, and
    ''' vendors only in the "factura" and "formapago" reports, matching the controls each report
    ''' shows. It reads menuActual, which Attach in Loaded guarantees is already set.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As VelraRo.TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case VelraRo.TiposEventosObservables.ActualizarOficinas
                Await Me.CargarOficinas
            Case VelraRo.TiposEventosObservables.ActualizarCentrosCosto
                If menuActual.Parametro.Contains("tipoiva") Then Await Me.CargarCentrosCosto
            Case VelraRo.TiposEventosObservables.ActualizarVendedores
                If menuActual.Parametro.Contains("factura") Or menuActual.Parametro.Contains("formapago") Then Await Me.CargarVendedores
            Case VelraRo.TiposEventosObservables.ActualizarTiposIva
                If menuActual.Parametro.Contains("tipoiva") Then Await Me.CargarTiposImpuestos()
        End Select
    End Sub
End Class
