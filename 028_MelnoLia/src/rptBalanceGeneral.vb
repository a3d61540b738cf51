Partial Public Class rptBalanceGeneral
    Inherits DevExpress.XtraReports.UI.XtraReport

End Class
