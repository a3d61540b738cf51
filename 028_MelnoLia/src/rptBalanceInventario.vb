' Declares the rptBalanceInventario report class, which defines no members here.
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Printing
Imports System.Math
Public Class rptBalanceInventario

End Class
