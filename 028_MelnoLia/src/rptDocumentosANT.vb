Imports DevExpress.XtraReports.UI

''' <summary>
''' Modified accounting documents. Plain form of its layout, which is not in the repository: one row
''' per DocumentoContabilidadANT with its main fields, the office under the header.
''' </summary>
Public Class rptDocumentosANT
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly LbOficina As XRLabel = Etiqueta("LbOficina")

    Public Sub New()
        Armar(Me, {subHeader, LbOficina}, {"CodMod", "Documento", "FechaDoc", "Tercero", "Detalle", "UsuarioMod", "FechaMod", "TipoModifica"}, {})
    End Sub

End Class
