' Declares the public class rptPiePagina, which defines no members in this file.
Imports System.Windows.Forms
Imports DevExpress.XtraReports.UI
Public Class rptPiePagina

End Class
