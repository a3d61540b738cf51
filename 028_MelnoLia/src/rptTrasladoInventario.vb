' Declares the labels and bands of a DevExpress report and, for each data row, shows or hides a
' sub-band depending on whether the row's "Lote" column holds text. The BeforePrint handler reads
' the current row's value and sets the sub-band's visibility just before that band prints.
Imports System.ComponentModel

Partial Public Class rptTrasladoInventario
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Labels declared Public can be set from code outside the assembly, while the Friend ones are
    ''' reachable only inside it.
    ''' </summary>
    Public WithEvents lbDocumentoOrigen As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbDocumentoDestino As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbElaboro As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbFechaDoc As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbDocNo As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbValorEnLetras As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents DetailReport As DevExpress.XtraReports.UI.DetailReportBand
    Friend WithEvents Seriales As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents ReportHeader1 As DevExpress.XtraReports.UI.ReportHeaderBand
    Public WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents DetailReport1 As DevExpress.XtraReports.UI.DetailReportBand
    Friend WithEvents Detail1 As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents ReportHeader2 As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents TituloProdInd As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel13 As DevExpress.XtraReports.UI.XRLabel
    ''' <summary>
    ''' This sub-band's visibility is decided row by row in the handler below.
    ''' </summary>
    Friend WithEvents reportLote As DevExpress.XtraReports.UI.SubBand
    Friend WithEvents XrLabel14 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel15 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel17 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblLote As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel18 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel19 As DevExpress.XtraReports.UI.XRLabel

    ''' <summary>
    ''' Runs each time the sub-band is about to print, reading "Lote" from the current row. For
    ''' example, "   " hides the band and "L01" shows it.
    ''' </summary>
    Private Sub reportLote_BeforePrint(sender As Object, e As CancelEventArgs) Handles reportLote.BeforePrint
        Try
            ' A Nothing or DBNull lot becomes an empty string through Convert.ToString, so it also
            ' counts as no lot and hides the band.
            If String.IsNullOrWhiteSpace(System.Convert.ToString(GetCurrentColumnValue("Lote"))) = True Then
                reportLote.Visible = False
            Else
                ' Visibility is set in both branches because the same band object serves every
                ' row, so a hide from one row would otherwise carry over to later rows.
                reportLote.Visible = True
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
