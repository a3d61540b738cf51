Imports DevExpress.XtraPrinting.BarCode
Imports DevExpress.XtraReports.UI
Imports ZalvaBex

''' <summary>
''' Barcode labels of products, built when the document is created (as rptImprimirStickers does):
''' CantidadStickers labels per product of ListaProductos, CantidadColumnas per row. Each label has
''' the product name when MostrarNombre is set and a Code 128 barcode of the product field that
''' TipoCodigo names (CodigoBarras to CodigoBarras5), with its digits when MostrarCodigo is set.
''' Products with that field blank get no label.
''' </summary>
Public Class rptCodigodeBarras
    Inherits XtraReport

    Public Property MostrarCodigo As Boolean
    Public Property MostrarNombre As Boolean
    Public Property CantidadStickers As Integer
    Public Property CantidadColumnas As Integer
    Public Property TipoCodigo As String
    Public Property ListaProductos As List(Of Producto)

    Private ReadOnly ReportFooter As New ReportFooterBand With {.Name = "ReportFooter"}

    Public Sub New()
        Name = "rptCodigodeBarras"
        Bands.Add(New TopMarginBand With {.Name = "TopMargin", .HeightF = 50.0F})
        Bands.Add(New BottomMarginBand With {.Name = "BottomMargin", .HeightF = 50.0F})
        Bands.Add(New DetailBand With {.Name = "Detail", .HeightF = 0})
        Bands.Add(ReportFooter)
    End Sub

    Private Sub rptCodigodeBarras_BeforePrint(sender As Object, e As ComponentModel.CancelEventArgs) Handles Me.BeforePrint
        Dim columnas = Math.Max(CantidadColumnas, 1)
        Dim tabla As New XRTable With {.Name = "tblCodigos", .WidthF = 650.0F}
        Dim fila As XRTableRow = Nothing
        tabla.BeginInit()
        For Each producto In ListaProductos
            Dim codigo = CStr(CallByName(producto, TipoCodigo, CallType.Get))
            If String.IsNullOrWhiteSpace(codigo) Then Continue For
            For i = 1 To CantidadStickers
                If fila Is Nothing OrElse fila.Cells.Count = columnas Then
                    fila = New XRTableRow With {.HeightF = 90.0F}
                    tabla.Rows.Add(fila)
                End If
                Dim celda As New XRTableCell With {.WidthF = 650.0F / columnas}
                If MostrarNombre Then
                    celda.Controls.Add(New XRLabel With {.Text = producto.Nombre, .LocationF = New PointF(5, 0), .SizeF = New SizeF(650.0F / columnas - 10, 25)})
                End If
                celda.Controls.Add(New XRBarCode With {.Text = codigo, .Symbology = New Code128Generator(), .ShowText = MostrarCodigo, .AutoModule = True,
                                                       .LocationF = New PointF(5, 25), .SizeF = New SizeF(650.0F / columnas - 10, 60)})
                fila.Cells.Add(celda)
            Next
        Next
        tabla.EndInit()
        tabla.HeightF = tabla.Rows.Count * 90.0F
        ReportFooter.Controls.Add(tabla)
    End Sub

End Class
