Imports DevExpress.XtraReports.UI

''' <summary>
''' Product conversion note. Plain form of its layout, which is not in the repository: one row per
''' ConversionDocumento with its main fields, its movements below it, the comment in the report
''' footer and the user in the page footer.
''' </summary>
Public Class rptEnsambleGenerar
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly lbUsuario As XRLabel = Etiqueta("lbUsuario")
    Public ReadOnly ReportFooter As ReportFooterBand

    Public Sub New()
        Armar(Me, {subHeader}, {"TipoConId", "SecComp", "FechaDoc", "Bodega", "UsuarioCrea"}, {lbUsuario})
        Detalle(Me, "DetalleMovimientos", "Movimientos", {"NumConversion", "NombreConversion", "Cantidad", "BodOrigen", "BodDestino"})
        ReportFooter = Agregar(Me, New ReportFooterBand With {.Name = "ReportFooter"}, Etiqueta("ttComentario", "Comentario"), Campo("Comentario"))
    End Sub

End Class
