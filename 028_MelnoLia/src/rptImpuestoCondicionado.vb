Imports DevExpress.XtraReports.UI

''' <summary>
''' Conditioned tax types. Plain form of its layout, which is not in the repository: one row per
''' TipoIvaCondicionado with its main fields, user and terminal in the page footer.
''' </summary>
Public Class rptImpuestoCondicionado
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly lbUsuario As XRLabel = Etiqueta("lbUsuario")
    Public ReadOnly lbTerminal As XRLabel = Etiqueta("lbTerminal")

    Public Sub New()
        Armar(Me, {subHeader}, {"Secuencial", "Descripcion", "FormaAplica", "FechaDesde", "FechaHasta", "Tercero", "Oficina", "Vigente"}, {lbUsuario, lbTerminal})
    End Sub

End Class
