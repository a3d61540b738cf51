Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

Partial Class rptFacturaDeVentas18
    Inherits DevExpress.XtraReports.UI.XtraReport

    Public WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
    Public WithEvents idComentario As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel36 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel23 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel25 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbCantidadComponente As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbComponentePromocion As DevExpress.XtraReports.UI.XRLabel
End Class
