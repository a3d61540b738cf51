Public Class rptPresupuestoInicial
    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Los controles agrupados por CtaPto suman automáticamente por grupo.
        ConfigurarTotal(lbGrupoValor, DevExpress.XtraReports.UI.SummaryRunning.Group)

        ' El pie de grupo suma el subtotal de cada tipo de presupuesto.
        ConfigurarTotal(lbTotalTipoValor, DevExpress.XtraReports.UI.SummaryRunning.Group)

        ' El control 'lbTotalGeneralValor' suma automáticamente el total general.
        ConfigurarTotal(lbTotalGeneralValor, DevExpress.XtraReports.UI.SummaryRunning.Report)

    End Sub

    ''' <summary>
    ''' Makes the label show the sum of Valor. With Group it restarts for each group of the band
    ''' holding the label, and with Report it covers every row.
    ''' </summary>
    Private Sub ConfigurarTotal(etiqueta As DevExpress.XtraReports.UI.XRLabel, alcance As DevExpress.XtraReports.UI.SummaryRunning)
        etiqueta.DataBindings.Clear()
        etiqueta.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "Valor"))
        etiqueta.Summary.Func = DevExpress.XtraReports.UI.SummaryFunc.Sum
        etiqueta.Summary.Running = alcance
        etiqueta.Summary.IgnoreNullValues = True
        ' 1234.5 prints as $1,234.50.
        etiqueta.Summary.FormatString = "{0:$#,##0.00}"
    End Sub

End Class
