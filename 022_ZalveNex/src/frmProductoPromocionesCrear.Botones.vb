' Event handlers for the promotion-creation control: resetting the form according to the menu
' mode, exporting both grids to Excel, picking items through a multi-selection dialog, launching
' the import wizard with its column layout, checking the discount field and closing the window.
' The handlers share state kept elsewhere in the partial class, mainly TipoMenu,
' ListaSeleccionados and the product, service, category and brand lists. A selection replaces
' ListaSeleccionados only when the dialog returns a value, and the badge is refreshed from that
' list afterwards.
Imports VelraRo
Imports VelraRo.GeneralService
Imports VelraRo.PedidosService
Imports VelraRo.ProductosService
Imports VelraRo.FacturasService
Imports VelraRo.ReportesService
Imports VelraRo.Autenticar
Imports AlbeNor
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Partial Public Class frmProductoPromocionesCrear
    Inherits UserControl
    Implements IObserver


    ''' <summary>
    ''' When TipoMenu is exactly "impuesto", the tax-type fields and their configuration are
    ''' cleared. Any other mode clears the promotion header and its product list instead.
    ''' </summary>
    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        If TipoMenu = "impuesto" Then
            LimpiarTipoIva()
            Call LimpiarConfiguracionTipoIva()
        Else
            Call LimpiarPromocion()
            Call LimpiarProductoPromo()
        End If
    End Sub

    ''' <summary>
    ''' Both export handlers hand the export to the grid itself, so the file holds the grid's
    ''' current rows.
    ''' </summary>
    Private Sub gridListaPromocion_PresionaBotonExportar(sender As Object, e As CancelEventArgs)
        gridListaPromocion.ExportarExcel()
    End Sub

    Private Sub gridListaProductoPromocion_PresionaBotonExportar(sender As Object, e As CancelEventArgs)
        gridListaProductoPromocion.ExportarExcel()
    End Sub

    ''' <summary>
    ''' The dialog receives the current selection and the rows already in the promotion grid, so it
    ''' can pre-mark or compare items against them.
    ''' </summary>
    Private Sub btnSeleccionar_Click(sender As Object, e As RoutedEventArgs)
        Dim TipoSelecciona = cbxTipo.ValordelControl

        Dim frmSelMultiple As New PeldenixSeleccionMultiple() With {
                .PreSeleccionados = ListaSeleccionados,
                .DatosGrilla = gridListaProductoPromocion.Datos
            }

        ' The type code picks the item source: P products, S services, C categories, M brands. Any
        ' other code leaves TipoLista and ListaDatos unset on the dialog.
        If TipoSelecciona = "P" Then
            frmSelMultiple.TipoLista = "Producto"
            frmSelMultiple.ListaDatos = ListaProductos
        ElseIf TipoSelecciona = "S" Then
            frmSelMultiple.TipoLista = "Servicio"
            frmSelMultiple.ListaDatos = ListaServicios
        ElseIf TipoSelecciona = "C" Then
            frmSelMultiple.TipoLista = "Categoria"
            frmSelMultiple.ListaDatos = ListaCategorias
        ElseIf TipoSelecciona = "M" Then
            frmSelMultiple.TipoLista = "Marca"
            frmSelMultiple.ListaDatos = ListaMarcas
        End If

        Dim ListaSelect = PeldenixVentana.Mostrar(frmSelMultiple, $"Selección de Items", Me)

        ' A Nothing result from the dialog keeps the previous selection unchanged.
        If Not IsNothing(ListaSelect) Then
            ListaSeleccionados = ListaSelect
        End If

        ' The badge shows how many items are selected, whether the list is new or kept.
        bdgSeleccionados.Badge = ListaSeleccionados.Count
    End Sub

    Private Sub btnImportarProductosPromo_Click(sender As Object, e As RoutedEventArgs)

        Dim FrmImportar As New frmImportarAsistente With {
            .NombreTipoObjeto = "Productos Promociones"
        }

        ' The wizard raises ConfirmaImportacion when the user confirms. The handler is attached
        ' before the window is shown so that the event is caught.
        AddHandler FrmImportar.ConfirmaImportacion, AddressOf FrmImportar_ConfirmaImportacion

        ' Column layout expected by the import file. TipoPromo uses the same P/S/C/M codes as
        ' cbxTipo. Presenta applies only to product or service promotions, and CantMin/CantMax
        ' only when PorCantidad is 1. ErrorValidacion is frozen on the right to show per-row
        ' errors and is left out of exports.
        FrmImportar.ListaColumnas = New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "TipoPromo", .Titulo = "Tipo Promocion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .FormatoEnExcel = FormatoColumna.Texto, .ValidarDatoEnExcel = True,
            .Nota = $"Digitar el tipo de promoción en Mayúscula:{vbCrLf}P = Producto{vbCrLf}S = Servicio,{vbCrLf}C = Categoria,{vbCrLf}M = Marca"},
           New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .FormatoEnExcel = FormatoColumna.Texto,
            .Nota = "Digite el Código del Tipo de promoción, Ejemplo, si selecciona Tipo Producto digite el codigo del producto '000001'"},
           New ColumnaGrilla With {.Dato = "Presenta", .Titulo = "Cod. Presentacion", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .FormatoEnExcel = FormatoColumna.Numero, .ValidarDatoEnExcel = True,
            .Nota = "Digite el Código de la Presentacin. Solo aplica para Promociones de Tipo Producto o Tipo Servicio"},
           New ColumnaGrilla With {.Dato = "Porcentaje", .Titulo = "Porcentaje", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .FormatoEnExcel = FormatoColumna.Numero, .ValidarDatoEnExcel = True,
            .Nota = "Digite el Porcentaje de descuento que aplicara la Promoción"},
           New ColumnaGrilla With {.Dato = "PorCantidad", .Titulo = "Por Cantidad", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .FormatoEnExcel = FormatoColumna.Booleano, .ValidarDatoEnExcel = True,
            .Nota = "Digite el 1 si la promoción se va aplicar por Cantidad sino digite 0 o deje vacio el campo"},
           New ColumnaGrilla With {.Dato = "CantMin", .Titulo = "Desde", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .FormatoEnExcel = FormatoColumna.Numero, .ValidarDatoEnExcel = True,
            .Nota = "Digite la cantidad mínima a partir de la cual aplica la promoción, solo si previamente marca que la promoción va aplicar por Cantidad"},
           New ColumnaGrilla With {.Dato = "CantMax", .Titulo = "Hasta", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .FormatoEnExcel = FormatoColumna.Numero, .ValidarDatoEnExcel = True,
            .Nota = "Digite la cantidad Maxima hasta la cual aplica la promoción, solo si previamente marca que la promoción va aplicar por Cantidad"},
           New ColumnaGrilla With {.Dato = "ErrorValidacion", .Titulo = "Error", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Left, .VisibleExporta = False, .CongelarColumna = DevExpress.Xpf.Grid.FixedStyle.Right}
        }

        PeldenixVentana.Mostrar(FrmImportar, "Importar Productos Promociones", Me)

    End Sub

    ''' <summary>
    ''' Integer.TryParse accepts whole numbers only, so an entry such as "12.5" or "abc" shows the
    ''' error and resets the field to 0, while "15" passes unchanged.
    ''' </summary>
    Private Sub txbDescuento_SaleControl(sender As Object, e As EventArgs)
        Dim descuento As Integer
        Dim isNumber = Integer.TryParse(txbDescuento.ValordelControl, descuento)
        If Not isNumber Then
            txbDescuento.ErrorControl("Este campo solo acepta números")
            txbDescuento.ValordelControl = 0
        End If
    End Sub

    ''' <summary>
    ''' Closes the hosting window and passes Nothing back as its result.
    ''' </summary>
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

End Class
