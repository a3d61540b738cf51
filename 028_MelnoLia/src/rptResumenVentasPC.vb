Imports DevExpress.XtraReports.UI

''' <summary>
''' Sales summary per machine, a subreport of the daily reports. Plain form of its layout, which is
''' not in the repository: one row per ResumenVentasPorPC with its main fields.
''' </summary>
Public Class rptResumenVentasPC
    Inherits XtraReport


    Public Sub New()
        Armar(Me, {}, {"TipoDoc", "PC", "cantidad", "ValorTotal"}, {})
    End Sub

End Class
