Imports DevExpress.XtraReports.UI

''' <summary>
''' Comparative statement of financial position. Plain form of its layout, which is not in the
''' repository: one row per BalanceGeneral with the balances at the cut-off and comparison dates
''' (their dates under the header), the sub-accounts of levels 2 to 5 in the nested Nivel2-Nivel5
''' bands (over subLista), and the three signatures in the report footer.
''' </summary>
Public Class rptBalanceComparativo
    Inherits XtraReport

    Private Shared ReadOnly CamposNivel As String() = {"CodCta", "NomCta", "Saldo0", "Porc0", "Saldo1", "Porc1", "Variacion", "PorVar"}

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")
    Public ReadOnly lbFechaCorte As XRLabel = Etiqueta("lbFechaCorte")
    Public ReadOnly lbFechaComparacion As XRLabel = Etiqueta("lbFechaComparacion")
    Public ReadOnly IdFirma1Linea As New XRLine With {.Name = "IdFirma1Linea", .SizeF = New SizeF(200.0F, 2.0F)}
    Public ReadOnly IdFirma2Linea As New XRLine With {.Name = "IdFirma2Linea", .SizeF = New SizeF(200.0F, 2.0F)}
    Public ReadOnly IdFirma3Linea As New XRLine With {.Name = "IdFirma3Linea", .SizeF = New SizeF(200.0F, 2.0F)}
    Public ReadOnly IdFirma1 As XRLabel = Etiqueta("IdFirma1")
    Public ReadOnly IdFirma2 As XRLabel = Etiqueta("IdFirma2")
    Public ReadOnly IdFirma3 As XRLabel = Etiqueta("IdFirma3")
    Public ReadOnly lbRepresentante As XRLabel = Etiqueta("lbRepresentante", "Representante Legal")
    Public ReadOnly lbContador As XRLabel = Etiqueta("lbContador", "Contador")
    Public ReadOnly lbRevisor As XRLabel = Etiqueta("lbRevisor", "Revisor Fiscal")
    Public ReadOnly lbTp As XRLabel = Etiqueta("lbTp")
    Public ReadOnly lbTp2 As XRLabel = Etiqueta("lbTp2")
    Public ReadOnly Nivel2 As DetailReportBand
    Public ReadOnly Nivel3 As DetailReportBand
    Public ReadOnly Nivel4 As DetailReportBand
    Public ReadOnly Nivel5 As DetailReportBand

    Public Sub New()
        Armar(Me, {subHeader, lbFechaCorte, lbFechaComparacion}, CamposNivel, {subFooter})
        Nivel2 = Detalle(Me, "Nivel2", "subLista", CamposNivel, False)
        Nivel3 = Detalle(Nivel2, "Nivel3", "subLista.subLista", CamposNivel, False)
        Nivel4 = Detalle(Nivel3, "Nivel4", "subLista.subLista.subLista", CamposNivel, False)
        Nivel5 = Detalle(Nivel4, "Nivel5", "subLista.subLista.subLista.subLista", CamposNivel, False)
        Agregar(Me, New ReportFooterBand With {.Name = "ReportFooter"},
                Apilar(New XRPanel With {.Name = "pnlFirma1"}, IdFirma1Linea, IdFirma1, lbRepresentante),
                Apilar(New XRPanel With {.Name = "pnlFirma2"}, IdFirma2Linea, IdFirma2, lbContador, lbTp),
                Apilar(New XRPanel With {.Name = "pnlFirma3"}, IdFirma3Linea, IdFirma3, lbRevisor, lbTp2))
    End Sub

End Class
