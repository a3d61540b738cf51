Partial Class rptTrasladoPresupuestal
    Inherits DevExpress.XtraReports.UI.XtraReport

    'NOTE: The following procedure is required by the DevExpress XtraReports Designer
    'It can be modified using the DevExpress XtraReports Designer.

    Friend WithEvents GroupHeader2 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents tablaDocumento As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents filaDoc As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellTituloDocumento As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellTituloNumero As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellTituloFecha As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents filaDoc2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents filaDatos As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents filaDatos2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupHeader3 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents tablaValorEnLetras As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents tablaFirma As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents filaFirma2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellTituloRevisado As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents filaFirma3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents tablaDetalleTraslado As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents rowTitulosTraslado As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellTituloRubro As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellTituloNombre As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellTituloValor As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents rowRubroContracredito As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellRubroContracredito As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellNombreContracredito As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellValorContracredito As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents rowRubroCredito As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellRubroCredito As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellNombreCredito As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellValorCredito As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents totalTraslado As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbTotalGeneral As DevExpress.XtraReports.UI.XRLabel
End Class
