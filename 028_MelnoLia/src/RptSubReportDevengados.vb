Imports DevExpress.XtraReports.UI

''' <summary>
''' Earnings or deductions of one payslip, a subreport of rptDesprendibleVer2. Plain form of its
''' layout, which is not in the repository: one row per ConsultaNominaDetallado with its main
''' fields.
''' </summary>
Public Class RptSubReportDevengados
    Inherits XtraReport


    Public Sub New()
        Armar(Me, {}, {"DescripcionConcepto", "Cantidad", "ValorPago"}, {})
    End Sub

End Class
