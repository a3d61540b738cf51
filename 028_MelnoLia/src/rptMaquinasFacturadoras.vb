Imports DevExpress.XtraReports.UI

''' <summary>
''' Invoicing machines, a subreport of the daily sales report. Plain form of its layout, which is
''' not in the repository: one row per MaquinasFacturadoras with its main fields.
''' </summary>
Public Class rptMaquinasFacturadoras
    Inherits XtraReport


    Public Sub New()
        Armar(Me, {}, {"NomOficina", "Nombre", "NumSerie", "Modelo", "Fabricante"}, {})
    End Sub

End Class
