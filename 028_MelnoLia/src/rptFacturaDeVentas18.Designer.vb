<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptFacturaDeVentas18
    Inherits DevExpress.XtraReports.UI.XtraReport

    'NOTA: el Diseñador de informes requiere el siguiente procedimiento
    'Se puede modificar mediante el Diseñador de informes. 
    'No lo modifique con el editor de código.
    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de informes
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de informes requiere el siguiente procedimiento
    'Se puede modificar mediante el Diseñador de informes.
    'No lo modifique con el editor de código.
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents DocumentoInventarioConsulta As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    Friend WithEvents subComentario As DevExpress.XtraReports.UI.SubBand
    Friend WithEvents subDatosCliente As DevExpress.XtraReports.UI.SubBand
    Friend WithEvents XrTable5 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow5 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable6 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents rowCliente As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell26 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell27 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents rowDireccion As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell28 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell29 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents rowTelefonos As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lbCllTelefonos As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents idCllTelefonos As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell25 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable7 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow10 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell30 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell31 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow11 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell34 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell35 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents rowVendedor As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lbCllVendedor As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents idCllVendedor As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents subDatosOrden As DevExpress.XtraReports.UI.SubBand
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents XrTable3 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lbTituloCellProducto As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell14 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbCllReferencia As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell16 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbCllTituloValUnidad As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbCllSubTotalMov As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbCllPorcIva As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbCllValorImp As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbCllValorTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetalleMovimientos As DevExpress.XtraReports.UI.DetailReportBand
    Friend WithEvents Detail1 As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents XrTable2 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cllCodProducto As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cllValUnidad As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cllPocDesc As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cllSubtotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cllPorcIva As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cllValorImp As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cllValorTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetalleComponentes As DevExpress.XtraReports.UI.DetailReportBand
    Friend WithEvents ComponentesPromocion As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents DetalleIndividualizado As DevExpress.XtraReports.UI.DetailReportBand
    Friend WithEvents DatosIndividualizado As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents XrLabel24 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel27 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel53 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents DetalleSeriales As DevExpress.XtraReports.UI.DetailReportBand
    Friend WithEvents Seriales As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents XrLabel54 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents SubBandaTotalesFormaPagos As DevExpress.XtraReports.UI.SubBand
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents rowSubTotal As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lbCllSubTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cllTotalSubTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents rowImpuestos As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lbTotalImpuestos As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cllTotalImpuestos As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow15 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lbCllTotalFactura As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbTotalFactura As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents SubBandImpuestos As DevExpress.XtraReports.UI.SubBand
    Friend WithEvents SubBandaMensaje As DevExpress.XtraReports.UI.SubBand
    Friend WithEvents XrPanel4 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents XrPanel5 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents XrPanel6 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents SubBandCUFE As DevExpress.XtraReports.UI.SubBand
    Friend WithEvents lbComentarioComprobante As DevExpress.XtraReports.UI.XRRichText
    Friend WithEvents lbMensajeLegal As DevExpress.XtraReports.UI.XRRichText
    Friend WithEvents DetailReport As DevExpress.XtraReports.UI.DetailReportBand
    Friend WithEvents Detail2 As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbTerminal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbUsuario As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrPanel1 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
End Class
