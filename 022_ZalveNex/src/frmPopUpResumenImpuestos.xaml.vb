' Shows a summary grid of taxes, built either from the tax lines of a set of inventory movements
' or from one supplier XML line's taxes. On load, the selected source is flattened into
' listaImpuesto, the grid columns are defined, and ResumenImpuestos fills the grid and a total
' label. In the summary, non-retention lines are merged by tax code.
Imports System.Windows
Imports ZalvaBex
Imports AlbeNor

Partial Public Class frmPopUpResumenImpuestos
    Public ListaMovimientos As List(Of MovimientoInventario)
    ''' <summary>
    ''' With EsImpuestoXML set, the taxes of one supplier XML line are shown instead of those of
    ''' ListaMovimientos.
    ''' </summary>
    Public listaImpuestosXML As List(Of ImpuestoDiamXml)
    Public EsImpuestoXML As Boolean
    ''' <summary>
    ''' Holds every tax line from the chosen source, retentions included. Only ResumenImpuestos
    ''' leaves retentions out.
    ''' </summary>
    Dim listaImpuesto As New List(Of MovimientoInventarioImpuesto)



    ''' <summary>
    ''' ListaMovimientos, or listaImpuestosXML with EsImpuestoXML, must be assigned before the
    ''' control loads.
    ''' </summary>
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Each XML tax is marked as a percentage. Its class is Retencion when EsRetencion is set
        ' and 0 otherwise, so the later filter drops only retentions.
        If EsImpuestoXML Then
            For Each imp In listaImpuestosXML
                listaImpuesto.Add(New MovimientoInventarioImpuesto With {.CodigoImpuesto = imp.CodigoImpuesto, .Descripcion = imp.NombreImpuesto, .EsPorcentaje = True,
                                  .FactorAplica = imp.Porcentaje, .Base = imp.BaseImponible, .Valor = imp.ValorImpuesto, .CodigoClaseImpuesto = If(imp.EsRetencion, EnumClaseImpuesto.Retencion, 0)})
            Next
        Else
            ' Each movement's tax lines are appended in order. Repeated codes are merged later by
            ' grouping.
            For Each movimiento In ListaMovimientos
                listaImpuesto.AddRange(movimiento.ImpuestosMovimiento)
            Next
        End If
        CrearGrillaImpuestos()
        ResumenImpuestos()
    End Sub

    Private Sub CrearGrillaImpuestos()
        Dim COL As New ListaColumnaGrilla
        COL.Add(New ColumnaGrilla With {.Dato = "CodigoImpuesto", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        COL.Add(New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        ' Porcentaje and Valor share the same source factor. ResumenImpuestos fills only one of
        ' them per row, depending on EsPorcentaje.
        COL.Add(New ColumnaGrilla With {.Dato = "FactorAplica", .Titulo = "Porcentaje", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        COL.Add(New ColumnaGrilla With {.Dato = "ValorAplica", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})

        COL.Add(New ColumnaGrilla With {.Dato = "Base", .Titulo = "Base del Impuesto", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})

        COL.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor del Impuesto", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Right, .Alineacion = HorizontalAlignment.Right})

        Me.GridImpuesto.Columnas = COL
    End Sub

    Private Sub ResumenImpuestos()
        Dim impuestoResumen As New List(Of MovimientoInventarioImpuesto)
        ' Retention lines are excluded, and the rest are grouped by CodigoImpuesto. For example,
        ' two lines with the same code, bases 100 and 200 and values 19 and 38, become one row
        ' with base 300 and value 57.
        Dim agrupados = From objeto In listaImpuesto Where objeto.CodigoClaseImpuesto <> EnumClaseImpuesto.Retencion Group By objeto.CodigoImpuesto Into Grupo = Group Select ID = CodigoImpuesto, Objetos = Grupo.ToList()

        For Each grupo In agrupados
            Dim impuestoMovimiento As New MovimientoInventarioImpuesto
            ' Base and Valor add up across the group. Description, EsPorcentaje and the factor are
            ' overwritten on each pass, so the last item's values remain.
            For Each item In grupo.Objetos
                impuestoMovimiento.CodigoImpuesto = item.CodigoImpuesto
                impuestoMovimiento.Descripcion = item.Descripcion
                impuestoMovimiento.EsPorcentaje = item.EsPorcentaje
                impuestoMovimiento.Base += item.Base
                impuestoMovimiento.Valor += item.Valor
                ' This tests the EsPorcentaje just copied from the current item.
                If impuestoMovimiento.EsPorcentaje = True Then
                    impuestoMovimiento.FactorAplica = item.FactorAplica
                Else
                    impuestoMovimiento.ValorAplica = item.FactorAplica
                End If
            Next
            impuestoResumen.Add(impuestoMovimiento)
        Next

        ' The sum runs over summary rows, so retentions never count toward the label's total.
        Dim valorImpuestos = impuestoResumen.Sum(Function(s) s.Valor)
        lbValorImpuestos.Text = valorImpuestos.ToString("$#,##0.00")

        Me.GridImpuesto.Datos = impuestoResumen

    End Sub
End Class
