Imports DevExpress.XtraReports.UI

''' <summary>
''' Inter-office transfers. Plain form of its layout, which is not in the repository: one row per
''' TrasladosBusqueda with its main fields, the origin and destination offices under the header and
''' the user in the page footer.
''' </summary>
Public Class rptTraslados
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly lbNombreOficinaOrigen As XRLabel = Etiqueta("lbNombreOficinaOrigen")
    Public ReadOnly lbNombreOficinaDestino As XRLabel = Etiqueta("lbNombreOficinaDestino")
    Public ReadOnly lbUsuario As XRLabel = Etiqueta("lbUsuario")

    Public Sub New()
        Armar(Me, {subHeader, lbNombreOficinaOrigen, lbNombreOficinaDestino}, {"CodTraslado", "Tr_NomTipo", "FechaTras", "TxtDocOrigen", "TxtDocDestino", "EstadoT", "Total", "Detalle"}, {lbUsuario})
    End Sub

End Class
