' Fills the two subreports of a bank reconciliation report from the parent report's own list of
' ReporteConciliacion rows. Both handlers read a reconciliation number from XrLabel2's printed
' text and keep the rows whose NumConcilia matches it, with a missing NumConcilia counting as 0.
' Rows with Clase 0 go to SubReportCtas and rows with Clase 1 go to SubReportBancos. The group
' footer handler also hides an empty subreport and writes the account and upper-case month into
' LblMes.
Imports DevExpress.XtraReports.UI

Public Class rptConciliacionBancaria

    Private Sub SubReportCtas_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles SubReportCtas.BeforePrint

        Dim _rpt As XtraReport = SubReportCtas.ReportSource
        ' Filtering runs only when the current row is a ReporteConciliacion, and the parent
        ' DataSource is expected to be a List of that type.
        Dim dataSource = TryCast(Me.GetCurrentRow(), PeldenixApiConciliacionBancaria.ReporteConciliacion)

        If dataSource IsNot Nothing Then
            Dim data = TryCast(Me.DataSource, List(Of PeldenixApiConciliacionBancaria.ReporteConciliacion))
            Dim lstExtracto = New List(Of PeldenixApiConciliacionBancaria.ReporteConciliacion)
            Dim i As Integer = IIf(Not dataSource.NumConcilia.HasValue, 0, dataSource.NumConcilia)
            ' The number actually used comes from XrLabel2's text and replaces the value just
            ' taken from the row; CInt throws if that text is not numeric.
            i = CInt(XrLabel2.Text)
            If i = 0 Then
                ' A null NumConcilia is treated as 0, so with i = 0 this picks rows without a
                ' number as well as rows numbered 0; for example, label "5" keeps only Clase 0
                ' rows numbered 5.
                lstExtracto = data.Where(Function(x) IIf(Not x.NumConcilia.HasValue, 0, x.NumConcilia) = 0 And x.Clase = 0).ToList()
            Else
                lstExtracto = data.Where(Function(x) IIf(Not x.NumConcilia.HasValue, 0, x.NumConcilia) = i And x.Clase = 0).ToList()
            End If

            _rpt.DataSource = lstExtracto
        End If
    End Sub

    Private Sub GroupFooter1_BeforePrint(sender As Object, e As ComponentModel.CancelEventArgs) Handles GroupFooter1.BeforePrint
        Dim _rpt As XtraReport = SubReportCtas.ReportSource
        Dim _rptB As XtraReport = SubReportBancos.ReportSource
        Dim dataSource = TryCast(Me.GetCurrentRow(), PeldenixApiConciliacionBancaria.ReporteConciliacion)
        ' Both subreports start visible for each footer and are hidden below only when their
        ' filtered list is empty.
        _rpt.Visible = True
        _rptB.Visible = True

        If dataSource IsNot Nothing Then
            Dim data = TryCast(Me.DataSource, List(Of PeldenixApiConciliacionBancaria.ReporteConciliacion))
            Dim lstEstructura = New List(Of PeldenixApiConciliacionBancaria.ReporteConciliacion)
            Dim i As Integer = IIf(Not dataSource.NumConcilia.HasValue, 0, dataSource.NumConcilia)
            i = CInt(XrLabel2.Text)
            If i = 0 Then
                lstEstructura = data.Where(Function(x) IIf(Not x.NumConcilia.HasValue, 0, x.NumConcilia) = 0 And x.Clase = 0).ToList()
            Else
                lstEstructura = data.Where(Function(x) IIf(Not x.NumConcilia.HasValue, 0, x.NumConcilia) = i And x.Clase = 0).ToList()
            End If

            _rpt.DataSource = lstEstructura
            If lstEstructura.Count > 0 Then
                _rpt.DataSource = lstEstructura
                ' The header takes the month and account from the first matched row, with the
                ' month named in the current culture and upper-cased.
                Dim miMes As String = MonthName(lstEstructura(0).Fecha.Month)
                Dim cta = lstEstructura(0).CodNombreCompletoCuenta
                LblMes.Text = $"Conciliación Bancaria de la Cuenta {cta} MES: " + miMes.ToUpper
            Else
                _rpt.Visible = False
            End If


            If i = 0 Then
                lstEstructura = data.Where(Function(x) IIf(Not x.NumConcilia.HasValue, 0, x.NumConcilia) = 0 And x.Clase = 1).ToList()
            Else
                lstEstructura = data.Where(Function(x) IIf(Not x.NumConcilia.HasValue, 0, x.NumConcilia) = i And x.Clase = 1).ToList()
            End If


            ' Bank-side rows (Clase 1) are filtered the same way; when any exist, they overwrite
            ' LblMes using their own first row.
            If lstEstructura.Count > 0 Then
                _rptB.DataSource = lstEstructura
                Dim miMes As String = MonthName(lstEstructura(0).Fecha.Month)
                Dim cta = lstEstructura(0).CodNombreCompletoCuenta
                LblMes.Text = $"Conciliación Bancaria de la Cuenta {cta} MES: " + miMes.ToUpper
                _rptB.Visible = True
            Else
                _rptB.Visible = False
            End If


        End If

    End Sub

End Class
