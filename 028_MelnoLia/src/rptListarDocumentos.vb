Imports DevExpress.XtraReports.UI

''' <summary>
''' Accounting documents of a voucher type. Plain form of its layout, which is not in the
''' repository: one row per Documento with its main fields.
''' </summary>
Public Class rptListarDocumentos
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")

    Public Sub New()
        Armar(Me, {subHeader}, {"TipoComprobante", "IdComprobante", "NumeroDocumento", "FechaDocumento", "Tercero", "Detalle", "Valor", "Estado"}, {subFooter})
    End Sub

End Class
