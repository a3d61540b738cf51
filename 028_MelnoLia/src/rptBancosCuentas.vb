Imports DevExpress.XtraReports.UI

''' <summary>
''' Banks with their accounts. Plain form of its layout, which is not in the repository: one row per
''' CuentaBancariaVista with its main fields.
''' </summary>
Public Class rptBancosCuentas
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")

    Public Sub New()
        Armar(Me, {subHeader}, {"NumBanco", "NombreBanco", "NumCuenta", "TipocuentaTexto", "CodCuenta", "NomCuenta"}, {subFooter})
    End Sub

End Class
