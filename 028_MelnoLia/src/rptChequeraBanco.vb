Imports DevExpress.XtraReports.UI

''' <summary>
''' Chequebooks per bank. Plain form of its layout, which is not in the repository: one row per bank
''' with its main fields; its Chequeras list prints below each bank.
''' </summary>
Public Class rptChequeraBanco
    Inherits XtraReport

    Public ReadOnly subHeader As XRSubreport = Subreporte("subHeader")
    Public ReadOnly subFooter As XRSubreport = Subreporte("subFooter")

    Public Sub New()
        Armar(Me, {subHeader}, {"NumeroBanco", "NombreBanco"}, {subFooter})
        Detalle(Me, "DetalleChequeras", "Chequeras", {"CodChequera", "NomChequera", "NumCuenta", "NumInicial", "NumFinal", "NumSiguiente", "AgotadaTexto"})
    End Sub

End Class
