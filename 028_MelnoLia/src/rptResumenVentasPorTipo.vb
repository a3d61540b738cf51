Imports DevExpress.XtraReports.UI

''' <summary>
''' Sales summary per document and tax type, a subreport of the sales reports. Plain form of its
''' layout, which is not in the repository: one row per ResumenDiarioVentas with its main fields.
''' </summary>
Public Class rptResumenVentasPorTipo
    Inherits XtraReport


    Public Sub New()
        Armar(Me, {}, {"Tipodoc", "TipoDEIva", "porceiva", "cantidad", "VrVenta", "VrIva", "VrImp", "ValorTotal"}, {})
    End Sub

End Class
