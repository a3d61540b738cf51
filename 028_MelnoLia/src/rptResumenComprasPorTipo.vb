Imports DevExpress.XtraReports.UI

''' <summary>
''' Purchase summary per document and tax type, a subreport of the daily purchases report. Plain
''' form of its layout, which is not in the repository: one row per ResumenDiarioCompras with its
''' main fields.
''' </summary>
Public Class rptResumenComprasPorTipo
    Inherits XtraReport


    Public Sub New()
        Armar(Me, {}, {"Tipodoc", "TipoDEIva", "Porceiva", "Cantidad", "VrVenta", "VrIva", "VrImp", "ValorTotal"}, {})
    End Sub

End Class
