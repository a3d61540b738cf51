Imports DevExpress.XtraReports.UI

''' <summary>
''' Assets depreciated in a monthly run. Plain form of its layout, which is not in the repository:
''' one row per ActivoProcVal with its main fields, user and terminal in the page footer; the Agrupa
''' group band, hidden until the builder groups by branch, prints the branch.
''' </summary>
Public Class rptActivosDepreciados
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly lbUsuario As XRLabel = Etiqueta("lbUsuario")
    Public ReadOnly lbTerminal As XRLabel = Etiqueta("lbTerminal")
    Public ReadOnly Agrupa As GroupHeaderBand

    Public Sub New()
        Armar(Me, {subHeader}, {"CodAct", "Nombre", "NombreFormaPV", "VrHistorico", "VrDevAcum", "VrDevCal", "VrResidual"}, {lbUsuario, lbTerminal})
        Agrupa = Agregar(Me, New GroupHeaderBand With {.Name = "Agrupa", .Visible = False}, Campo("NomSucursal"))
    End Sub

End Class
