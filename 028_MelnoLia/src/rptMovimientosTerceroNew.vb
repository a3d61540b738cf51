' Hides the movements detail band and its document-type group header and footer whenever the
' current row has at most one movement, so single-movement rows print without that breakdown.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting.Drawing
Imports ElreNor

Public Class rptMovimientosTerceroNew
    Private Sub Detail1_BeforePrint(sender As Object, e As CancelEventArgs) Handles Detail1.BeforePrint
        ' The current row must be a SaldosAuxiliares or CType throws; a count of 0 or 1 cancels
        ' printing, while 2 prints.
        If CType(GetCurrentRow(), SaldosAuxiliares).Movimientos.Count <= 1 Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Uses the same threshold as Detail1, so the header is never printed without its details.
    ''' </summary>
    Private Sub GrpTipoDoc_BeforePrint(sender As Object, e As CancelEventArgs) Handles GrpTipoDoc.BeforePrint
        If CType(GetCurrentRow(), SaldosAuxiliares).Movimientos.Count <= 1 Then
            e.Cancel = True
        End If
    End Sub

    Private Sub DetailReport_BeforePrint(sender As Object, e As CancelEventArgs) Handles DetailReport.BeforePrint

    End Sub

    ''' <summary>
    ''' Uses the same threshold as Detail1, so the footer never closes a group whose details were
    ''' suppressed.
    ''' </summary>
    Private Sub PieTipoDoc_BeforePrint(sender As Object, e As CancelEventArgs) Handles PieTipoDoc.BeforePrint
        If CType(GetCurrentRow(), SaldosAuxiliares).Movimientos.Count <= 1 Then
            e.Cancel = True
        End If
    End Sub

    Public Property AgrupaPorDocumento As Boolean = False
End Class
