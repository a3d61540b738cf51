Imports DevExpress.XtraReports.UI

''' <summary>
''' History of the steps of a case. Plain form of its layout, which is not in the repository: one
''' row per TramitePasosHistorial with its main fields.
''' </summary>
Public Class rptHistorialTramite
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")

    Public Sub New()
        Armar(Me, {subHeader}, {"NombreTramite", "Consecutivo", "OrdenPaso", "NombrePaso", "Acciones", "InicioPaso", "FinPaso", "ModificadoPor"}, {subFooter})
    End Sub

End Class
