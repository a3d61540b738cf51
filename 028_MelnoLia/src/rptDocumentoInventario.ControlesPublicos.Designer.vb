Partial Class rptDocumentoInventario
    Inherits DevExpress.XtraReports.UI.XtraReport

    Public WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
    Public WithEvents XrLabel24 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel26 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel27 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel34 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel50 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel35 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents titleFechaFact As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbFechaFactura As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents titleFacturaNo As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel41 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel42 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbNumComprobante As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbFacturaNo As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel46 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel47 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbNombreProveedor As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrPageInfo4 As DevExpress.XtraReports.UI.XRPageInfo
    Public WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrPageInfo5 As DevExpress.XtraReports.UI.XRPageInfo
    Public WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel13 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel15 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents subFormasPago As DevExpress.XtraReports.UI.XRSubreport
End Class
