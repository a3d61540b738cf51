' Declares an empty rptCabeceraInv class, importing DevExpress reporting and barcode namespaces.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting.BarCode

Public Class rptCabeceraInv

End Class
