Imports DevExpress.XtraReports.UI

''' <summary>
''' Bank accounts. Plain form of its layout, which is not in the repository: one row per
''' CuentaBancariaVista with its main fields.
''' </summary>
Public Class rptCuentasBancarias
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")

    Public Sub New()
        Armar(Me, {subHeader}, {"NombreBanco", "NumCuenta", "TipocuentaTexto", "CodCuenta", "NomCuenta", "NombreCiudad", "FechaApertura", "Vigente"}, {subFooter})
    End Sub

End Class
