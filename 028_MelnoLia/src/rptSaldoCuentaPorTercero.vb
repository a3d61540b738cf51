Imports DevExpress.XtraReports.UI

''' <summary>
''' Third-party balances per account. Plain form of its layout, which is not in the repository: one
''' row per SaldosTerceros with its main fields, and the name column title (lbTerceroEstab) under
''' the header.
''' </summary>
Public Class rptSaldoCuentaPorTercero
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly lbTerceroEstab As XRLabel = Etiqueta("lbTerceroEstab", "Nombre Cuenta / Tercero")
    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")

    Public Sub New()
        Armar(Me, {subHeader, lbTerceroEstab}, {"Cuenta", "NomCuenta", "Tercero", "Nombre", "EstablecimientoNombre", "SA", "DB", "CR", "SF"}, {subFooter})
    End Sub

End Class
