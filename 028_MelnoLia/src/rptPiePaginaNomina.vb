' Declares an empty class and imports the DevExpress XtraReports UI namespace.
Imports DevExpress.XtraReports.UI

Public Class rptPiePaginaNomina

End Class
