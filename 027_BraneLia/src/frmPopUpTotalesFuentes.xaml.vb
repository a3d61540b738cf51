Imports System.Windows
Imports System.Windows.Controls
Imports GarroRa
Imports BelneLio
Imports AlbeNor

Public Class frmPopUpTotalesFuentes
    Inherits UserControl

    ''' <summary>
    ''' Must be filled before the control loads. An empty list gives an empty grid with zero totals.
    ''' </summary>
    Public ListaMovimientosPresupuestales As List(Of MovimientoPresupuesto) = New List(Of MovimientoPresupuesto)

    ''' <summary>
    ''' Método que se ejecuta cuando el control se carga
    ''' </summary>
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CrearColumnasGrilla()
        AgregarTotalesGrid()
        ' Columns are created before the summaries because each summary names a column in
        ' ShowInColumn.
        CalcularTotales()
    End Sub

    ''' <summary>
    ''' Ajusta las columnas del grid
    ''' </summary>
    Private Sub CrearColumnasGrilla()
        Dim Columnas = New ListaColumnaGrilla

        Columnas.Add(New ColumnaGrilla() With {.Dato = "Fuente", .Titulo = "Fuente", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        Columnas.Add(New ColumnaGrilla() With {.Dato = "NombreFuente", .Titulo = "Nombre Fuente", .AutoAncho = True, .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        Columnas.Add(New ColumnaGrilla() With {.Ancho = 120, .Dato = "ValorD", .Titulo = "Valor Ingreso", .TipoDato = TipoDatoGrilla.Moneda, .Alineacion = HorizontalAlignment.Right, .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla() With {.Ancho = 120, .Dato = "ValorC", .Titulo = "Valor Gasto", .TipoDato = TipoDatoGrilla.Moneda, .Alineacion = HorizontalAlignment.Right, .AlineacionHeader = HorizontalAlignment.Center})


        GridValores.Columnas = Columnas
    End Sub

    ''' <summary>
    ''' Agrega los totales al grid
    ''' </summary>
    Private Sub AgregarTotalesGrid()
        Dim listaSumas = New List(Of DevExpress.Xpf.Grid.GridSummaryItem)
        ' c2 formats the total as currency with two decimals in the current culture.
        Dim sumaValorD = New DevExpress.Xpf.Grid.GridSummaryItem With {.FieldName = "ValorD", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "ValorD"}
        Dim sumaValorC = New DevExpress.Xpf.Grid.GridSummaryItem With {.FieldName = "ValorC", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "ValorC"}
        listaSumas.Add(sumaValorD)
        listaSumas.Add(sumaValorC)
        GridValores.AgregarSumasTotalesAgrid(listaSumas)
    End Sub

    ''' <summary>
    ''' Calcula los totales por fuente y los muestra en el grid
    ''' </summary>
    Private Sub CalcularTotales()
        ' Diccionario para almacenar totales por fuente
        Dim totalesPorFuente As New Dictionary(Of String, ValorTotalFuente)

        ' Recorrer la lista de movimientos y agrupar por FuentePto
        For Each movimiento In ListaMovimientosPresupuestales
            ' Verificar que el movimiento tenga Fuente y Nombre de Fuente
            If Not String.IsNullOrWhiteSpace(movimiento.FuentePto) AndAlso
               Not String.IsNullOrWhiteSpace(movimiento.NombreFuente) Then

                ' Si la fuente no existe en el diccionario, crear una nueva entrada
                If Not totalesPorFuente.ContainsKey(movimiento.FuentePto) Then
                    ' The first movement seen for a source supplies its NombreFuente; later names
                    ' for the same code are ignored. Codes are grouped by exact, case-sensitive
                    ' match.
                    totalesPorFuente(movimiento.FuentePto) = New ValorTotalFuente() With {
                        .Fuente = movimiento.FuentePto,
                        .NombreFuente = movimiento.NombreFuente,
                        .ValorD = 0,
                        .ValorC = 0
                    }
                End If

                ' Sumar ValorD y ValorC de los movimientos de la fuente
                totalesPorFuente(movimiento.FuentePto).ValorD = ListaMovimientosPresupuestales.Where(Function(x) x.FuentePto = movimiento.FuentePto).Sum(Function(x) x.ValorD)
                ' Each sum covers every movement whose FuentePto matches, including movements
                ' skipped above for a blank NombreFuente. It is recomputed for each movement of
                ' the source with the same result. For example, movements for source "10" with
                ' ValorD 100, 50 and 0 give 150.
                totalesPorFuente(movimiento.FuentePto).ValorC = ListaMovimientosPresupuestales.Where(Function(x) x.FuentePto = movimiento.FuentePto).Sum(Function(x) x.ValorC)
            End If
        Next

        ' Mostrar los totales en el grid
        GridValores.Datos = totalesPorFuente.Values.ToList()
    End Sub

    ''' <summary>
    ''' Clase para almacenar los valores totales por fuente
    ''' </summary>
    Private Class ValorTotalFuente
        ''' <summary>
        ''' These property names must match the Dato values of the columns and the FieldName of the
        ''' summaries.
        ''' </summary>
        Public Property Fuente As String
        Public Property NombreFuente As String
        Public Property ValorD As Decimal
        Public Property ValorC As Decimal
    End Class

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Closes with the same Nothing result as Cancelar, so the caller cannot tell which button was
    ''' pressed.
    ''' </summary>
    Private Sub BtnAceptar_Click(sender As Object, e As RoutedEventArgs)
        AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
End Class
