Imports DevExpress.XtraReports.UI

''' <summary>
''' Inventory document shown inside the voucher-and-inventory report. Plain form of its layout,
''' which is not in the repository: one row per DocumentoInventarioConsulta with its main fields,
''' its payment methods (subRptFormasPago) in the report footer.
''' </summary>
Public Class rptDocInventarioSubReporte
    Inherits XtraReport

    Public ReadOnly subRptFormasPago As XRSubreport = Subreporte("subRptFormasPago")

    Public Sub New()
        Armar(Me, {}, {"TipoComprobante", "IdTipoComprobante", "NumComprobante", "FechaDocumento", "Tercero", "Nombre", "Valor", "ValorIva", "ValorTotal"}, {})
        Agregar(Me, New ReportFooterBand With {.Name = "ReportFooter"}, subRptFormasPago)
    End Sub

End Class
