Imports DevExpress.XtraReports.UI

''' <summary>
''' First and last number per voucher type, a subreport of the daily reports. Plain form of its
''' layout, which is not in the repository: one row per ConsecutivoDocumentoPorTipo with its main
''' fields.
''' </summary>
Public Class rptConsecutivoPorDocumento
    Inherits XtraReport


    Public Sub New()
        Armar(Me, {}, {"TipoComp", "IdTipoComp", "minimo", "maximo", "CantDocs"}, {})
    End Sub

End Class
