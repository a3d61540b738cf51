Imports DevExpress.XtraReports.UI

''' <summary>
''' Entries and exits of individualized products. Plain form of its layout, which is not in the
''' repository: one row per ProductoIndividualEntradaSalida with its main fields, user and machine
''' in the page footer.
''' </summary>
Public Class rptEntradaSalidaProductosIND
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly lbUsuario As XRLabel = Etiqueta("lbUsuario")
    Public ReadOnly idPc As XRLabel = Etiqueta("idPc")

    Public Sub New()
        Armar(Me, {subHeader}, {"Codigo", "Nombre", "Referencia", "Fecha", "Documento", "Tipodoc", "NombreTercero", "EstadoDescripcion", "Usuario"}, {lbUsuario, idPc})
    End Sub

End Class
