Imports DevExpress.XtraReports.UI

''' <summary>
''' Official journal book. Plain form of its layout, which is not in the repository: company, Nit,
''' page title and page number at the top of each page, the entries grouped by day with the day's
''' debit and credit totals in pieGrupo, and one row per LibroDiario account with its debits and
''' credits.
''' </summary>
Public Class rptLibroDiario
    Inherits XtraReport

    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")
    Public ReadOnly lbEmpresa As XRLabel = Etiqueta("lbEmpresa")
    Public ReadOnly lbNit As XRLabel = Etiqueta("lbNit")
    Public ReadOnly lbNomPagina As XRLabel = Etiqueta("lbNomPagina", "Página")
    Public ReadOnly lbNumPagina As New XRPageInfo With {.Name = "lbNumPagina", .PageInfo = DevExpress.XtraPrinting.PageInfo.Number, .SizeF = New SizeF(100.0F, 20.0F)}
    Public ReadOnly pieGrupo As GroupFooterBand

    Public Sub New()
        Armar(Me, {}, {}, {subFooter})
        Bands.Add(Apilar(New PageHeaderBand With {.Name = "PageHeader"},
                         Alinear(New XRPanel With {.Name = "pnlEncabezado"}, lbEmpresa, lbNit, lbNomPagina, lbNumPagina),
                         Alinear(New XRPanel With {.Name = "pnlTitulos"}, Titulos("Cta", "Nom", "DB", "CR"))))
        Agregar(Me, New DetailBand With {.Name = "Detail"}, Campos("Cta", "Nom", "DB", "CR"))
        Grupo(Me, "grupoDia", "Doc_FechaDoc")
        pieGrupo = Agregar(Me, New GroupFooterBand With {.Name = "pieGrupo"}, Etiqueta("ttTotalDia", "Total día"), Total("DB"), Total("CR"))
    End Sub

End Class
