Imports DevExpress.DataAccess.ObjectBinding
Imports DevExpress.XtraReports.UI

''' <summary>
''' Trial balance. Plain form of its layout, which is not in the repository: one row per
''' BalancesPrueba with its main fields, the cost-centre group (GrpCentroCosto), the third parties
''' of each account (DetailTercero, over Terceros) and the totals in the report footer; the data
''' source starts as an ObjectDataSource.
''' </summary>
Public Class rptBalancePrueba
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")
    Private ReadOnly components As New System.ComponentModel.Container
    Public ReadOnly lbTotalSA As XRLabel = Etiqueta("lbTotalSA")
    Public ReadOnly lbTotalDB As XRLabel = Etiqueta("lbTotalDB")
    Public ReadOnly lbTotalCR As XRLabel = Etiqueta("lbTotalCR")
    Public ReadOnly lbTotalSF As XRLabel = Etiqueta("lbTotalSF")
    Public ReadOnly GrpCentroCosto As GroupHeaderBand
    Public ReadOnly DetailTercero As DetailReportBand
    Public ReadOnly ReportFooter As ReportFooterBand

    Public Sub New()
        Armar(Me, {subHeader}, {"Cuenta", "NomCuenta", "SA", "DB", "CR", "SF"}, {subFooter})
        GrpCentroCosto = Grupo(Me, "GrpCentroCosto", "CentroCosto")
        DetailTercero = Detalle(Me, "DetailTercero", "Terceros", {"Tercero", "NomTercero", "SA", "DB", "CR", "SF"})
        ReportFooter = Agregar(Me, New ReportFooterBand With {.Name = "ReportFooter"}, Etiqueta("ttTotales", "Totales"), lbTotalSA, lbTotalDB, lbTotalCR, lbTotalSF)
        DataSource = New ObjectDataSource(components) With {.Name = "ObjectDataSource1", .DataSource = GetType(ElreNor.BalancesPrueba)}
    End Sub

End Class
