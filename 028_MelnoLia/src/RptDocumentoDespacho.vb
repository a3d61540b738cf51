Imports DevExpress.XtraReports.UI

''' <summary>
''' Dispatch document. Plain form of its layout, which is not in the repository: one row per
''' ConsultaGeneraDocumento with its main fields, the voucher and comment under the header and user
''' and terminal in the page footer.
''' </summary>
Public Class RptDocumentoDespacho
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly IDFACT As XRLabel = Etiqueta("IDFACT")
    Public ReadOnly TxbComentario As XRLabel = Etiqueta("TxbComentario")
    Public ReadOnly lbUsuario As XRLabel = Etiqueta("lbUsuario")
    Public ReadOnly lbTerminal As XRLabel = Etiqueta("lbTerminal")

    Public Sub New()
        Armar(Me, {subHeader, IDFACT, TxbComentario}, {"NDoc", "producto", "nombre", "cantidad", "CantDespGuardado"}, {lbUsuario, lbTerminal})
    End Sub

End Class
