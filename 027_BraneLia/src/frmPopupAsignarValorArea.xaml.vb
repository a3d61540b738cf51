' Distributes the amount of one budget account (MovimientoAtual.CtaPto) across areas and funding
' sources by editing a working copy of a budget document. The caller fills the public fields
' before the control loads. Loading builds both grids' columns, copies the document and shows each
' area's total. Focusing an area fills the sources grid from that area's movements. Editing a
' source value rewrites the copy's movements for that account and area, then recomputes and
' redraws the area total, and Accept returns a copy of the working document while Cancel returns
' Nothing.
Imports System.Windows
Imports System.Windows.Controls
Imports DevExpress.Xpf.Grid
Imports DevExpress.XtraReports.Parameters
Imports VelraRo
Imports BelneLio
Imports GarroRa
Imports AlbeNor

Partial Public Class frmPopUpAsignarValorArea

    ''' <summary>
    ''' Only its CtaPto is read here; it selects which movements every query and write touches.
    ''' </summary>
    Public MovimientoAtual As New MovimientoPresupuesto
    Public DocumentoActual As New DocumentoPresupuesto
    ''' <summary>
    ''' Picks the amount column: the loaders test for Ingreso and read ValorD, otherwise ValorC,
    ''' while the writers test for Gasto and write ValorC, otherwise ValorD.
    ''' </summary>
    Public TipoMovimiento As TipoMovimiento
    ''' <summary>
    ''' Must be set before Loaded, since the loader iterates it without a null check; each Area's
    ''' Valor is overwritten with its computed total.
    ''' </summary>
    Public ListaAreas As List(Of Area)
    ''' <summary>
    ''' Shared by all areas: its Valor fields are reloaded whenever an area gains focus, so they
    ''' hold only the focused area's amounts.
    ''' </summary>
    Public ListaFuentes As List(Of FuentePresupuestalEmpresa)


    ''' <summary>
    ''' Working document that receives every edit; it is replaced at load and handed back through a
    ''' further copy on Accept.
    ''' </summary>
    Private DocumentoCopy As New DocumentoPresupuesto

    ''' <summary>
    ''' Area whose sources are shown and edited; it stays a new Area until the areas grid focuses an
    ''' item.
    ''' </summary>
    Private AreaActual As New Area

    ''' <summary>
    ''' Columns are defined before CargarValoresEnGrid binds data, and the sum summaries are added
    ''' after the data.
    ''' </summary>
    Private Sub UserControl_Loaded(sender As Object, e As Windows.RoutedEventArgs)
        Call CrearColumnasGrillaAreas()
        Call CrearColumnasGrillaFuentes()

        Call CargarValoresEnGrid()
        Call AgregarTotalesGrid()
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As Windows.RoutedEventArgs)
        ' Edits live only in DocumentoCopy, so closing with Nothing leaves DocumentoActual as it
        ' was.
        Call PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As Windows.RoutedEventArgs)
        Call PeldenixVentana.Cerrar(Helpers.ToCopy(DocumentoCopy), Me)
    End Sub


    Private Sub CrearColumnasGrillaAreas()
        Dim Columnas As New ListaColumnaGrilla
        Columnas.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Área", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre Area", .AutoAncho = True, .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        ' The area Valor column is not editable, so area totals change only through edits in the
        ' sources grid.
        Columnas.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 120, .Alineacion = HorizontalAlignment.Right, .AlineacionHeader = HorizontalAlignment.Center})
        GridAreas.Columnas = Columnas
    End Sub

    Private Sub CrearColumnasGrillaFuentes()

        Dim Columnas As New ListaColumnaGrilla
        Columnas.Add(New ColumnaGrilla With {.Dato = "CodFuenteF", .Titulo = "Fuente", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        Columnas.Add(New ColumnaGrilla With {.Dato = "NomFuente", .Titulo = "Nombre Fuente", .AutoAncho = True, .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        ' The only editable column in either grid; its edits drive GridFuente_EditarValorCelda.
        Columnas.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda, .Editable = True, .Ancho = 120, .Alineacion = HorizontalAlignment.Right, .AlineacionHeader = HorizontalAlignment.Center})
        GridFuente.Columnas = Columnas

    End Sub


    Private Sub AgregarTotalesGrid()
        Dim sumasTotales As New List(Of GridSummaryItem)

        ' One summary item, a currency sum of Valor with two decimals, is passed to both grids.
        sumasTotales.Add(New GridSummaryItem With {.FieldName = "Valor", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "Valor"})

        GridAreas.AgregarSumasTotalesAgrid(sumasTotales)
        GridFuente.AgregarSumasTotalesAgrid(sumasTotales)
    End Sub

    Private Sub CargarValoresEnGrid()
        ' Every call re-copies DocumentoActual, discarding whatever was in DocumentoCopy.
        DocumentoCopy = Helpers.ToCopy(DocumentoActual)

        For Each area As Area In ListaAreas
            ' Example: an area whose movements for this account have ValorD 200 and 300 shows 500
            ' when TipoMovimiento is Ingreso.
            Dim paraSumar = DocumentoCopy.Movimientos.Where(Function(x) x.CtaPto = MovimientoAtual.CtaPto AndAlso x.Area = area.Id)
            If TipoMovimiento = TipoMovimiento.Ingreso Then area.Valor = paraSumar.Sum(Function(x) x.ValorD) Else area.Valor = paraSumar.Sum(Function(x) x.ValorC)
        Next
        GridAreas.Datos = ListaAreas
    End Sub

    Private Sub GridAreas_EnfocaItem(sender As Object, e As EventArgs)
        Dim area As Area = GridAreas.ItemSeleccionado
        AreaActual = area

        ' When focus is cleared, AreaActual becomes Nothing and the sources grid keeps its
        ' previous rows.
        If area IsNot Nothing Then Call CargarValoresEnGrid(area)
    End Sub

    Private Sub GridFuente_EditarValorCelda(sender As Object, e As CellValueChangedEventArgs)
        If e.Column.FieldName = "Valor" Then

            Dim fuentePresupuestal As FuentePresupuestalEmpresa = e.Row
            Dim newValor = CDec(e.Value)
            Dim oldvalor = CDec(e.OldValue)

            ' A negative entry is reset to 0 on the row before the sum below.
            If newValor < 0 Then fuentePresupuestal.Valor = 0

            Dim datosFuente = ListaFuentes

            If datosFuente IsNot Nothing AndAlso datosFuente.Count > 0 Then
                ' Interim total only; CalcularValorTotalDelArea replaces it from the document's
                ' movements on the same instance.
                AreaActual.Valor = datosFuente.Sum(Function(x) x.Valor)
                Call InsertarMovimientosAlDocumento(AreaActual, datosFuente)
                Dim areaConvalor = CalcularValorTotalDelArea(AreaActual)
                Call InsertarEnGridNuevoValorArea(areaConvalor)

                ' Drops this area's movements whose source is not in the list of sources,
                ' including any source the grid filter currently hides.
                DocumentoCopy.Movimientos.RemoveAll(Function(x) x.CtaPto = MovimientoAtual.CtaPto AndAlso x.Area = AreaActual.Id AndAlso Not datosFuente.Any(Function(f) f.CodFuenteF = x.FuentePto))

            Else
                ' With no sources listed, every movement of this account and area is removed and the
                ' area total becomes zero.
                DocumentoCopy.Movimientos.RemoveAll(Function(x) x.CtaPto = MovimientoAtual.CtaPto AndAlso x.Area = AreaActual.Id)
                AreaActual.Valor = 0
                Call InsertarEnGridNuevoValorArea(AreaActual)

            End If
        End If
    End Sub

    ''' <summary>
    ''' For each source, sums the focused area's movements for this account and that source code; a
    ''' source with no movement gets 0.
    ''' </summary>
    Private Sub CargarValoresEnGrid(movArea As Area)
        For Each fuente In ListaFuentes

            Dim fuentesParaSumar = DocumentoCopy.Movimientos.Where(Function(x) x.CtaPto = MovimientoAtual.CtaPto AndAlso x.Area = movArea.Id AndAlso x.FuentePto = fuente.CodFuenteF).ToList
            If TipoMovimiento = TipoMovimiento.Ingreso Then
                fuente.Valor = fuentesParaSumar.Sum(Function(x) x.ValorD)
            Else
                fuente.Valor = fuentesParaSumar.Sum(Function(x) x.ValorC)
            End If
        Next
        GridFuente.Datos = ListaFuentes
        GridFuente.RefrescarDatos()
    End Sub

    Private Sub InsertarMovimientosAlDocumento(area As Area, datosFuente As List(Of FuentePresupuestalEmpresa))
        For Each fuente In datosFuente
            ' If several movements match, only the first is updated; the others keep their old
            ' amounts.
            Dim movExistente = DocumentoCopy.Movimientos.FirstOrDefault(Function(x) x.CtaPto = MovimientoAtual.CtaPto AndAlso x.Area = area.Id AndAlso x.FuentePto = fuente.CodFuenteF)
            If Not IsNothing(movExistente) Then
                'Existe, modifico el valor
                If TipoMovimiento = TipoMovimiento.Gasto Then
                    movExistente.ValorC = fuente.Valor
                Else
                    movExistente.ValorD = fuente.Valor
                End If
                movExistente.NombreFuente = fuente.NomFuente 'por efectos visuales se actualiza nombre fuente

            Else
                'no exite, lo creo y lo agrego a la lista
                Call AgregarNuevoMovimiento(fuente, area)
            End If

        Next
    End Sub

    Private Sub AgregarNuevoMovimiento(datosFuente As FuentePresupuestalEmpresa, area As Area)
        ' Only source, name, area and account are set; the amount goes into one column below and
        ' the other keeps its default.
        Dim newMov As New MovimientoPresupuesto With
            {
            .FuentePto = datosFuente.CodFuenteF,
            .NombreFuente = datosFuente.NomFuente,
            .Area = area.Id,
            .CtaPto = MovimientoAtual.CtaPto
            }
        If TipoMovimiento = TipoMovimiento.Gasto Then
            newMov.ValorC = datosFuente.Valor
        Else
            newMov.ValorD = datosFuente.Valor
        End If

        DocumentoCopy.Movimientos.Add(newMov)

    End Sub

    Private Function CalcularValorTotalDelArea(area As Area) As Area
        If TipoMovimiento = TipoMovimiento.Gasto Then
            ' Example for Gasto: sources of 100 and 50 give movements with ValorC 100 and 50, so
            ' the area total is 150; any other movement of this account and area is also counted.
            area.Valor = DocumentoCopy.Movimientos.Where(Function(x) x.CtaPto = MovimientoAtual.CtaPto And x.Area = area.Id).Sum(Function(x) x.ValorC)
        Else
            area.Valor = DocumentoCopy.Movimientos.Where(Function(x) x.CtaPto = MovimientoAtual.CtaPto And x.Area = area.Id).Sum(Function(x) x.ValorD)
        End If
        ' Returns the same instance it received, now carrying the new total.
        Return area
    End Function

    Private Sub InsertarEnGridNuevoValorArea(area As Area)
        Dim areas As List(Of Area) = GridAreas.Datos
        Dim indexEnfocado = GridAreas.GetItemEnfocadoIndex

        Dim index = areas.IndexOf(area, indexEnfocado)
        ' The list is reassigned unchanged; refreshing redraws the area whose Valor was changed in
        ' place.
        GridAreas.Datos = areas
        GridAreas.RefrescarDatos()
    End Sub

End Class
