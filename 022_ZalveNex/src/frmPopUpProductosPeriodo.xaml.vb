' Shows one billing period in a popup: its name in a text box and its movements in a grid. On
' load, the grid columns are built first, and then the period name and movements are read from
' PeriodoActual. PeriodoActual must therefore be set before the control loads. The exit button
' hands this control to PeldenixVentana.Cerrar.
Imports ZalvaBex
Imports AlbeNor

Public Class frmPopUpProductosPeriodo
    ''' <summary>
    ''' Must be assigned before Loaded fires, because the load handler reads it directly.
    ''' </summary>
    Public Property PeriodoActual As PeriodoFacturable

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Columns are defined before the movements are bound below.
        CrearGrillaPlanes()
        txbPeriodo.ValordelControl = PeriodoActual.PeriodoNombre
        gridProductos.Datos = PeriodoActual.Movimientos
    End Sub

    ''' <summary>
    ''' Each Dato names the field shown from a movement. Only the description column auto-sizes, and
    ''' the three currency columns align right.
    ''' </summary>
    Private Sub CrearGrillaPlanes()
        Dim lgColumnas As New ListaColumnaGrilla
        lgColumnas.Add(New ColumnaGrilla() With {.Dato = "Item", .Titulo = "Item", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lgColumnas.Add(New ColumnaGrilla() With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center})
        lgColumnas.Add(New ColumnaGrilla() With {.Dato = "ProductoDescripcion", .Titulo = "Nombre Producto", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        lgColumnas.Add(New ColumnaGrilla() With {.Dato = "CantidadPresentacion", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lgColumnas.Add(New ColumnaGrilla() With {.Dato = "ValUnidad", .Titulo = "Valor Unidad", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lgColumnas.Add(New ColumnaGrilla() With {.Dato = "ValorIva", .Titulo = "Valor Impuestos", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lgColumnas.Add(New ColumnaGrilla() With {.Dato = "ValorTotal", .Titulo = "Total", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        gridProductos.Columnas = lgColumnas
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Passes Nothing and this control to Cerrar.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

End Class
