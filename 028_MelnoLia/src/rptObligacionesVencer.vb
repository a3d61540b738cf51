Imports DevExpress.XtraReports.UI

''' <summary>
''' Obligations about to fall due. Plain form of its layout, which is not in the repository: one row
''' per ObligacionesVencerReporte with its main fields.
''' </summary>
Public Class rptObligacionesVencer
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")

    Public Sub New()
        Armar(Me, {subHeader}, {"NumObligacion", "NombreTercero", "NombreTipoObligacion", "FechaVencimiento", "DiasParaVencer", "SaldoPendiente", "SemanaVencimiento", "Prioridad"}, {subFooter})
    End Sub

End Class
