Imports DevExpress.XtraReports.UI

''' <summary>
''' Taxes of an invoice, a subreport of the invoices. Plain form of its layout, which is not in the
''' repository: one row per ImpuestosDocumento with its main fields.
''' </summary>
Public Class rptFacturaImpuestos
    Inherits XtraReport


    Public Sub New()
        Armar(Me, {}, {"Nombre", "Porcentaje", "ValorBase", "ValorImp"}, {})
    End Sub

End Class
