Imports DevExpress.XtraReports.UI

''' <summary>
''' Extrajudicial obligations. Plain form of its layout, which is not in the repository: one row per
''' ObligacionExtrajudicial with its main fields.
''' </summary>
Public Class rptObligacionesExt
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")

    Public Sub New()
        Armar(Me, {subHeader}, {"NumObligacion", "NombreTipoObligacion", "NombreTercero", "FechaAcuerdo", "FechaVencimiento", "ValorObligacion", "TotalPagado", "SaldoPendiente", "EstadoNombre"}, {subFooter})
    End Sub

End Class
