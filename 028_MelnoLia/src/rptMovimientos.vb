' Builds the report's navigation tree: just before certain labels print, a handler copies their
' current text into the label's Bookmark. The tree then shows account entries, entries nested
' under each account, and a fixed totals entry. XrLabel44 names IdCuenta as its BookmarkParent, so
' IdCuenta's bookmark is what places those entries under the right account.
Imports System.ComponentModel

Partial Public Class rptMovimientos
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents XrLabel27 As DevExpress.XtraReports.UI.XRLabel
    ''' <summary>
    ''' Its bookmark is the parent entry for XrLabel44's entries, so renaming or removing this label
    ''' breaks that nesting.
    ''' </summary>
    Friend WithEvents IdCuenta As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents IdNombreCuenta As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel17 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel19 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel24 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel23 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel22 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents BaseRetJuridica As DevExpress.XtraReports.UI.CalculatedField
    Friend WithEvents BaseRetNatural As DevExpress.XtraReports.UI.CalculatedField
    Friend WithEvents XrLabel33 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel25 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel40 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel35 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel34 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel41 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLabel42 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLine3 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLine4 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLabel43 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLine5 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents GrpTipoDoc As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrLabel45 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel44 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents PieTipoDoc As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrLabel46 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel47 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel48 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel49 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel50 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLine7 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLabel51 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel52 As DevExpress.XtraReports.UI.XRLabel

    Private Sub Detail_BeforePrint(sender As Object, e As CancelEventArgs) Handles Detail.BeforePrint
    End Sub

    Private Sub IdCuenta_BeforePrint(sender As Object, e As CancelEventArgs) Handles IdCuenta.BeforePrint
        ' At this point Text already holds the bound values for the current row, so if IdCuenta
        ' shows A and IdNombreCuenta shows B, the tree entry reads "A-B".
        IdCuenta.Bookmark = String.Format("{0}-{1}", IdCuenta.Text, IdNombreCuenta.Text)
    End Sub

    Private Sub XrLabel44_BeforePrint(sender As Object, e As CancelEventArgs) Handles XrLabel44.BeforePrint
        ' Joins what the three labels show at this moment, so X, Y and Z produce "X-Y Z".
        XrLabel44.Bookmark = String.Format("{0}-{1} {2}", XrLabel44.Text, XrLabel45.Text, XrLabel51.Text)
        ' Nests this entry under the IdCuenta entry instead of at the root of the tree.
        XrLabel44.BookmarkParent = IdCuenta
    End Sub

    Private Sub XrLabel27_BeforePrint(sender As Object, e As CancelEventArgs) Handles XrLabel27.BeforePrint
        ' The caption is fixed text, so the totals entry reads the same each time this label
        ' prints.
        XrLabel27.Bookmark = String.Format("Totales Reporte......")
    End Sub
End Class
