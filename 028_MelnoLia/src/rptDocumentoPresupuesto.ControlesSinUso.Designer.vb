Partial Class rptDocumentoPresupuesto
    Inherits DevExpress.XtraReports.UI.XtraReport

    'NOTE: The following procedure is required by the DevExpress XtraReports Designer
    'It can be modified using the DevExpress XtraReports Designer.

    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents tablaDocumento As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents filaDoc As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellTituloDocumento As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellTituloNumero As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellTituloFecha As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents filaDoc2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents celltitleTercero As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents celltitleTerceroNit As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellTitleVence As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents filaDatos As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents filaDatos2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents celltitleDocAfecta As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents celltitleContrato As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader2 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents tablaValorEnLetras As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents tablaFirma As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents filaFirma2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellTituloRevisado As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents filaFirma3 As DevExpress.XtraReports.UI.XRTableRow
End Class
