Imports DevExpress.XtraReports.UI

''' <summary>
''' Accounting document shown inside the voucher-and-inventory report. Plain form of its layout,
''' which is not in the repository: one row per Documento with its main fields.
''' </summary>
Public Class rptDocumentoSubReporte
    Inherits XtraReport


    Public Sub New()
        Armar(Me, {}, {"TipoComprobante", "IdComprobante", "NumeroDocumento", "FechaDocumento", "Tercero", "Detalle", "Valor"}, {})
    End Sub

End Class
