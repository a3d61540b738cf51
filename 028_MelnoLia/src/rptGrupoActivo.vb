Imports DevExpress.XtraReports.UI

''' <summary>
''' Accounting groups of fixed assets. Plain form of its layout, which is not in the repository: one
''' row per ActivoGrupo with its main fields, user and terminal in the page footer.
''' </summary>
Public Class rptGrupoActivo
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly lbUsuario As XRLabel = Etiqueta("lbUsuario")
    Public ReadOnly lbTerminal As XRLabel = Etiqueta("lbTerminal")

    Public Sub New()
        Armar(Me, {subHeader}, {"CodGrupo", "Descripcion", "CtaVrHis", "CtaDet", "NumActivos"}, {lbUsuario, lbTerminal})
    End Sub

End Class
