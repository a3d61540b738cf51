' Sets up the report's total label to add up the Valor field over the whole report and show it
' with a dollar sign.
Imports DevExpress.XtraReports.UI

Public Class rptDocumentoPresupuesto

   Public Sub New()
      InitializeComponent()

      lbTotalValor.DataBindings.Clear()
      lbTotalValor.DataBindings.Add(New XRBinding("Text", Nothing, "Valor"))
      lbTotalValor.Summary.Func = DevExpress.XtraReports.UI.SummaryFunc.Sum
      ' Report scope keeps summing across every row rather than restarting per group.
      lbTotalValor.Summary.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
      lbTotalValor.Summary.IgnoreNullValues = True
      lbTotalValor.Summary.FormatString = "{0:$#,##0.00}"

   End Sub
End Class
