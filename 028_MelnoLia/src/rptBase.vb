Imports DevExpress.XtraReports.UI

''' <summary>
''' Blank page report that AlbeNor ReportHelper.GetReporteFromGrilla fills with the columns of a
''' grid, and the default footer subreport of several layouts. Plain form of its layout, which is
''' not in the repository: the header and footer subreports, an empty page header holding the line
''' under the column titles (lineHeaders) and an empty detail band whose even rows are shaded.
''' </summary>
Public Class rptBase
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")
    Public ReadOnly lineHeaders As New XRLine With {.Name = "lineHeaders", .LocationF = New PointF(0, 25.0F), .SizeF = New SizeF(650.0F, 2.0F)}
    Public ReadOnly PageHeader As New PageHeaderBand With {.Name = "PageHeader", .HeightF = 27.0F}
    Public ReadOnly Detail As New DetailBand With {.Name = "Detail", .HeightF = 25.0F}

    Public Sub New()
        Armar(Me, {subHeader}, {}, {subFooter})
        PageHeader.Controls.Add(lineHeaders)
        Dim filaPar As New XRControlStyle With {.Name = "FilaPar", .BackColor = Color.FromArgb(240, 240, 240)}
        StyleSheet.Add(filaPar)
        Detail.Styles.EvenStyle = filaPar
        Bands.Add(PageHeader)
        Bands.Add(Detail)
    End Sub

End Class
