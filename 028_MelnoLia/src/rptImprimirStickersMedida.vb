Imports DevExpress.XtraPrinting.BarCode
Imports DevExpress.XtraReports.UI

''' <summary>
''' One price sticker per InformeProductosCambianPrecio, laid out on a 500 x 270 label that
''' GetRptImprimirStickersConMedida rescales to the label size chosen. Plain form of its layout,
''' which is not in the repository: name, unit price, barcode and date one under the other.
''' </summary>
Public Class rptImprimirStickersMedida
    Inherits XtraReport

    Public Sub New()
        Name = "rptImprimirStickersMedida"
        Margins = New DevExpress.Drawing.DXMargins(0, 0, 0, 0)
        Dim codigoBarras As New XRBarCode With {.Name = "bcCodigoBarras", .Symbology = New Code128Generator(), .AutoModule = True, .SizeF = New SizeF(500.0F, 80.0F)}
        codigoBarras.ExpressionBindings.Add(New ExpressionBinding("BeforePrint", "Text", "[CodigoBarras]"))
        Dim nombre = Campo("Nombre")
        nombre.SizeF = New SizeF(500.0F, 60.0F)
        Dim valor = Campo("ValorUnidadCalculado")
        valor.SizeF = New SizeF(500.0F, 90.0F)
        valor.TextFormatString = "{0:c0}"
        Dim fecha = Campo("FechaApli")
        fecha.SizeF = New SizeF(500.0F, 40.0F)
        Bands.Add(New TopMarginBand With {.Name = "TopMargin", .HeightF = 0})
        Bands.Add(New BottomMarginBand With {.Name = "BottomMargin", .HeightF = 0})
        Bands.Add(Apilar(New DetailBand With {.Name = "Detail"}, nombre, valor, codigoBarras, fecha))
    End Sub

End Class
