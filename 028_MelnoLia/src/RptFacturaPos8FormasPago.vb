Imports DevExpress.XtraReports.UI

''' <summary>
''' Payment methods of a POS receipt. Plain form of its layout, which is not in the repository: one
''' row per DocumentoOtros with its main fields, the subtotal (TxtSubTotal) in the report footer.
''' </summary>
Public Class RptFacturaPos8FormasPago
    Inherits XtraReport

    Public ReadOnly TxtSubTotal As XRLabel = Etiqueta("TxtSubTotal")

    Public Sub New()
        Armar(Me, {}, {"Nombre", "Valor"}, {})
        Agregar(Me, New ReportFooterBand With {.Name = "ReportFooter"}, Etiqueta("ttSubTotal", "Total"), TxtSubTotal)
    End Sub

End Class
