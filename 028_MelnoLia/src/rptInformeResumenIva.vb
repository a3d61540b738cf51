' Declares the rptInformeResumenIva class, which has no members here, with DevExpress XtraReports
' UI types imported.
Imports DevExpress.XtraReports.UI
Public Class rptInformeResumenIva
End Class
