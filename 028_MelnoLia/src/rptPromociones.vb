Imports DevExpress.XtraReports.UI

''' <summary>
''' Promotions with their products. Plain form of its layout, which is not in the repository: one
''' row per PrecioPromocion with its main fields, user and terminal in the page footer.
''' </summary>
Public Class rptPromociones
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly lbUsuario As XRLabel = Etiqueta("lbUsuario")
    Public ReadOnly lbTerminal As XRLabel = Etiqueta("lbTerminal")

    Public Sub New()
        Armar(Me, {subHeader}, {"Secuencial", "NombrePromo", "FechaIni", "FechaFin", "Porcentaje", "Oficina", "DescripcionRecurrencia", "Vigente"}, {lbUsuario, lbTerminal})
    End Sub

End Class
