' Event handlers that lay out and fill a pay-slip report as it prints. For each detail row, the
' bound list is filtered to the current employee and pay period, then split into earnings and
' deductions that feed two sub-reports. The group header adds label prefixes, the group footer
' styles the net-pay line, and the header and footer sub-reports are sized to their host controls.
' The shared colors below are used by the group handlers.
Imports System.Drawing
Imports DevExpress.DataAccess.ObjectBinding
Imports RalteDex

Partial Public Class rptDesprendibleVer2

#Region "Constantes de colores para la reordenación"
    Private Shared ReadOnly ColorEmpleadoFondo As Color = Color.FromArgb(232, 238, 243)
    Private Shared ReadOnly ColorNetoFondo As Color = Color.FromArgb(245, 247, 250)
    Private Shared ReadOnly ColorTotalGeneral As Color = Color.FromArgb(30, 126, 52)
#End Region

    ''' <summary>
    ''' Runs once per detail row and splits the bound list into earnings and deductions for the
    ''' employee and period of the current data row.
    ''' </summary>
    Private Sub Detail_BeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Detail.BeforePrint
        ' DirectCast throws InvalidCastException unless the DataSource is a List(Of
        ' ConsultaNominaDetallado).
        Dim d = DirectCast(Me.DataSource, List(Of ConsultaNominaDetallado))
        Dim actual = DirectCast(Me.GetCurrentRow(), ConsultaNominaDetallado)
        ' Rows must match both Identificacion and PeriodoPago. For example, three earning rows and
        ' two deduction rows for the current employee and period yield lists of three and two.
        Dim dtoDevengados As List(Of ConsultaNominaDetallado) = (d.Where(Function(dto) dto.Identificacion = actual.Identificacion And dto.EsDeduccion = False And dto.PeriodoPago = actual.PeriodoPago)).ToList()
        Dim dtoDeducciones As List(Of ConsultaNominaDetallado) = (d.Where(Function(dto) dto.Identificacion = actual.Identificacion And dto.EsDeduccion = True And dto.PeriodoPago = actual.PeriodoPago)).ToList()
        ' Fresh sub-report instances per row keep each detail's lists from replacing an earlier
        ' row's data.
        Dim subDevengados As RptSubReportDevengados = New RptSubReportDevengados()
        Dim subDeducciones As RptSubReportDevengados = New RptSubReportDevengados()
        subDevengados.DataSource = dtoDevengados
        subDeducciones.DataSource = dtoDeducciones
        Me.SubReportDevengados.ReportSource = subDevengados
        Me.SubReportDeducciones.ReportSource = subDeducciones

    End Sub

    Private Sub GroupHeader1_BeforePrint(sender As Object,
                                         e As System.ComponentModel.CancelEventArgs) Handles GroupHeader1.BeforePrint
        GroupHeader1.BackColor = ColorEmpleadoFondo

        Dim idText As String = TxtIdentificacion.Text
        ' The StartsWith guard stops a repeat print from doubling the prefix. "123" becomes "ID:
        ' 123", and "ID: 123" stays as is. Null or empty text is left untouched.
        If Not String.IsNullOrEmpty(idText) AndAlso Not idText.StartsWith("ID:") Then
            TxtIdentificacion.Text = "ID: " & idText
        End If

        Dim empText As String = XrLabel3.Text
        If Not String.IsNullOrEmpty(empText) AndAlso Not empText.StartsWith("Empleado:") Then
            XrLabel3.Text = "Empleado: " & empText.Trim()
        End If

        Dim periodoText As String = txbPeriodoPago.Text
        ' ToUpper makes the check case-insensitive, so any text already containing "periodo" in
        ' any case is not prefixed.
        If Not String.IsNullOrEmpty(periodoText) AndAlso Not periodoText.ToUpper().Contains("PERIODO") Then
            txbPeriodoPago.Text = "Periodo de Pago: " & periodoText.Trim()
        End If
    End Sub

    Private Sub GroupFooter1_BeforePrint(
    sender As Object,
    e As System.ComponentModel.CancelEventArgs) Handles GroupFooter1.BeforePrint
        GroupFooter1.BackColor = ColorNetoFondo
        XrLabel4.Font = New Font("Arial", 12, FontStyle.Bold)
        XrLabel4.Text = "NETO A PAGAR :"

        XrLabel1.Font = New Font("Arial", 13, FontStyle.Bold)
        XrLabel1.ForeColor = ColorTotalGeneral
    End Sub

    Private Sub SubEncabezado_BeforePrint(
           sender As Object,
           e As System.ComponentModel.CancelEventArgs) Handles subHeader.BeforePrint
        ' CInt rounds the float width half to even, so 200.5 becomes 200.
        subHeader.ReportSource.PageWidth = CInt(subHeader.WidthF)
    End Sub

    Private Sub PageFooter_BeforePrint(
   sender As Object,
   e As System.ComponentModel.CancelEventArgs) Handles PageFooter.BeforePrint
        ' Same width sync as the header sub-report, applied to the page-footer sub-report.
        subPiePagina.ReportSource.PageWidth = CInt(subPiePagina.WidthF)
    End Sub

End Class
