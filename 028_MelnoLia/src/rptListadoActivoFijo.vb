Imports DevExpress.XtraReports.UI

''' <summary>
''' Fixed-asset list. Plain form of its layout, which is not in the repository: one row per
''' InformeActivosFijos with its main fields, user and terminal in the page footer.
''' </summary>
Public Class rptListadoActivoFijo
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly lbUsuario As XRLabel = Etiqueta("lbUsuario")
    Public ReadOnly lbTerminal As XRLabel = Etiqueta("lbTerminal")

    Public Sub New()
        Armar(Me, {subHeader}, {"CodACT", "NumPlaca", "Nombre", "NombreTipo", "NombreUbicacion", "NombreResponsable", "VrHistorico", "VrLibros"}, {lbUsuario, lbTerminal})
    End Sub

End Class
