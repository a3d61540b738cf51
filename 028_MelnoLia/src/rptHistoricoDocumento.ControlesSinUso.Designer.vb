Partial Class rptHistoricoDocumento
    Inherits DevExpress.XtraReports.UI.XtraReport

    'NOTE: The following procedure is required by the DevExpress XtraReports Designer
    'It can be modified using the DevExpress XtraReports Designer.

    Friend WithEvents tbTercero As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents cellTituloDocumento As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellTituloFecha As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailMovimientos As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents GroupHeaderMovimientos As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents tabLineas As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents filaDebCred As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents celltitleFecha As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents celltitleCuenta As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents celltitleDoc2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents celltitleObjeto As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellEmpleado As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents celltitleValor As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooterMovimientos As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents filaDatos As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellFecha As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellCuenta As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellDocumento As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellDetalle As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellTercero As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellValor As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents totalTercero As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents totalValor As DevExpress.XtraReports.UI.XRLabel
End Class
