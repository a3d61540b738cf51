Imports DevExpress.XtraReports.UI

''' <summary>
''' Default tax subreport of the invoice layouts (the builders replace it with rptFacturaImpuestos).
''' Plain form of its layout, which is not in the repository: one row per ImpuestosDocumento with
''' its main fields.
''' </summary>
Public Class rptModeloFV002
    Inherits XtraReport


    Public Sub New()
        Armar(Me, {}, {"Nombre", "Porcentaje", "ValorBase", "ValorImp"}, {})
    End Sub

End Class
