Imports DevExpress.XtraReports.UI

''' <summary>
''' Sales per invoice. Plain form of its layout, which is not in the repository: one row per
''' InformeVentasFactura with its main fields; GrupoVendedor groups the rows by seller with its
''' totals in PieVendedor, and the sales summary (rptResumenVentas) is in the report footer.
''' </summary>
Public Class rptInformeVentasFactura
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")
    Public ReadOnly rptResumenVentas As XRSubreport = Subreporte("rptResumenVentas")
    Public ReadOnly GrupoVendedor As GroupHeaderBand
    Public ReadOnly PieVendedor As GroupFooterBand

    Public Sub New()
        Armar(Me, {subHeader}, {"TipoComp", "Numero", "Fecha", "Identificacion", "NombreCliente", "Valor", "ValorIva", "ValorTotal", "Estado"}, {subFooter})
        GrupoVendedor = Grupo(Me, "GrupoVendedor", "Vendedor")
        PieVendedor = Agregar(Me, New GroupFooterBand With {.Name = "PieVendedor"}, Etiqueta("ttTotalVendedor", "Total vendedor"), Total("Valor"), Total("ValorIva"), Total("ValorTotal"))
        Agregar(Me, New ReportFooterBand With {.Name = "ReportFooter"}, rptResumenVentas)
    End Sub

End Class
