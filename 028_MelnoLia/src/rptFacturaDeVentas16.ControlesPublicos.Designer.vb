Partial Class rptFacturaDeVentas16
    Inherits DevExpress.XtraReports.UI.XtraReport

    Public WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrPageInfo2 As DevExpress.XtraReports.UI.XRPageInfo
    Public WithEvents XrLabel17 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrPageInfo1 As DevExpress.XtraReports.UI.XRPageInfo
    Public WithEvents XrLabel22 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbNombreProveedor As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents subFormasPago As DevExpress.XtraReports.UI.XRSubreport
    Public WithEvents XrLabel36 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents idComentario As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel31 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents idElaboro As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel32 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel33 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel34 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
    Public WithEvents lbCufe As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents subImpuestos As DevExpress.XtraReports.UI.XRSubreport
    Public WithEvents XrLabel51 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel52 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbValorEnLetras As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel25 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel23 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTotalItems As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbCantidadComponente As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbComponentePromocion As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
End Class
