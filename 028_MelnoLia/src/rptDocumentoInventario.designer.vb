<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class rptDocumentoInventario
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Descartar invalida al dispositivo Dispose del formulario para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso (components IsNot Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents DocumentoInventarioConsulta As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents DetalleMovimientos As DevExpress.XtraReports.UI.DetailReportBand
    Friend WithEvents Movimientos As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents ValUnidadCalculado As DevExpress.XtraReports.UI.CalculatedField
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents XrPanel2 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents XrPanel3 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents XrPanel4 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents XrPanel5 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents XrPanel6 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents tbComentario As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cdtitleCantidad As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cdtitleValorUnidad As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cdtitleSubTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cdtitleValorImpuestos As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cdtitleValorTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable2 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cdPresentacion As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cdCantidad As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cdValorUnidad As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cdValor As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cdValorImpuestos As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cdValorTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tablaTotales As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cdTotalImpuestos As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cdTotalReport As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cdTotalValor As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tablaTotalesNotaAjuste As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow5 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cdTotalEntradas As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cdTotalSalidas As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetalleSeriales As DevExpress.XtraReports.UI.DetailReportBand
    Friend WithEvents Seriales As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents XrLabel54 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents SubBandCufe As DevExpress.XtraReports.UI.SubBand
    Friend WithEvents DetalleIndividualizados As DevExpress.XtraReports.UI.DetailReportBand
    Friend WithEvents DatosProductoIndividualizado As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents ReportHeader1 As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents ReportHeader2 As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents TituloProdInd As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents cdtitleValorNoBase As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cdValorNoBase As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cdtitleValorFletes As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cdValorFletes As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents reportLote As DevExpress.XtraReports.UI.SubBand
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel14 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell14 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbUsuario As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel16 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel17 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbTerminal As DevExpress.XtraReports.UI.XRLabel
End Class
