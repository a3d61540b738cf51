Imports DevExpress.XtraReports.Parameters
Imports DevExpress.XtraReports.UI

''' <summary>
''' Movements of one reconciliation match, the bank and ledger subreports of
''' rptConciliacionBancaria. Plain form of its layout, which is not in the repository: one row per
''' ReporteConciliacion; the NumConcilia parameter receives the match number.
''' </summary>
Public Class rptSubConciliados
    Inherits XtraReport


    Public Sub New()
        Armar(Me, {}, {"Fecha", "Detalle", "Referencia", "ValorEntra", "ValorSale"}, {})
        Parameters.Add(New Parameter With {.Name = "NumConcilia", .Type = GetType(Integer), .Visible = False})
    End Sub

End Class
