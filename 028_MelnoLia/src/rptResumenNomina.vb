' Styles a DevExpress payroll summary report at print time. Band handlers set fonts, colors and
' captions just before each band prints. Each concept-type group counts as a deduction when its
' type text box contains "DEDUCC", and as an accrual otherwise. The type footer runs that same
' test on the same text box, so its caption and colors match the group header. Subreport handlers
' fit the embedded header and footer reports to the width of their container controls.
Imports System.Drawing
Imports System.ComponentModel
Imports DevExpress.XtraReports.UI

Public Class rptResumenNomina

    ''' <summary>
    ''' Shared colors, so a type header and its matching footer use the same red or green shade.
    ''' </summary>
    Private Shared ReadOnly ColorDevengado As Color = Color.FromArgb(&H1E, &H7E, &H34)
    Private Shared ReadOnly ColorDeduccion As Color = Color.FromArgb(&HC0, &H39, &H2B)
    Private Shared ReadOnly ColorConceptoFondo As Color = Color.FromArgb(&HE8, &HEE, &HF3)
    Private Shared ReadOnly ColorTotalGeneral As Color = Color.FromArgb(&H21, &H21, &H21)

    Private Sub GrpPieConcepto_AfterPrint(sender As Object, e As EventArgs) Handles GrpPieConcepto.AfterPrint

    End Sub

    Private Sub GrpPieConcepto_BeforePrint(sender As Object, e As CancelEventArgs) Handles GrpPieConcepto.BeforePrint
        ' The caption comes from the concept name's current text, so "horas extra" prints as
        ' "Total HORAS EXTRA :".
        LblTotalConcepto.Text = String.Format("Total {0} :", TxtNombreConcapto.Text.ToUpper)
        LblTotalConcepto.Font = New Font("Arial", 9, FontStyle.Bold)

    End Sub

    Private Sub GrpEncabConcepto_BeforePrint(sender As Object, e As CancelEventArgs) Handles GrpEncabConcepto.BeforePrint
        TxtNombreConcapto.BackColor = ColorConceptoFondo
        TxtNombreConcapto.ForeColor = ColorTotalGeneral
        TxtNombreConcapto.Font = New Font("Arial", 10, FontStyle.Bold)
    End Sub

    Private Sub TxtTipodeContrato_BeforePrint(sender As Object, e As CancelEventArgs) Handles TxtTipodeContrato.BeforePrint
        ' This is a case-insensitive substring test. "Deducciones" gets the red color, and any
        ' other text gets green.
        Dim EsDeduccion As Boolean = TxtTipodeContrato.Text.IndexOf("DEDUCC", StringComparison.OrdinalIgnoreCase) >= 0
        TxtTipodeContrato.BackColor = If(EsDeduccion, ColorDeduccion, ColorDevengado)
        TxtTipodeContrato.ForeColor = Color.White
        TxtTipodeContrato.Font = New Font("Arial", 12, FontStyle.Bold)

    End Sub

    Private Sub PieGrpTipoConcapto_BeforePrint(sender As Object, e As CancelEventArgs) Handles PieGrpTipoConcapto.BeforePrint
        ' If Text is Nothing, the null-conditional comparison yields Nothing, and If(..., False)
        ' then treats the group as an accrual.
        Dim EsDeduccion As Boolean = If(TxtTipodeContrato.Text?.IndexOf("DEDUCC", StringComparison.OrdinalIgnoreCase) >= 0, False)
        If EsDeduccion Then
            PieGrpTipoConcapto.BackColor = Color.FromArgb(&HFD, &HEB, &HE8)
            LblTotalTipo.Text = "TOTAL DEDUCCIONES :"
            LblTotalTipo.ForeColor = ColorDeduccion
            XrLabel8.ForeColor = ColorDeduccion
        Else
            PieGrpTipoConcapto.BackColor = Color.FromArgb(&HE8, &HF6, &HEB)
            LblTotalTipo.Text = "TOTAL DEVENGADOS :"
            LblTotalTipo.ForeColor = ColorDevengado
            XrLabel8.ForeColor = ColorDevengado
        End If

        LblTotalTipo.Font = New Font("Arial", 10, FontStyle.Bold)
        XrLabel8.Font = New Font("Arial", 9, FontStyle.Bold)
    End Sub

    Private Sub GroupHeader1_BeforePrint(sender As Object, e As CancelEventArgs) Handles GroupHeader1.BeforePrint
        Dim periodoPago As String = txbPeriodoPago.Text
        ' The prefix is added only when the text is not empty and lacks "PERIODO", so a value that
        ' already carries it is not prefixed twice. For example, " Quincena 1" becomes "Periodo de
        ' Pago: Quincena 1".
        If Not String.IsNullOrEmpty(periodoPago) AndAlso Not periodoPago.ToUpper().Contains("PERIODO") Then
            txbPeriodoPago.Text = "Periodo de Pago: " & periodoPago.Trim()
        End If

        txbPeriodoPago.Font = New Font("Arial", 11, FontStyle.Bold)
    End Sub

    Private Sub GroupFooter1_BeforePrint(sender As Object, e As CancelEventArgs) Handles GroupFooter1.BeforePrint
        XrLabel1.Font = New Font("Arial", 11, FontStyle.Bold)
        XrLabel1.Text = "NETO DEL PERIODO :"
        XrLabel2.Font = New Font("Arial", 11, FontStyle.Bold)
        XrLabel2.ForeColor = ColorTotalGeneral
    End Sub

    Private Sub rptResumenNomina_BeforePrint(sender As Object, e As CancelEventArgs) Handles MyBase.BeforePrint

    End Sub

    Private Sub subHeader_BeforePrint(sender As Object, e As CancelEventArgs) Handles subHeader.BeforePrint
        ' The subreport's page width is set to its control's width, so its content lays out within
        ' the space the host report gives it.
        subHeader.ReportSource.PageWidth = subHeader.WidthF
    End Sub

    Private Sub PageFooter_BeforePrint(sender As Object, e As CancelEventArgs) Handles PageFooter.BeforePrint
        subPiePagina.ReportSource.PageWidth = subPiePagina.WidthF
    End Sub
End Class
