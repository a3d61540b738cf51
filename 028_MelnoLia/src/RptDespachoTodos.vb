Imports DevExpress.XtraReports.UI

''' <summary>
''' Dispatches made in a date range. Plain form of its layout, which is not in the repository: one
''' row per ConsultarDespacho with its main fields, user and terminal in the page footer.
''' </summary>
Public Class RptDespachoTodos
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly lbUsuario As XRLabel = Etiqueta("lbUsuario")
    Public ReadOnly lbTerminal As XRLabel = Etiqueta("lbTerminal")

    Public Sub New()
        Armar(Me, {subHeader}, {"codigodespacho", "fecha", "Tercero", "nombretercero", "nombreRetira", "comentario", "anulado"}, {lbUsuario, lbTerminal})
    End Sub

End Class
