Imports DevExpress.XtraReports.UI

''' <summary>
''' Warehouses. Plain form of its layout, which is not in the repository: one row per Bodegas with
''' its main fields, user and machine in the page footer.
''' </summary>
Public Class rptBodegas
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly lbUsuario As XRLabel = Etiqueta("lbUsuario")
    Public ReadOnly idPc As XRLabel = Etiqueta("idPc")

    Public Sub New()
        Armar(Me, {subHeader}, {"Codigo", "Oficina", "Nombre", "Direccion", "Ciudad", "Telefono", "Estado"}, {lbUsuario, idPc})
    End Sub

End Class
