Public Class rptTrasladoPresupuestal

    Public Sub New()
        InitializeComponent()

        ' Total de valores
        lbTotalValor.DataBindings.Clear()
        ' Nothing binds Valor from the report's own data source.
        lbTotalValor.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "Valor"))
        lbTotalValor.Summary.Func = DevExpress.XtraReports.UI.SummaryFunc.Sum
        ' Report running sums the whole document, not only the last page.
        lbTotalValor.Summary.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        lbTotalValor.Summary.IgnoreNullValues = True
        lbTotalValor.Summary.FormatString = "{0:$#,##0.00}"

    End Sub

End Class
