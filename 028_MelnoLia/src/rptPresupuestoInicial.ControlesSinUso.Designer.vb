Partial Class rptPresupuestoInicial
    Inherits DevExpress.XtraReports.UI.XtraReport

    'NOTE: The following procedure is required by the DevExpress XtraReports Designer
    'It can be modified using the DevExpress XtraReports Designer.

    Friend WithEvents table As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents filaTitulos0 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellTitleCod As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellTitleCodPadre As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents filaTitulos As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellTitleUnidad As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellTitleObjeto As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents filaDatos As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellTitleApropiacion As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents FilaFilter As DevExpress.XtraReports.UI.XRControlStyle
    Friend WithEvents filaTitulos1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellTitleMonto As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellTitleMontoAprobado As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellNumero As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellDenominacion As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellMonto As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellMontoAprobado As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellCodUnidad As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellDenominacionUnidad As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbCodTipo As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbNombreTipo As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbResumenTipoMontoInicial As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbResumenTipoMontoActualizados As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbEtiquetaTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbTotalActualizados As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellTitleAporte As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellAporte As DevExpress.XtraReports.UI.XRTableCell
End Class
