Partial Class rptFacturaDeVentas16
    Inherits DevExpress.XtraReports.UI.XtraReport

    Public WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLine3 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents XrLine2 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbDetalleMovimiento As DevExpress.XtraReports.UI.XRLabel
End Class
