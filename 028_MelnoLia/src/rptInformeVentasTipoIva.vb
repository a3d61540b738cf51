Imports DevExpress.XtraReports.UI

''' <summary>
''' Sales per tax type. Plain form of its layout, which is not in the repository: one row per
''' InformeVentasTipoIva with its main fields.
''' </summary>
Public Class rptInformeVentasTipoIva
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")

    Public Sub New()
        Armar(Me, {subHeader}, {"Documento", "Fecha", "Producto", "Nombre", "NombreIva", "PorcIva", "ValorVenta", "ValorIva", "ValorTotal"}, {subFooter})
    End Sub

End Class
